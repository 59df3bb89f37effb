<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDiscountInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lbNo1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtName1 = New DevExpress.XtraEditors.TextEdit()
        Me.txtValue1 = New DevExpress.XtraEditors.TextEdit()
        Me.cbType1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbType2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue2 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName2 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo2 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue3 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName3 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo3 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue4 = New DevExpress.XtraEditors.TextEdit()
        Me.cbType5 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue5 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName5 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo5 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType6 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue6 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName6 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo6 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType7 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue7 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName7 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo7 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType8 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue8 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName8 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo8 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType9 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue9 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName9 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo9 = New DevExpress.XtraEditors.LabelControl()
        Me.cbType10 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtValue10 = New DevExpress.XtraEditors.TextEdit()
        Me.txtName10 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtName4 = New DevExpress.XtraEditors.TextEdit()
        Me.lbNo4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.cbItemType10 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType9 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType8 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType7 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType6 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType5 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbItemType1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txtName1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValue10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemType1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(284, 340)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 54
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lbNo1
        '
        Me.lbNo1.Location = New System.Drawing.Point(22, 65)
        Me.lbNo1.Name = "lbNo1"
        Me.lbNo1.Size = New System.Drawing.Size(6, 13)
        Me.lbNo1.TabIndex = 4
        Me.lbNo1.Text = "1"
        '
        'txtName1
        '
        Me.txtName1.Location = New System.Drawing.Point(34, 62)
        Me.txtName1.Name = "txtName1"
        Me.txtName1.Size = New System.Drawing.Size(100, 20)
        Me.txtName1.TabIndex = 5
        '
        'txtValue1
        '
        Me.txtValue1.Location = New System.Drawing.Point(273, 62)
        Me.txtValue1.Name = "txtValue1"
        Me.txtValue1.Size = New System.Drawing.Size(81, 20)
        Me.txtValue1.TabIndex = 7
        '
        'cbType1
        '
        Me.cbType1.Location = New System.Drawing.Point(360, 62)
        Me.cbType1.Name = "cbType1"
        Me.cbType1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType1.Size = New System.Drawing.Size(64, 20)
        Me.cbType1.TabIndex = 8
        '
        'cbType2
        '
        Me.cbType2.Location = New System.Drawing.Point(360, 88)
        Me.cbType2.Name = "cbType2"
        Me.cbType2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType2.Size = New System.Drawing.Size(64, 20)
        Me.cbType2.TabIndex = 13
        '
        'txtValue2
        '
        Me.txtValue2.Location = New System.Drawing.Point(273, 88)
        Me.txtValue2.Name = "txtValue2"
        Me.txtValue2.Size = New System.Drawing.Size(81, 20)
        Me.txtValue2.TabIndex = 12
        '
        'txtName2
        '
        Me.txtName2.Location = New System.Drawing.Point(34, 88)
        Me.txtName2.Name = "txtName2"
        Me.txtName2.Size = New System.Drawing.Size(100, 20)
        Me.txtName2.TabIndex = 10
        '
        'lbNo2
        '
        Me.lbNo2.Location = New System.Drawing.Point(22, 91)
        Me.lbNo2.Name = "lbNo2"
        Me.lbNo2.Size = New System.Drawing.Size(6, 13)
        Me.lbNo2.TabIndex = 9
        Me.lbNo2.Text = "2"
        '
        'cbType3
        '
        Me.cbType3.Location = New System.Drawing.Point(360, 114)
        Me.cbType3.Name = "cbType3"
        Me.cbType3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType3.Size = New System.Drawing.Size(64, 20)
        Me.cbType3.TabIndex = 18
        '
        'txtValue3
        '
        Me.txtValue3.Location = New System.Drawing.Point(273, 114)
        Me.txtValue3.Name = "txtValue3"
        Me.txtValue3.Size = New System.Drawing.Size(81, 20)
        Me.txtValue3.TabIndex = 17
        '
        'txtName3
        '
        Me.txtName3.Location = New System.Drawing.Point(34, 114)
        Me.txtName3.Name = "txtName3"
        Me.txtName3.Size = New System.Drawing.Size(100, 20)
        Me.txtName3.TabIndex = 15
        '
        'lbNo3
        '
        Me.lbNo3.Location = New System.Drawing.Point(22, 117)
        Me.lbNo3.Name = "lbNo3"
        Me.lbNo3.Size = New System.Drawing.Size(6, 13)
        Me.lbNo3.TabIndex = 14
        Me.lbNo3.Text = "3"
        '
        'cbType4
        '
        Me.cbType4.Location = New System.Drawing.Point(360, 140)
        Me.cbType4.Name = "cbType4"
        Me.cbType4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType4.Size = New System.Drawing.Size(64, 20)
        Me.cbType4.TabIndex = 23
        '
        'txtValue4
        '
        Me.txtValue4.Location = New System.Drawing.Point(273, 140)
        Me.txtValue4.Name = "txtValue4"
        Me.txtValue4.Size = New System.Drawing.Size(81, 20)
        Me.txtValue4.TabIndex = 22
        '
        'cbType5
        '
        Me.cbType5.Location = New System.Drawing.Point(360, 166)
        Me.cbType5.Name = "cbType5"
        Me.cbType5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType5.Size = New System.Drawing.Size(64, 20)
        Me.cbType5.TabIndex = 28
        '
        'txtValue5
        '
        Me.txtValue5.Location = New System.Drawing.Point(273, 166)
        Me.txtValue5.Name = "txtValue5"
        Me.txtValue5.Size = New System.Drawing.Size(81, 20)
        Me.txtValue5.TabIndex = 27
        '
        'txtName5
        '
        Me.txtName5.Location = New System.Drawing.Point(34, 166)
        Me.txtName5.Name = "txtName5"
        Me.txtName5.Size = New System.Drawing.Size(100, 20)
        Me.txtName5.TabIndex = 25
        '
        'lbNo5
        '
        Me.lbNo5.Location = New System.Drawing.Point(22, 169)
        Me.lbNo5.Name = "lbNo5"
        Me.lbNo5.Size = New System.Drawing.Size(6, 13)
        Me.lbNo5.TabIndex = 24
        Me.lbNo5.Text = "5"
        '
        'cbType6
        '
        Me.cbType6.Location = New System.Drawing.Point(360, 192)
        Me.cbType6.Name = "cbType6"
        Me.cbType6.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType6.Size = New System.Drawing.Size(64, 20)
        Me.cbType6.TabIndex = 33
        '
        'txtValue6
        '
        Me.txtValue6.Location = New System.Drawing.Point(273, 192)
        Me.txtValue6.Name = "txtValue6"
        Me.txtValue6.Size = New System.Drawing.Size(81, 20)
        Me.txtValue6.TabIndex = 32
        '
        'txtName6
        '
        Me.txtName6.Location = New System.Drawing.Point(34, 192)
        Me.txtName6.Name = "txtName6"
        Me.txtName6.Size = New System.Drawing.Size(100, 20)
        Me.txtName6.TabIndex = 30
        '
        'lbNo6
        '
        Me.lbNo6.Location = New System.Drawing.Point(22, 195)
        Me.lbNo6.Name = "lbNo6"
        Me.lbNo6.Size = New System.Drawing.Size(6, 13)
        Me.lbNo6.TabIndex = 29
        Me.lbNo6.Text = "6"
        '
        'cbType7
        '
        Me.cbType7.Location = New System.Drawing.Point(360, 218)
        Me.cbType7.Name = "cbType7"
        Me.cbType7.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType7.Size = New System.Drawing.Size(64, 20)
        Me.cbType7.TabIndex = 38
        '
        'txtValue7
        '
        Me.txtValue7.Location = New System.Drawing.Point(273, 218)
        Me.txtValue7.Name = "txtValue7"
        Me.txtValue7.Size = New System.Drawing.Size(81, 20)
        Me.txtValue7.TabIndex = 37
        '
        'txtName7
        '
        Me.txtName7.Location = New System.Drawing.Point(34, 218)
        Me.txtName7.Name = "txtName7"
        Me.txtName7.Size = New System.Drawing.Size(100, 20)
        Me.txtName7.TabIndex = 35
        '
        'lbNo7
        '
        Me.lbNo7.Location = New System.Drawing.Point(22, 221)
        Me.lbNo7.Name = "lbNo7"
        Me.lbNo7.Size = New System.Drawing.Size(6, 13)
        Me.lbNo7.TabIndex = 34
        Me.lbNo7.Text = "7"
        '
        'cbType8
        '
        Me.cbType8.Location = New System.Drawing.Point(360, 244)
        Me.cbType8.Name = "cbType8"
        Me.cbType8.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType8.Size = New System.Drawing.Size(64, 20)
        Me.cbType8.TabIndex = 43
        '
        'txtValue8
        '
        Me.txtValue8.Location = New System.Drawing.Point(273, 244)
        Me.txtValue8.Name = "txtValue8"
        Me.txtValue8.Size = New System.Drawing.Size(81, 20)
        Me.txtValue8.TabIndex = 42
        '
        'txtName8
        '
        Me.txtName8.Location = New System.Drawing.Point(34, 244)
        Me.txtName8.Name = "txtName8"
        Me.txtName8.Size = New System.Drawing.Size(100, 20)
        Me.txtName8.TabIndex = 40
        '
        'lbNo8
        '
        Me.lbNo8.Location = New System.Drawing.Point(22, 247)
        Me.lbNo8.Name = "lbNo8"
        Me.lbNo8.Size = New System.Drawing.Size(6, 13)
        Me.lbNo8.TabIndex = 39
        Me.lbNo8.Text = "8"
        '
        'cbType9
        '
        Me.cbType9.Location = New System.Drawing.Point(360, 270)
        Me.cbType9.Name = "cbType9"
        Me.cbType9.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType9.Size = New System.Drawing.Size(64, 20)
        Me.cbType9.TabIndex = 48
        '
        'txtValue9
        '
        Me.txtValue9.Location = New System.Drawing.Point(273, 270)
        Me.txtValue9.Name = "txtValue9"
        Me.txtValue9.Size = New System.Drawing.Size(81, 20)
        Me.txtValue9.TabIndex = 47
        '
        'txtName9
        '
        Me.txtName9.Location = New System.Drawing.Point(34, 270)
        Me.txtName9.Name = "txtName9"
        Me.txtName9.Size = New System.Drawing.Size(100, 20)
        Me.txtName9.TabIndex = 45
        '
        'lbNo9
        '
        Me.lbNo9.Location = New System.Drawing.Point(22, 273)
        Me.lbNo9.Name = "lbNo9"
        Me.lbNo9.Size = New System.Drawing.Size(6, 13)
        Me.lbNo9.TabIndex = 44
        Me.lbNo9.Text = "9"
        '
        'cbType10
        '
        Me.cbType10.Location = New System.Drawing.Point(360, 296)
        Me.cbType10.Name = "cbType10"
        Me.cbType10.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType10.Size = New System.Drawing.Size(64, 20)
        Me.cbType10.TabIndex = 53
        '
        'txtValue10
        '
        Me.txtValue10.Location = New System.Drawing.Point(273, 296)
        Me.txtValue10.Name = "txtValue10"
        Me.txtValue10.Size = New System.Drawing.Size(81, 20)
        Me.txtValue10.TabIndex = 52
        '
        'txtName10
        '
        Me.txtName10.Location = New System.Drawing.Point(34, 296)
        Me.txtName10.Name = "txtName10"
        Me.txtName10.Size = New System.Drawing.Size(100, 20)
        Me.txtName10.TabIndex = 50
        '
        'lbNo10
        '
        Me.lbNo10.Location = New System.Drawing.Point(16, 299)
        Me.lbNo10.Name = "lbNo10"
        Me.lbNo10.Size = New System.Drawing.Size(12, 13)
        Me.lbNo10.TabIndex = 49
        Me.lbNo10.Text = "10"
        '
        'LabelControl1
        '
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Location = New System.Drawing.Point(34, 43)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(100, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Name"
        '
        'LabelControl2
        '
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.Location = New System.Drawing.Point(273, 43)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(81, 13)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "Discount Value"
        '
        'LabelControl3
        '
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.Location = New System.Drawing.Point(360, 43)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(64, 13)
        Me.LabelControl3.TabIndex = 3
        Me.LabelControl3.Text = "Type"
        '
        'txtName4
        '
        Me.txtName4.Location = New System.Drawing.Point(34, 140)
        Me.txtName4.Name = "txtName4"
        Me.txtName4.Size = New System.Drawing.Size(100, 20)
        Me.txtName4.TabIndex = 20
        '
        'lbNo4
        '
        Me.lbNo4.Location = New System.Drawing.Point(22, 143)
        Me.lbNo4.Name = "lbNo4"
        Me.lbNo4.Size = New System.Drawing.Size(6, 13)
        Me.lbNo4.TabIndex = 19
        Me.lbNo4.Text = "4"
        '
        'LabelControl4
        '
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.Location = New System.Drawing.Point(140, 43)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(127, 13)
        Me.LabelControl4.TabIndex = 1
        Me.LabelControl4.Text = "Format"
        '
        'cbItemType10
        '
        Me.cbItemType10.Location = New System.Drawing.Point(140, 296)
        Me.cbItemType10.Name = "cbItemType10"
        Me.cbItemType10.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType10.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType10.TabIndex = 51
        '
        'cbItemType9
        '
        Me.cbItemType9.Location = New System.Drawing.Point(140, 270)
        Me.cbItemType9.Name = "cbItemType9"
        Me.cbItemType9.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType9.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType9.TabIndex = 46
        '
        'cbItemType8
        '
        Me.cbItemType8.Location = New System.Drawing.Point(140, 244)
        Me.cbItemType8.Name = "cbItemType8"
        Me.cbItemType8.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType8.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType8.TabIndex = 41
        '
        'cbItemType7
        '
        Me.cbItemType7.Location = New System.Drawing.Point(140, 218)
        Me.cbItemType7.Name = "cbItemType7"
        Me.cbItemType7.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType7.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType7.TabIndex = 36
        '
        'cbItemType6
        '
        Me.cbItemType6.Location = New System.Drawing.Point(140, 192)
        Me.cbItemType6.Name = "cbItemType6"
        Me.cbItemType6.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType6.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType6.TabIndex = 31
        '
        'cbItemType5
        '
        Me.cbItemType5.Location = New System.Drawing.Point(140, 166)
        Me.cbItemType5.Name = "cbItemType5"
        Me.cbItemType5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType5.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType5.TabIndex = 26
        '
        'cbItemType4
        '
        Me.cbItemType4.Location = New System.Drawing.Point(140, 140)
        Me.cbItemType4.Name = "cbItemType4"
        Me.cbItemType4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType4.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType4.TabIndex = 21
        '
        'cbItemType3
        '
        Me.cbItemType3.Location = New System.Drawing.Point(140, 114)
        Me.cbItemType3.Name = "cbItemType3"
        Me.cbItemType3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType3.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType3.TabIndex = 16
        '
        'cbItemType2
        '
        Me.cbItemType2.Location = New System.Drawing.Point(140, 88)
        Me.cbItemType2.Name = "cbItemType2"
        Me.cbItemType2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType2.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType2.TabIndex = 11
        '
        'cbItemType1
        '
        Me.cbItemType1.Location = New System.Drawing.Point(140, 62)
        Me.cbItemType1.Name = "cbItemType1"
        Me.cbItemType1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbItemType1.Size = New System.Drawing.Size(127, 20)
        Me.cbItemType1.TabIndex = 6
        '
        'dlgDiscountInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(442, 381)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.cbItemType10)
        Me.Controls.Add(Me.cbItemType9)
        Me.Controls.Add(Me.cbItemType8)
        Me.Controls.Add(Me.cbItemType7)
        Me.Controls.Add(Me.cbItemType6)
        Me.Controls.Add(Me.cbItemType5)
        Me.Controls.Add(Me.cbItemType4)
        Me.Controls.Add(Me.cbItemType3)
        Me.Controls.Add(Me.cbItemType2)
        Me.Controls.Add(Me.cbItemType1)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.cbType10)
        Me.Controls.Add(Me.txtValue10)
        Me.Controls.Add(Me.txtName10)
        Me.Controls.Add(Me.lbNo10)
        Me.Controls.Add(Me.cbType9)
        Me.Controls.Add(Me.txtValue9)
        Me.Controls.Add(Me.txtName9)
        Me.Controls.Add(Me.lbNo9)
        Me.Controls.Add(Me.cbType8)
        Me.Controls.Add(Me.txtValue8)
        Me.Controls.Add(Me.txtName8)
        Me.Controls.Add(Me.lbNo8)
        Me.Controls.Add(Me.cbType7)
        Me.Controls.Add(Me.txtValue7)
        Me.Controls.Add(Me.txtName7)
        Me.Controls.Add(Me.lbNo7)
        Me.Controls.Add(Me.cbType6)
        Me.Controls.Add(Me.txtValue6)
        Me.Controls.Add(Me.txtName6)
        Me.Controls.Add(Me.lbNo6)
        Me.Controls.Add(Me.cbType5)
        Me.Controls.Add(Me.txtValue5)
        Me.Controls.Add(Me.txtName5)
        Me.Controls.Add(Me.lbNo5)
        Me.Controls.Add(Me.cbType4)
        Me.Controls.Add(Me.txtValue4)
        Me.Controls.Add(Me.txtName4)
        Me.Controls.Add(Me.lbNo4)
        Me.Controls.Add(Me.cbType3)
        Me.Controls.Add(Me.txtValue3)
        Me.Controls.Add(Me.txtName3)
        Me.Controls.Add(Me.lbNo3)
        Me.Controls.Add(Me.cbType2)
        Me.Controls.Add(Me.txtValue2)
        Me.Controls.Add(Me.txtName2)
        Me.Controls.Add(Me.lbNo2)
        Me.Controls.Add(Me.cbType1)
        Me.Controls.Add(Me.txtValue1)
        Me.Controls.Add(Me.txtName1)
        Me.Controls.Add(Me.lbNo1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDiscountInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgDiscountInfo"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.txtName1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValue10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemType1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbNo1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtName1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtValue1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbType1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbType2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType4 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue4 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbType5 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue5 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName5 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType6 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue6 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName6 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType7 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue7 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName7 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType8 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue8 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName8 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType9 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue9 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName9 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType10 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValue10 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName10 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtName4 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbNo4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbItemType10 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType9 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType8 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType7 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType6 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType5 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType4 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbItemType1 As DevExpress.XtraEditors.ComboBoxEdit

End Class
