Partial Class dlgSalesCreditNote
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.dpInvDate = New System.Windows.Forms.DateTimePicker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.txtTotalAmt = New System.Windows.Forms.TextBox()
        Me.txtRefNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btDelete = New System.Windows.Forms.Button()
        Me.lbVoid = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRefid = New System.Windows.Forms.TextBox()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.txtRounding = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.sluCst = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluSprView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtTtlQty = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btSaveTemp = New System.Windows.Forms.Button()
        Me.txtVoidRef = New DevExpress.XtraEditors.TextEdit()
        Me.lblVoidRef = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtGSTAmt = New System.Windows.Forms.TextBox()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.lbUnApplyAmt = New DevExpress.XtraEditors.LabelControl()
        Me.txtUnApplyAmt = New DevExpress.XtraEditors.TextEdit()
        Me.PnlRefund = New DevExpress.XtraEditors.PanelControl()
        Me.sluPymMth = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluPymMthView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.txtPymAmt = New DevExpress.XtraEditors.TextEdit()
        Me.txtPymNo = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.PnlKnkOff = New DevExpress.XtraEditors.PanelControl()
        Me.dgKnkOff = New System.Windows.Forms.DataGridView()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.cbKnkOffType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btPurHistory = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluCst.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.txtUnApplyAmt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlRefund, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlRefund.SuspendLayout()
        CType(Me.sluPymMth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluPymMthView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPymAmt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPymNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlKnkOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlKnkOff.SuspendLayout()
        CType(Me.dgKnkOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbKnkOffType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(685, 600)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 29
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
        Me.txtMemo.Location = New System.Drawing.Point(57, 342)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(458, 69)
        Me.txtMemo.TabIndex = 16
        '
        'dpInvDate
        '
        Me.dpInvDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpInvDate.Location = New System.Drawing.Point(716, 77)
        Me.dpInvDate.Name = "dpInvDate"
        Me.dpInvDate.Size = New System.Drawing.Size(116, 20)
        Me.dpInvDate.TabIndex = 7
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(11, 130)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(821, 197)
        Me.dgLV.TabIndex = 14
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmt.Location = New System.Drawing.Point(716, 389)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        Me.txtTotalAmt.Size = New System.Drawing.Size(116, 22)
        Me.txtTotalAmt.TabIndex = 24
        Me.txtTotalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Location = New System.Drawing.Point(716, 103)
        Me.txtRefNo.MaxLength = 20
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(116, 20)
        Me.txtRefNo.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 345)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Memo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(668, 392)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 16)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Total:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(678, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(664, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Ref No."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Customer"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btDelete
        '
        Me.btDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDelete.Location = New System.Drawing.Point(15, 603)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(75, 23)
        Me.btDelete.TabIndex = 26
        Me.btDelete.Text = "Delete"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'lbVoid
        '
        Me.lbVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbVoid.AutoSize = True
        Me.lbVoid.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVoid.ForeColor = System.Drawing.Color.Red
        Me.lbVoid.Location = New System.Drawing.Point(429, 46)
        Me.lbVoid.Name = "lbVoid"
        Me.lbVoid.Size = New System.Drawing.Size(139, 54)
        Me.lbVoid.TabIndex = 3
        Me.lbVoid.Text = "VOID"
        Me.lbVoid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(646, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Invoice No."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRefid
        '
        Me.txtRefid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefid.Location = New System.Drawing.Point(716, 51)
        Me.txtRefid.Name = "txtRefid"
        Me.txtRefid.ReadOnly = True
        Me.txtRefid.Size = New System.Drawing.Size(116, 20)
        Me.txtRefid.TabIndex = 5
        '
        'btPrint
        '
        Me.btPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrint.Location = New System.Drawing.Point(587, 603)
        Me.btPrint.Name = "btPrint"
        Me.btPrint.Size = New System.Drawing.Size(92, 23)
        Me.btPrint.TabIndex = 28
        Me.btPrint.Text = "Print"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'txtRounding
        '
        Me.txtRounding.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRounding.Location = New System.Drawing.Point(716, 365)
        Me.txtRounding.Name = "txtRounding"
        Me.txtRounding.ReadOnly = True
        Me.txtRounding.Size = New System.Drawing.Size(116, 22)
        Me.txtRounding.TabIndex = 22
        Me.txtRounding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(641, 368)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 16)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Rounding:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sluCst
        '
        Me.sluCst.Location = New System.Drawing.Point(78, 49)
        Me.sluCst.Name = "sluCst"
        Me.sluCst.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluCst.Properties.View = Me.sluSprView
        Me.sluCst.Size = New System.Drawing.Size(300, 20)
        Me.sluCst.TabIndex = 2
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
        Me.txtTtlQty.Location = New System.Drawing.Point(567, 341)
        Me.txtTtlQty.Name = "txtTtlQty"
        Me.txtTtlQty.ReadOnly = True
        Me.txtTtlQty.Size = New System.Drawing.Size(54, 22)
        Me.txtTtlQty.TabIndex = 18
        Me.txtTtlQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(529, 344)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 16)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Qty:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btSaveTemp
        '
        Me.btSaveTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSaveTemp.Location = New System.Drawing.Point(468, 603)
        Me.btSaveTemp.Name = "btSaveTemp"
        Me.btSaveTemp.Size = New System.Drawing.Size(92, 23)
        Me.btSaveTemp.TabIndex = 27
        Me.btSaveTemp.Text = "Save Templete"
        Me.btSaveTemp.UseVisualStyleBackColor = True
        '
        'txtVoidRef
        '
        Me.txtVoidRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVoidRef.Location = New System.Drawing.Point(489, 104)
        Me.txtVoidRef.Name = "txtVoidRef"
        Me.txtVoidRef.Properties.ReadOnly = True
        Me.txtVoidRef.Size = New System.Drawing.Size(87, 20)
        Me.txtVoidRef.TabIndex = 13
        Me.txtVoidRef.Visible = False
        '
        'lblVoidRef
        '
        Me.lblVoidRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVoidRef.AutoSize = True
        Me.lblVoidRef.Location = New System.Drawing.Point(417, 107)
        Me.lblVoidRef.Name = "lblVoidRef"
        Me.lblVoidRef.Size = New System.Drawing.Size(68, 13)
        Me.lblVoidRef.TabIndex = 12
        Me.lblVoidRef.Text = "Void Ref No."
        Me.lblVoidRef.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVoidRef.Visible = False
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(671, 343)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 16)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "GST:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGSTAmt
        '
        Me.txtGSTAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGSTAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGSTAmt.Location = New System.Drawing.Point(716, 341)
        Me.txtGSTAmt.Name = "txtGSTAmt"
        Me.txtGSTAmt.ReadOnly = True
        Me.txtGSTAmt.Size = New System.Drawing.Size(116, 22)
        Me.txtGSTAmt.TabIndex = 20
        Me.txtGSTAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.Blue
        Me.PanelControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelControl1.Appearance.BorderColor = System.Drawing.Color.Black
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseBorderColor = True
        Me.PanelControl1.Controls.Add(Me.lbTitle)
        Me.PanelControl1.Location = New System.Drawing.Point(0, 1)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(842, 38)
        Me.PanelControl1.TabIndex = 0
        '
        'lbTitle
        '
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(7, 8)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(574, 23)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.lbUnApplyAmt)
        Me.GroupControl1.Controls.Add(Me.txtUnApplyAmt)
        Me.GroupControl1.Controls.Add(Me.PnlRefund)
        Me.GroupControl1.Controls.Add(Me.PnlKnkOff)
        Me.GroupControl1.Controls.Add(Me.LabelControl5)
        Me.GroupControl1.Controls.Add(Me.cbKnkOffType)
        Me.GroupControl1.Location = New System.Drawing.Point(11, 429)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(821, 165)
        Me.GroupControl1.TabIndex = 25
        Me.GroupControl1.Text = "Knock Off/Refund"
        '
        'lbUnApplyAmt
        '
        Me.lbUnApplyAmt.Location = New System.Drawing.Point(617, 27)
        Me.lbUnApplyAmt.Name = "lbUnApplyAmt"
        Me.lbUnApplyAmt.Size = New System.Drawing.Size(80, 13)
        Me.lbUnApplyAmt.TabIndex = 2
        Me.lbUnApplyAmt.Text = "UnApply Amount"
        '
        'txtUnApplyAmt
        '
        Me.txtUnApplyAmt.Location = New System.Drawing.Point(705, 24)
        Me.txtUnApplyAmt.Name = "txtUnApplyAmt"
        Me.txtUnApplyAmt.Size = New System.Drawing.Size(94, 20)
        Me.txtUnApplyAmt.TabIndex = 3
        '
        'PnlRefund
        '
        Me.PnlRefund.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PnlRefund.Controls.Add(Me.sluPymMth)
        Me.PnlRefund.Controls.Add(Me.LabelControl8)
        Me.PnlRefund.Controls.Add(Me.LabelControl7)
        Me.PnlRefund.Controls.Add(Me.txtPymAmt)
        Me.PnlRefund.Controls.Add(Me.txtPymNo)
        Me.PnlRefund.Controls.Add(Me.LabelControl6)
        Me.PnlRefund.Location = New System.Drawing.Point(437, 50)
        Me.PnlRefund.Name = "PnlRefund"
        Me.PnlRefund.Size = New System.Drawing.Size(268, 110)
        Me.PnlRefund.TabIndex = 5
        '
        'sluPymMth
        '
        Me.sluPymMth.Location = New System.Drawing.Point(103, 12)
        Me.sluPymMth.Name = "sluPymMth"
        Me.sluPymMth.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluPymMth.Properties.View = Me.sluPymMthView
        Me.sluPymMth.Size = New System.Drawing.Size(150, 20)
        Me.sluPymMth.TabIndex = 1
        '
        'sluPymMthView
        '
        Me.sluPymMthView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluPymMthView.Name = "sluPymMthView"
        Me.sluPymMthView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluPymMthView.OptionsView.ShowGroupPanel = False
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(16, 69)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(37, 13)
        Me.LabelControl8.TabIndex = 4
        Me.LabelControl8.Text = "Amount"
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(16, 43)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(58, 13)
        Me.LabelControl7.TabIndex = 2
        Me.LabelControl7.Text = "Payment No"
        '
        'txtPymAmt
        '
        Me.txtPymAmt.Location = New System.Drawing.Point(103, 66)
        Me.txtPymAmt.Name = "txtPymAmt"
        Me.txtPymAmt.Size = New System.Drawing.Size(150, 20)
        Me.txtPymAmt.TabIndex = 5
        '
        'txtPymNo
        '
        Me.txtPymNo.Location = New System.Drawing.Point(103, 40)
        Me.txtPymNo.Name = "txtPymNo"
        Me.txtPymNo.Size = New System.Drawing.Size(150, 20)
        Me.txtPymNo.TabIndex = 3
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(16, 15)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(81, 13)
        Me.LabelControl6.TabIndex = 0
        Me.LabelControl6.Text = "Payment Method"
        '
        'PnlKnkOff
        '
        Me.PnlKnkOff.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PnlKnkOff.Controls.Add(Me.dgKnkOff)
        Me.PnlKnkOff.Location = New System.Drawing.Point(16, 50)
        Me.PnlKnkOff.Name = "PnlKnkOff"
        Me.PnlKnkOff.Size = New System.Drawing.Size(788, 110)
        Me.PnlKnkOff.TabIndex = 4
        '
        'dgKnkOff
        '
        Me.dgKnkOff.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgKnkOff.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgKnkOff.Location = New System.Drawing.Point(5, 5)
        Me.dgKnkOff.Name = "dgKnkOff"
        Me.dgKnkOff.Size = New System.Drawing.Size(778, 100)
        Me.dgKnkOff.TabIndex = 0
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(16, 27)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(24, 13)
        Me.LabelControl5.TabIndex = 0
        Me.LabelControl5.Text = "Type"
        '
        'cbKnkOffType
        '
        Me.cbKnkOffType.EditValue = "Knock Off Invoice"
        Me.cbKnkOffType.Location = New System.Drawing.Point(67, 24)
        Me.cbKnkOffType.Name = "cbKnkOffType"
        Me.cbKnkOffType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbKnkOffType.Properties.Items.AddRange(New Object() {"Knock Off Invoice", "Refund"})
        Me.cbKnkOffType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbKnkOffType.Size = New System.Drawing.Size(162, 20)
        Me.cbKnkOffType.TabIndex = 1
        '
        'btPurHistory
        '
        Me.btPurHistory.Location = New System.Drawing.Point(15, 96)
        Me.btPurHistory.Name = "btPurHistory"
        Me.btPurHistory.Size = New System.Drawing.Size(99, 23)
        Me.btPurHistory.TabIndex = 10
        Me.btPurHistory.Text = "Purchase History"
        Me.btPurHistory.UseVisualStyleBackColor = True
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(129, 96)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(70, 23)
        Me.btDel.TabIndex = 11
        Me.btDel.Text = "Item Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'dlgSalesCreditNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(843, 641)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.btPurHistory)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.txtVoidRef)
        Me.Controls.Add(Me.lblVoidRef)
        Me.Controls.Add(Me.btSaveTemp)
        Me.Controls.Add(Me.txtTtlQty)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.sluCst)
        Me.Controls.Add(Me.btPrint)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.dpInvDate)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.txtGSTAmt)
        Me.Controls.Add(Me.txtRounding)
        Me.Controls.Add(Me.txtTotalAmt)
        Me.Controls.Add(Me.txtRefid)
        Me.Controls.Add(Me.txtRefNo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbVoid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSalesCreditNote"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Good Receive Info"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluCst.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.txtUnApplyAmt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlRefund, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlRefund.ResumeLayout(False)
        Me.PnlRefund.PerformLayout()
        CType(Me.sluPymMth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluPymMthView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPymAmt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPymNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlKnkOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlKnkOff.ResumeLayout(False)
        CType(Me.dgKnkOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbKnkOffType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
