<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStoRequestInfo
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
        Me.txtDocNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbDocNo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbRefNo = New System.Windows.Forms.Label()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.dateDocDate = New DevExpress.XtraEditors.DateEdit()
        Me.txtRefNo = New DevExpress.XtraEditors.TextEdit()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btVoid = New System.Windows.Forms.Button()
        Me.txtVoidRef = New DevExpress.XtraEditors.TextEdit()
        Me.lblVoidRef = New System.Windows.Forms.Label()
        Me.lbVoid = New System.Windows.Forms.Label()
        Me.txtTtlQty = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.dateDocDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateDocDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRefNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(600, 481)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 20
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
        Me.btRcvPrint.Location = New System.Drawing.Point(498, 484)
        Me.btRcvPrint.Name = "btRcvPrint"
        Me.btRcvPrint.Size = New System.Drawing.Size(96, 23)
        Me.btRcvPrint.TabIndex = 19
        Me.btRcvPrint.Text = "Print"
        Me.btRcvPrint.UseVisualStyleBackColor = True
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(13, 74)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(338, 54)
        Me.txtMemo.TabIndex = 2
        '
        'btItmDelete
        '
        Me.btItmDelete.Location = New System.Drawing.Point(668, 145)
        Me.btItmDelete.Name = "btItmDelete"
        Me.btItmDelete.Size = New System.Drawing.Size(75, 23)
        Me.btItmDelete.TabIndex = 13
        Me.btItmDelete.Text = "Delete"
        Me.btItmDelete.UseVisualStyleBackColor = True
        '
        'btItmAdd
        '
        Me.btItmAdd.Location = New System.Drawing.Point(587, 145)
        Me.btItmAdd.Name = "btItmAdd"
        Me.btItmAdd.Size = New System.Drawing.Size(75, 23)
        Me.btItmAdd.TabIndex = 12
        Me.btItmAdd.Text = "Add"
        Me.btItmAdd.UseVisualStyleBackColor = True
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDocNo.Location = New System.Drawing.Point(630, 56)
        Me.txtDocNo.MaxLength = 10
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.ReadOnly = True
        Me.txtDocNo.Size = New System.Drawing.Size(116, 20)
        Me.txtDocNo.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Memo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbDocNo
        '
        Me.lbDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDocNo.Location = New System.Drawing.Point(550, 58)
        Me.lbDocNo.Name = "lbDocNo"
        Me.lbDocNo.Size = New System.Drawing.Size(70, 14)
        Me.lbDocNo.TabIndex = 6
        Me.lbDocNo.Text = "Doc No"
        Me.lbDocNo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(590, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbRefNo
        '
        Me.lbRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbRefNo.AutoSize = True
        Me.lbRefNo.Location = New System.Drawing.Point(578, 110)
        Me.lbRefNo.Name = "lbRefNo"
        Me.lbRefNo.Size = New System.Drawing.Size(41, 13)
        Me.lbRefNo.TabIndex = 10
        Me.lbRefNo.Text = "Ref No"
        Me.lbRefNo.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.lbTitle.Text = "Stock Request"
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dateDocDate
        '
        Me.dateDocDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateDocDate.EditValue = Nothing
        Me.dateDocDate.Location = New System.Drawing.Point(630, 82)
        Me.dateDocDate.Name = "dateDocDate"
        Me.dateDocDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateDocDate.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateDocDate.Properties.ReadOnly = True
        Me.dateDocDate.Size = New System.Drawing.Size(116, 20)
        Me.dateDocDate.TabIndex = 9
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Location = New System.Drawing.Point(630, 108)
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Properties.MaxLength = 20
        Me.txtRefNo.Size = New System.Drawing.Size(116, 20)
        Me.txtRefNo.TabIndex = 11
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(13, 174)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(730, 259)
        Me.dgLV.TabIndex = 14
        '
        'btVoid
        '
        Me.btVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btVoid.Location = New System.Drawing.Point(12, 484)
        Me.btVoid.Name = "btVoid"
        Me.btVoid.Size = New System.Drawing.Size(81, 23)
        Me.btVoid.TabIndex = 15
        Me.btVoid.Text = "Void"
        Me.btVoid.UseVisualStyleBackColor = True
        '
        'txtVoidRef
        '
        Me.txtVoidRef.Location = New System.Drawing.Point(449, 108)
        Me.txtVoidRef.Name = "txtVoidRef"
        Me.txtVoidRef.Properties.ReadOnly = True
        Me.txtVoidRef.Size = New System.Drawing.Size(115, 20)
        Me.txtVoidRef.TabIndex = 5
        Me.txtVoidRef.Visible = False
        '
        'lblVoidRef
        '
        Me.lblVoidRef.Location = New System.Drawing.Point(357, 109)
        Me.lblVoidRef.Name = "lblVoidRef"
        Me.lblVoidRef.Size = New System.Drawing.Size(86, 17)
        Me.lblVoidRef.TabIndex = 4
        Me.lblVoidRef.Text = "Void Date"
        Me.lblVoidRef.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVoidRef.Visible = False
        '
        'lbVoid
        '
        Me.lbVoid.Font = New System.Drawing.Font("Courier New", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVoid.ForeColor = System.Drawing.Color.Red
        Me.lbVoid.Location = New System.Drawing.Point(357, 62)
        Me.lbVoid.Name = "lbVoid"
        Me.lbVoid.Size = New System.Drawing.Size(216, 40)
        Me.lbVoid.TabIndex = 3
        Me.lbVoid.Text = "VOID"
        Me.lbVoid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbVoid.Visible = False
        '
        'txtTtlQty
        '
        Me.txtTtlQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTtlQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTtlQty.Location = New System.Drawing.Point(650, 439)
        Me.txtTtlQty.Name = "txtTtlQty"
        Me.txtTtlQty.ReadOnly = True
        Me.txtTtlQty.Size = New System.Drawing.Size(93, 24)
        Me.txtTtlQty.TabIndex = 18
        Me.txtTtlQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(576, 442)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 18)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Total Qty"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dlgStoRequestInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(758, 522)
        Me.Controls.Add(Me.txtTtlQty)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtVoidRef)
        Me.Controls.Add(Me.lblVoidRef)
        Me.Controls.Add(Me.btVoid)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.txtRefNo)
        Me.Controls.Add(Me.dateDocDate)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.btRcvPrint)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.btItmDelete)
        Me.Controls.Add(Me.btItmAdd)
        Me.Controls.Add(Me.txtDocNo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbRefNo)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbVoid)
        Me.Controls.Add(Me.lbDocNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgStoRequestInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stock Request"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.dateDocDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateDocDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRefNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents txtDocNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbDocNo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbRefNo As System.Windows.Forms.Label
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents dateDocDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtRefNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btVoid As System.Windows.Forms.Button
    Friend WithEvents txtVoidRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVoidRef As System.Windows.Forms.Label
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents txtTtlQty As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
