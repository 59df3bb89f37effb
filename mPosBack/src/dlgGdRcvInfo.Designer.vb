Partial Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.btItmDelete = New System.Windows.Forms.Button()
        Me.btItmAdd = New System.Windows.Forms.Button()
        Me.dpInvDate = New System.Windows.Forms.DateTimePicker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.cmsTools = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsPchHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtTotalAmt = New System.Windows.Forms.TextBox()
        Me.txtRefNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbTotalAmt = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btVoid = New System.Windows.Forms.Button()
        Me.lbVoid = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRefid = New System.Windows.Forms.TextBox()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.txtRounding = New System.Windows.Forms.TextBox()
        Me.lbRounding = New System.Windows.Forms.Label()
        Me.lblReturnType = New System.Windows.Forms.Label()
        Me.cbReturnType = New System.Windows.Forms.ComboBox()
        Me.sluSpr = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluSprView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtTtlQty = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtInvNo = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btSaveTemp = New System.Windows.Forms.Button()
        Me.btVoidNew = New System.Windows.Forms.Button()
        Me.txtVoidRef = New DevExpress.XtraEditors.TextEdit()
        Me.lblVoidRef = New System.Windows.Forms.Label()
        Me.ckLineAmtInclusive = New System.Windows.Forms.CheckBox()
        Me.lbGSTAmt = New System.Windows.Forms.Label()
        Me.txtGSTAmt = New System.Windows.Forms.TextBox()
        Me.ckCostInclusive = New System.Windows.Forms.CheckBox()
        Me.btUnlock = New System.Windows.Forms.Button()
        Me.btLock = New System.Windows.Forms.Button()
        Me.txtLockUser = New DevExpress.XtraEditors.TextEdit()
        Me.lbLockBy = New System.Windows.Forms.Label()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbBch = New DevExpress.XtraEditors.LabelControl()
        Me.btDelete = New System.Windows.Forms.Button()
        Me.CtrlItemScan1 = New ctrlItemScan()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTools.SuspendLayout()
        CType(Me.sluSpr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLockUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(636, 530)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 49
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
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.Location = New System.Drawing.Point(57, 435)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(409, 62)
        Me.txtMemo.TabIndex = 31
        '
        'btItmDelete
        '
        Me.btItmDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btItmDelete.Location = New System.Drawing.Point(707, 119)
        Me.btItmDelete.Name = "btItmDelete"
        Me.btItmDelete.Size = New System.Drawing.Size(75, 23)
        Me.btItmDelete.TabIndex = 28
        Me.btItmDelete.Text = "Delete"
        Me.btItmDelete.UseVisualStyleBackColor = True
        '
        'btItmAdd
        '
        Me.btItmAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btItmAdd.Location = New System.Drawing.Point(623, 119)
        Me.btItmAdd.Name = "btItmAdd"
        Me.btItmAdd.Size = New System.Drawing.Size(75, 23)
        Me.btItmAdd.TabIndex = 27
        Me.btItmAdd.Text = "Add"
        Me.btItmAdd.UseVisualStyleBackColor = True
        '
        'dpInvDate
        '
        Me.dpInvDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpInvDate.Location = New System.Drawing.Point(667, 32)
        Me.dpInvDate.Name = "dpInvDate"
        Me.dpInvDate.Size = New System.Drawing.Size(116, 20)
        Me.dpInvDate.TabIndex = 12
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLV.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgLV.Location = New System.Drawing.Point(8, 148)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(775, 280)
        Me.dgLV.TabIndex = 29
        '
        'cmsTools
        '
        Me.cmsTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsPchHistory})
        Me.cmsTools.Name = "cmsTools"
        Me.cmsTools.Size = New System.Drawing.Size(164, 26)
        '
        'cmsPchHistory
        '
        Me.cmsPchHistory.Name = "cmsPchHistory"
        Me.cmsPchHistory.Size = New System.Drawing.Size(163, 22)
        Me.cmsPchHistory.Text = "Purchase History"
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmt.Location = New System.Drawing.Point(667, 482)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        Me.txtTotalAmt.Size = New System.Drawing.Size(116, 22)
        Me.txtTotalAmt.TabIndex = 39
        Me.txtTotalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Location = New System.Drawing.Point(667, 58)
        Me.txtRefNo.MaxLength = 20
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(116, 20)
        Me.txtRefNo.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 438)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Memo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbTotalAmt
        '
        Me.lbTotalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalAmt.AutoSize = True
        Me.lbTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalAmt.Location = New System.Drawing.Point(619, 485)
        Me.lbTotalAmt.Name = "lbTotalAmt"
        Me.lbTotalAmt.Size = New System.Drawing.Size(42, 16)
        Me.lbTotalAmt.TabIndex = 38
        Me.lbTotalAmt.Text = "Total:"
        Me.lbTotalAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(629, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(615, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Ref No."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Supplier"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btVoid
        '
        Me.btVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btVoid.Location = New System.Drawing.Point(15, 533)
        Me.btVoid.Name = "btVoid"
        Me.btVoid.Size = New System.Drawing.Size(75, 23)
        Me.btVoid.TabIndex = 44
        Me.btVoid.Text = "Void"
        Me.btVoid.UseVisualStyleBackColor = True
        '
        'lbVoid
        '
        Me.lbVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbVoid.AutoSize = True
        Me.lbVoid.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVoid.ForeColor = System.Drawing.Color.Red
        Me.lbVoid.Location = New System.Drawing.Point(380, 12)
        Me.lbVoid.Name = "lbVoid"
        Me.lbVoid.Size = New System.Drawing.Size(139, 54)
        Me.lbVoid.TabIndex = 6
        Me.lbVoid.Text = "VOID"
        Me.lbVoid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(592, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Receive No."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRefid
        '
        Me.txtRefid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefid.Location = New System.Drawing.Point(667, 6)
        Me.txtRefid.Name = "txtRefid"
        Me.txtRefid.ReadOnly = True
        Me.txtRefid.Size = New System.Drawing.Size(116, 20)
        Me.txtRefid.TabIndex = 10
        '
        'btPrint
        '
        Me.btPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrint.Location = New System.Drawing.Point(538, 533)
        Me.btPrint.Name = "btPrint"
        Me.btPrint.Size = New System.Drawing.Size(92, 23)
        Me.btPrint.TabIndex = 48
        Me.btPrint.Text = "Print"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'txtRounding
        '
        Me.txtRounding.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRounding.Location = New System.Drawing.Point(667, 458)
        Me.txtRounding.Name = "txtRounding"
        Me.txtRounding.Size = New System.Drawing.Size(116, 22)
        Me.txtRounding.TabIndex = 37
        Me.txtRounding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbRounding
        '
        Me.lbRounding.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbRounding.AutoSize = True
        Me.lbRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRounding.Location = New System.Drawing.Point(592, 461)
        Me.lbRounding.Name = "lbRounding"
        Me.lbRounding.Size = New System.Drawing.Size(69, 16)
        Me.lbRounding.TabIndex = 36
        Me.lbRounding.Text = "Rounding:"
        Me.lbRounding.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblReturnType
        '
        Me.lblReturnType.AutoSize = True
        Me.lblReturnType.Location = New System.Drawing.Point(6, 42)
        Me.lblReturnType.Name = "lblReturnType"
        Me.lblReturnType.Size = New System.Drawing.Size(66, 13)
        Me.lblReturnType.TabIndex = 2
        Me.lblReturnType.Text = "Return Type"
        Me.lblReturnType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbReturnType
        '
        Me.cbReturnType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbReturnType.FormattingEnabled = True
        Me.cbReturnType.Location = New System.Drawing.Point(75, 38)
        Me.cbReturnType.Name = "cbReturnType"
        Me.cbReturnType.Size = New System.Drawing.Size(134, 21)
        Me.cbReturnType.TabIndex = 3
        '
        'sluSpr
        '
        Me.sluSpr.Location = New System.Drawing.Point(75, 12)
        Me.sluSpr.Name = "sluSpr"
        Me.sluSpr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.sluSpr.Properties.View = Me.sluSprView
        Me.sluSpr.Size = New System.Drawing.Size(300, 20)
        Me.sluSpr.TabIndex = 1
        '
        'sluSprView
        '
        Me.sluSprView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluSprView.Name = "sluSprView"
        Me.sluSprView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluSprView.OptionsView.ShowGroupPanel = False
        '
        'txtTtlQty
        '
        Me.txtTtlQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTtlQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTtlQty.Location = New System.Drawing.Point(518, 434)
        Me.txtTtlQty.Name = "txtTtlQty"
        Me.txtTtlQty.ReadOnly = True
        Me.txtTtlQty.Size = New System.Drawing.Size(54, 22)
        Me.txtTtlQty.TabIndex = 33
        Me.txtTtlQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(480, 437)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 16)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Qty:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInvNo
        '
        Me.txtInvNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInvNo.Location = New System.Drawing.Point(667, 84)
        Me.txtInvNo.MaxLength = 20
        Me.txtInvNo.Name = "txtInvNo"
        Me.txtInvNo.Size = New System.Drawing.Size(116, 20)
        Me.txtInvNo.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(615, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Inv No."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btSaveTemp
        '
        Me.btSaveTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSaveTemp.Location = New System.Drawing.Point(419, 533)
        Me.btSaveTemp.Name = "btSaveTemp"
        Me.btSaveTemp.Size = New System.Drawing.Size(92, 23)
        Me.btSaveTemp.TabIndex = 47
        Me.btSaveTemp.Text = "Save Templete"
        Me.btSaveTemp.UseVisualStyleBackColor = True
        '
        'btVoidNew
        '
        Me.btVoidNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btVoidNew.Location = New System.Drawing.Point(96, 533)
        Me.btVoidNew.Name = "btVoidNew"
        Me.btVoidNew.Size = New System.Drawing.Size(75, 23)
        Me.btVoidNew.TabIndex = 45
        Me.btVoidNew.Text = "Void && New"
        Me.btVoidNew.UseVisualStyleBackColor = True
        '
        'txtVoidRef
        '
        Me.txtVoidRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVoidRef.Location = New System.Drawing.Point(440, 70)
        Me.txtVoidRef.Name = "txtVoidRef"
        Me.txtVoidRef.Properties.ReadOnly = True
        Me.txtVoidRef.Size = New System.Drawing.Size(87, 20)
        Me.txtVoidRef.TabIndex = 8
        Me.txtVoidRef.Visible = False
        '
        'lblVoidRef
        '
        Me.lblVoidRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVoidRef.AutoSize = True
        Me.lblVoidRef.Location = New System.Drawing.Point(368, 73)
        Me.lblVoidRef.Name = "lblVoidRef"
        Me.lblVoidRef.Size = New System.Drawing.Size(68, 13)
        Me.lblVoidRef.TabIndex = 7
        Me.lblVoidRef.Text = "Void Ref No."
        Me.lblVoidRef.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVoidRef.Visible = False
        '
        'ckLineAmtInclusive
        '
        Me.ckLineAmtInclusive.AutoSize = True
        Me.ckLineAmtInclusive.Location = New System.Drawing.Point(230, 64)
        Me.ckLineAmtInclusive.Name = "ckLineAmtInclusive"
        Me.ckLineAmtInclusive.Size = New System.Drawing.Size(116, 17)
        Me.ckLineAmtInclusive.TabIndex = 18
        Me.ckLineAmtInclusive.Text = "GST Include in line"
        Me.ckLineAmtInclusive.UseVisualStyleBackColor = True
        '
        'lbGSTAmt
        '
        Me.lbGSTAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbGSTAmt.AutoSize = True
        Me.lbGSTAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbGSTAmt.Location = New System.Drawing.Point(622, 436)
        Me.lbGSTAmt.Name = "lbGSTAmt"
        Me.lbGSTAmt.Size = New System.Drawing.Size(39, 16)
        Me.lbGSTAmt.TabIndex = 34
        Me.lbGSTAmt.Text = "GST:"
        Me.lbGSTAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGSTAmt
        '
        Me.txtGSTAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGSTAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGSTAmt.Location = New System.Drawing.Point(667, 434)
        Me.txtGSTAmt.Name = "txtGSTAmt"
        Me.txtGSTAmt.ReadOnly = True
        Me.txtGSTAmt.Size = New System.Drawing.Size(116, 22)
        Me.txtGSTAmt.TabIndex = 35
        Me.txtGSTAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ckCostInclusive
        '
        Me.ckCostInclusive.AutoSize = True
        Me.ckCostInclusive.Location = New System.Drawing.Point(231, 41)
        Me.ckCostInclusive.Name = "ckCostInclusive"
        Me.ckCostInclusive.Size = New System.Drawing.Size(144, 17)
        Me.ckCostInclusive.TabIndex = 17
        Me.ckCostInclusive.Text = "GST Include In Unit Cost"
        Me.ckCostInclusive.UseVisualStyleBackColor = True
        '
        'btUnlock
        '
        Me.btUnlock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btUnlock.Location = New System.Drawing.Point(338, 503)
        Me.btUnlock.Name = "btUnlock"
        Me.btUnlock.Size = New System.Drawing.Size(75, 23)
        Me.btUnlock.TabIndex = 43
        Me.btUnlock.Text = "Unlock"
        Me.btUnlock.UseVisualStyleBackColor = True
        '
        'btLock
        '
        Me.btLock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btLock.Location = New System.Drawing.Point(257, 503)
        Me.btLock.Name = "btLock"
        Me.btLock.Size = New System.Drawing.Size(75, 23)
        Me.btLock.TabIndex = 42
        Me.btLock.Text = "Lock"
        Me.btLock.UseVisualStyleBackColor = True
        '
        'txtLockUser
        '
        Me.txtLockUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtLockUser.Location = New System.Drawing.Point(57, 505)
        Me.txtLockUser.Name = "txtLockUser"
        Me.txtLockUser.Properties.ReadOnly = True
        Me.txtLockUser.Size = New System.Drawing.Size(194, 20)
        Me.txtLockUser.TabIndex = 41
        Me.txtLockUser.Visible = False
        '
        'lbLockBy
        '
        Me.lbLockBy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbLockBy.AutoSize = True
        Me.lbLockBy.Location = New System.Drawing.Point(5, 508)
        Me.lbLockBy.Name = "lbLockBy"
        Me.lbLockBy.Size = New System.Drawing.Size(46, 13)
        Me.lbLockBy.TabIndex = 40
        Me.lbLockBy.Text = "Lock By"
        Me.lbLockBy.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbLockBy.Visible = False
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(75, 65)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(134, 20)
        Me.sluBch.TabIndex = 5
        '
        'sluBchView
        '
        Me.sluBchView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluBchView.Name = "sluBchView"
        Me.sluBchView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluBchView.OptionsView.ShowGroupPanel = False
        '
        'lbBch
        '
        Me.lbBch.Location = New System.Drawing.Point(9, 68)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(33, 13)
        Me.lbBch.TabIndex = 4
        Me.lbBch.Text = "Branch"
        '
        'btDelete
        '
        Me.btDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDelete.Location = New System.Drawing.Point(177, 533)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(75, 23)
        Me.btDelete.TabIndex = 46
        Me.btDelete.Text = "Delete"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'CtrlItemScan1
        '
        Me.CtrlItemScan1.Location = New System.Drawing.Point(0, 100)
        Me.CtrlItemScan1.Name = "CtrlItemScan1"
        Me.CtrlItemScan1.Size = New System.Drawing.Size(618, 46)
        Me.CtrlItemScan1.TabIndex = 50
        '
        'dlgGdRcvInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 571)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.sluBch)
        Me.Controls.Add(Me.lbBch)
        Me.Controls.Add(Me.txtLockUser)
        Me.Controls.Add(Me.lbLockBy)
        Me.Controls.Add(Me.btUnlock)
        Me.Controls.Add(Me.btLock)
        Me.Controls.Add(Me.ckCostInclusive)
        Me.Controls.Add(Me.ckLineAmtInclusive)
        Me.Controls.Add(Me.txtVoidRef)
        Me.Controls.Add(Me.lblVoidRef)
        Me.Controls.Add(Me.btVoidNew)
        Me.Controls.Add(Me.btSaveTemp)
        Me.Controls.Add(Me.txtInvNo)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtTtlQty)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.sluSpr)
        Me.Controls.Add(Me.cbReturnType)
        Me.Controls.Add(Me.lblReturnType)
        Me.Controls.Add(Me.btPrint)
        Me.Controls.Add(Me.btVoid)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.btItmDelete)
        Me.Controls.Add(Me.btItmAdd)
        Me.Controls.Add(Me.dpInvDate)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.txtGSTAmt)
        Me.Controls.Add(Me.txtRounding)
        Me.Controls.Add(Me.txtTotalAmt)
        Me.Controls.Add(Me.txtRefid)
        Me.Controls.Add(Me.txtRefNo)
        Me.Controls.Add(Me.lbGSTAmt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbRounding)
        Me.Controls.Add(Me.lbTotalAmt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbVoid)
        Me.Controls.Add(Me.CtrlItemScan1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimizeBox = False
        Me.Name = "dlgGdRcvInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Good Receive Info"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTools.ResumeLayout(False)
        CType(Me.sluSpr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLockUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
