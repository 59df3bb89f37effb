<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStoDepositInfo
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
        Me.btRcvPrint = New System.Windows.Forms.Button()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.btItmDelete = New System.Windows.Forms.Button()
        Me.btItmAdd = New System.Windows.Forms.Button()
        Me.txtRefid = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbRefid = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.sluCst = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LabelControl26 = New DevExpress.XtraEditors.LabelControl()
        Me.dateDocDate = New DevExpress.XtraEditors.DateEdit()
        Me.txtRefNo = New DevExpress.XtraEditors.TextEdit()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.cbStockType = New System.Windows.Forms.ComboBox()
        Me.lblStockType = New System.Windows.Forms.Label()
        Me.btVoid = New System.Windows.Forms.Button()
        Me.btVoidNew = New System.Windows.Forms.Button()
        Me.txtVoidRef = New DevExpress.XtraEditors.TextEdit()
        Me.lblVoidRef = New System.Windows.Forms.Label()
        Me.lbVoid = New System.Windows.Forms.Label()
        Me.txtTtlQty = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dateExpired = New DevExpress.XtraEditors.DateEdit()
        Me.lbDateExpired = New System.Windows.Forms.Label()
        Me.btNewCust = New System.Windows.Forms.Button()
        Me.btRelease = New System.Windows.Forms.Button()
        Me.cbRcvCaptain = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRcvTblNo = New DevExpress.XtraEditors.TextEdit()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btRlsPrint = New System.Windows.Forms.Button()
        Me.txtRlsCaptain = New DevExpress.XtraEditors.TextEdit()
        Me.lbRlsCaptain = New System.Windows.Forms.Label()
        Me.txtRlsTblNo = New DevExpress.XtraEditors.TextEdit()
        Me.lbRlsTblNo = New System.Windows.Forms.Label()
        Me.txtRcvCaptain = New DevExpress.XtraEditors.TextEdit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.sluCst.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateDocDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateDocDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRefNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateExpired.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateExpired.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRcvTblNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRlsCaptain.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRlsTblNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRcvCaptain.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(600, 493)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 38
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
        'btRcvPrint
        '
        Me.btRcvPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRcvPrint.Location = New System.Drawing.Point(498, 496)
        Me.btRcvPrint.Name = "btRcvPrint"
        Me.btRcvPrint.Size = New System.Drawing.Size(96, 23)
        Me.btRcvPrint.TabIndex = 37
        Me.btRcvPrint.Text = "Print"
        Me.btRcvPrint.UseVisualStyleBackColor = True
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.Location = New System.Drawing.Point(59, 427)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(338, 54)
        Me.txtMemo.TabIndex = 30
        '
        'btItmDelete
        '
        Me.btItmDelete.Location = New System.Drawing.Point(666, 160)
        Me.btItmDelete.Name = "btItmDelete"
        Me.btItmDelete.Size = New System.Drawing.Size(75, 23)
        Me.btItmDelete.TabIndex = 27
        Me.btItmDelete.Text = "Delete"
        Me.btItmDelete.UseVisualStyleBackColor = True
        '
        'btItmAdd
        '
        Me.btItmAdd.Location = New System.Drawing.Point(585, 160)
        Me.btItmAdd.Name = "btItmAdd"
        Me.btItmAdd.Size = New System.Drawing.Size(75, 23)
        Me.btItmAdd.TabIndex = 26
        Me.btItmAdd.Text = "Add"
        Me.btItmAdd.UseVisualStyleBackColor = True
        '
        'txtRefid
        '
        Me.txtRefid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRefid.Location = New System.Drawing.Point(630, 56)
        Me.txtRefid.MaxLength = 10
        Me.txtRefid.Name = "txtRefid"
        Me.txtRefid.ReadOnly = True
        Me.txtRefid.Size = New System.Drawing.Size(116, 20)
        Me.txtRefid.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 430)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Memo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbRefid
        '
        Me.lbRefid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbRefid.Location = New System.Drawing.Point(550, 58)
        Me.lbRefid.Name = "lbRefid"
        Me.lbRefid.Size = New System.Drawing.Size(70, 14)
        Me.lbRefid.TabIndex = 20
        Me.lbRefid.Text = "Auto No."
        Me.lbRefid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(590, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(578, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Ref No."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PanelControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PanelControl1.Appearance.BorderColor = System.Drawing.Color.Black
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseBorderColor = True
        Me.PanelControl1.Controls.Add(Me.lbTitle)
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(759, 38)
        Me.PanelControl1.TabIndex = 0
        '
        'lbTitle
        '
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(22, 7)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(574, 23)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.Text = "Stock Deposit"
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sluCst
        '
        Me.sluCst.Location = New System.Drawing.Point(90, 56)
        Me.sluCst.Name = "sluCst"
        Me.sluCst.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluCst.Properties.View = Me.sluBchView
        Me.sluCst.Size = New System.Drawing.Size(243, 20)
        Me.sluCst.TabIndex = 2
        '
        'sluBchView
        '
        Me.sluBchView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluBchView.Name = "sluBchView"
        Me.sluBchView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluBchView.OptionsView.ShowGroupPanel = False
        '
        'LabelControl26
        '
        Me.LabelControl26.Location = New System.Drawing.Point(31, 58)
        Me.LabelControl26.Name = "LabelControl26"
        Me.LabelControl26.Size = New System.Drawing.Size(49, 13)
        Me.LabelControl26.TabIndex = 1
        Me.LabelControl26.Text = "Customer "
        '
        'dateDocDate
        '
        Me.dateDocDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateDocDate.EditValue = Nothing
        Me.dateDocDate.Location = New System.Drawing.Point(630, 82)
        Me.dateDocDate.Name = "dateDocDate"
        Me.dateDocDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateDocDate.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateDocDate.Size = New System.Drawing.Size(116, 20)
        Me.dateDocDate.TabIndex = 23
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Location = New System.Drawing.Point(630, 108)
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Properties.MaxLength = 20
        Me.txtRefNo.Size = New System.Drawing.Size(116, 20)
        Me.txtRefNo.TabIndex = 25
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(13, 189)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(730, 232)
        Me.dgLV.TabIndex = 28
        '
        'cbStockType
        '
        Me.cbStockType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbStockType.FormattingEnabled = True
        Me.cbStockType.Location = New System.Drawing.Point(90, 82)
        Me.cbStockType.Name = "cbStockType"
        Me.cbStockType.Size = New System.Drawing.Size(116, 21)
        Me.cbStockType.TabIndex = 5
        '
        'lblStockType
        '
        Me.lblStockType.AutoSize = True
        Me.lblStockType.Location = New System.Drawing.Point(18, 85)
        Me.lblStockType.Name = "lblStockType"
        Me.lblStockType.Size = New System.Drawing.Size(62, 13)
        Me.lblStockType.TabIndex = 4
        Me.lblStockType.Text = "Stock Type"
        Me.lblStockType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btVoid
        '
        Me.btVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btVoid.Location = New System.Drawing.Point(12, 496)
        Me.btVoid.Name = "btVoid"
        Me.btVoid.Size = New System.Drawing.Size(81, 23)
        Me.btVoid.TabIndex = 33
        Me.btVoid.Text = "Void"
        Me.btVoid.UseVisualStyleBackColor = True
        '
        'btVoidNew
        '
        Me.btVoidNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btVoidNew.Location = New System.Drawing.Point(99, 496)
        Me.btVoidNew.Name = "btVoidNew"
        Me.btVoidNew.Size = New System.Drawing.Size(81, 23)
        Me.btVoidNew.TabIndex = 34
        Me.btVoidNew.Text = "Void && New"
        Me.btVoidNew.UseVisualStyleBackColor = True
        '
        'txtVoidRef
        '
        Me.txtVoidRef.Location = New System.Drawing.Point(399, 120)
        Me.txtVoidRef.Name = "txtVoidRef"
        Me.txtVoidRef.Properties.ReadOnly = True
        Me.txtVoidRef.Size = New System.Drawing.Size(115, 20)
        Me.txtVoidRef.TabIndex = 15
        Me.txtVoidRef.Visible = False
        '
        'lblVoidRef
        '
        Me.lblVoidRef.Location = New System.Drawing.Point(291, 121)
        Me.lblVoidRef.Name = "lblVoidRef"
        Me.lblVoidRef.Size = New System.Drawing.Size(102, 17)
        Me.lblVoidRef.TabIndex = 14
        Me.lblVoidRef.Text = "Void Ref No"
        Me.lblVoidRef.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVoidRef.Visible = False
        '
        'lbVoid
        '
        Me.lbVoid.Font = New System.Drawing.Font("Courier New", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVoid.ForeColor = System.Drawing.Color.Red
        Me.lbVoid.Location = New System.Drawing.Point(235, 78)
        Me.lbVoid.Name = "lbVoid"
        Me.lbVoid.Size = New System.Drawing.Size(337, 40)
        Me.lbVoid.TabIndex = 13
        Me.lbVoid.Text = "VOID"
        Me.lbVoid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbVoid.Visible = False
        '
        'txtTtlQty
        '
        Me.txtTtlQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTtlQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTtlQty.Location = New System.Drawing.Point(648, 427)
        Me.txtTtlQty.Name = "txtTtlQty"
        Me.txtTtlQty.ReadOnly = True
        Me.txtTtlQty.Size = New System.Drawing.Size(93, 24)
        Me.txtTtlQty.TabIndex = 32
        Me.txtTtlQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(574, 430)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 18)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Total Qty"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dateExpired
        '
        Me.dateExpired.EditValue = Nothing
        Me.dateExpired.Location = New System.Drawing.Point(90, 109)
        Me.dateExpired.Name = "dateExpired"
        Me.dateExpired.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateExpired.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateExpired.Size = New System.Drawing.Size(116, 20)
        Me.dateExpired.TabIndex = 7
        '
        'lbDateExpired
        '
        Me.lbDateExpired.AutoSize = True
        Me.lbDateExpired.Location = New System.Drawing.Point(12, 111)
        Me.lbDateExpired.Name = "lbDateExpired"
        Me.lbDateExpired.Size = New System.Drawing.Size(68, 13)
        Me.lbDateExpired.TabIndex = 6
        Me.lbDateExpired.Text = "Date Expired"
        Me.lbDateExpired.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btNewCust
        '
        Me.btNewCust.Location = New System.Drawing.Point(339, 54)
        Me.btNewCust.Name = "btNewCust"
        Me.btNewCust.Size = New System.Drawing.Size(87, 23)
        Me.btNewCust.TabIndex = 3
        Me.btNewCust.Text = "New Customer"
        Me.btNewCust.UseVisualStyleBackColor = True
        '
        'btRelease
        '
        Me.btRelease.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRelease.Location = New System.Drawing.Point(224, 496)
        Me.btRelease.Name = "btRelease"
        Me.btRelease.Size = New System.Drawing.Size(95, 23)
        Me.btRelease.TabIndex = 35
        Me.btRelease.Text = "Release Stock"
        Me.btRelease.UseVisualStyleBackColor = True
        '
        'cbRcvCaptain
        '
        Me.cbRcvCaptain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRcvCaptain.FormattingEnabled = True
        Me.cbRcvCaptain.Location = New System.Drawing.Point(90, 135)
        Me.cbRcvCaptain.Name = "cbRcvCaptain"
        Me.cbRcvCaptain.Size = New System.Drawing.Size(116, 21)
        Me.cbRcvCaptain.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Captain"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRcvTblNo
        '
        Me.txtRcvTblNo.Location = New System.Drawing.Point(90, 162)
        Me.txtRcvTblNo.Name = "txtRcvTblNo"
        Me.txtRcvTblNo.Properties.MaxLength = 20
        Me.txtRcvTblNo.Size = New System.Drawing.Size(116, 20)
        Me.txtRcvTblNo.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Table No"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btRlsPrint
        '
        Me.btRlsPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRlsPrint.Location = New System.Drawing.Point(325, 496)
        Me.btRlsPrint.Name = "btRlsPrint"
        Me.btRlsPrint.Size = New System.Drawing.Size(95, 23)
        Me.btRlsPrint.TabIndex = 36
        Me.btRlsPrint.Text = "Release Reprint"
        Me.btRlsPrint.UseVisualStyleBackColor = True
        '
        'txtRlsCaptain
        '
        Me.txtRlsCaptain.Location = New System.Drawing.Point(399, 141)
        Me.txtRlsCaptain.Name = "txtRlsCaptain"
        Me.txtRlsCaptain.Properties.ReadOnly = True
        Me.txtRlsCaptain.Size = New System.Drawing.Size(115, 20)
        Me.txtRlsCaptain.TabIndex = 17
        Me.txtRlsCaptain.Visible = False
        '
        'lbRlsCaptain
        '
        Me.lbRlsCaptain.Location = New System.Drawing.Point(291, 142)
        Me.lbRlsCaptain.Name = "lbRlsCaptain"
        Me.lbRlsCaptain.Size = New System.Drawing.Size(102, 17)
        Me.lbRlsCaptain.TabIndex = 16
        Me.lbRlsCaptain.Text = "Release Captain"
        Me.lbRlsCaptain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbRlsCaptain.Visible = False
        '
        'txtRlsTblNo
        '
        Me.txtRlsTblNo.Location = New System.Drawing.Point(399, 163)
        Me.txtRlsTblNo.Name = "txtRlsTblNo"
        Me.txtRlsTblNo.Properties.ReadOnly = True
        Me.txtRlsTblNo.Size = New System.Drawing.Size(115, 20)
        Me.txtRlsTblNo.TabIndex = 19
        Me.txtRlsTblNo.Visible = False
        '
        'lbRlsTblNo
        '
        Me.lbRlsTblNo.Location = New System.Drawing.Point(291, 164)
        Me.lbRlsTblNo.Name = "lbRlsTblNo"
        Me.lbRlsTblNo.Size = New System.Drawing.Size(102, 17)
        Me.lbRlsTblNo.TabIndex = 18
        Me.lbRlsTblNo.Text = "Release Table No"
        Me.lbRlsTblNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbRlsTblNo.Visible = False
        '
        'txtRcvCaptain
        '
        Me.txtRcvCaptain.Location = New System.Drawing.Point(90, 135)
        Me.txtRcvCaptain.Name = "txtRcvCaptain"
        Me.txtRcvCaptain.Properties.MaxLength = 20
        Me.txtRcvCaptain.Size = New System.Drawing.Size(136, 20)
        Me.txtRcvCaptain.TabIndex = 9
        '
        'dlgStoDepositInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(758, 534)
        Me.Controls.Add(Me.txtRcvCaptain)
        Me.Controls.Add(Me.txtRlsTblNo)
        Me.Controls.Add(Me.lbRlsTblNo)
        Me.Controls.Add(Me.txtRlsCaptain)
        Me.Controls.Add(Me.lbRlsCaptain)
        Me.Controls.Add(Me.btRlsPrint)
        Me.Controls.Add(Me.txtRcvTblNo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbRcvCaptain)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btRelease)
        Me.Controls.Add(Me.btNewCust)
        Me.Controls.Add(Me.dateExpired)
        Me.Controls.Add(Me.lbDateExpired)
        Me.Controls.Add(Me.txtTtlQty)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtVoidRef)
        Me.Controls.Add(Me.lblVoidRef)
        Me.Controls.Add(Me.btVoidNew)
        Me.Controls.Add(Me.btVoid)
        Me.Controls.Add(Me.cbStockType)
        Me.Controls.Add(Me.lblStockType)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.txtRefNo)
        Me.Controls.Add(Me.dateDocDate)
        Me.Controls.Add(Me.sluCst)
        Me.Controls.Add(Me.LabelControl26)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.btRcvPrint)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.btItmDelete)
        Me.Controls.Add(Me.btItmAdd)
        Me.Controls.Add(Me.txtRefid)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbVoid)
        Me.Controls.Add(Me.lbRefid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgStoDepositInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Branches Stock Transaction"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.sluCst.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateDocDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateDocDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRefNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateExpired.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateExpired.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRcvTblNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRlsCaptain.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRlsTblNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRcvCaptain.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btRcvPrint As System.Windows.Forms.Button
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents btItmDelete As System.Windows.Forms.Button
    Friend WithEvents btItmAdd As System.Windows.Forms.Button
    Friend WithEvents txtRefid As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbRefid As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dateDocDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtRefNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents cbStockType As System.Windows.Forms.ComboBox
    Friend WithEvents lblStockType As System.Windows.Forms.Label
    Friend WithEvents btVoid As System.Windows.Forms.Button
    Friend WithEvents btVoidNew As System.Windows.Forms.Button
    Friend WithEvents txtVoidRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVoidRef As System.Windows.Forms.Label
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents txtTtlQty As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dateExpired As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lbDateExpired As System.Windows.Forms.Label
    Friend WithEvents btNewCust As System.Windows.Forms.Button
    Friend WithEvents btRelease As System.Windows.Forms.Button
    Friend WithEvents cbRcvCaptain As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRcvTblNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btRlsPrint As System.Windows.Forms.Button
    Friend WithEvents txtRlsCaptain As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbRlsCaptain As System.Windows.Forms.Label
    Friend WithEvents txtRlsTblNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbRlsTblNo As System.Windows.Forms.Label
    Friend WithEvents txtRcvCaptain As DevExpress.XtraEditors.TextEdit

End Class
