Partial Class dlgMnItmInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbName = New System.Windows.Forms.Label()
        Me.dgLVItmPrice = New System.Windows.Forms.DataGridView()
        Me.dgLVItmProp = New System.Windows.Forms.DataGridView()
        Me.btAddItmPrice = New System.Windows.Forms.Button()
        Me.btAddItmProp = New System.Windows.Forms.Button()
        Me.txtPLU = New System.Windows.Forms.TextBox()
        Me.lbPLU = New System.Windows.Forms.Label()
        Me.dgLVMnCat = New System.Windows.Forms.DataGridView()
        Me.gpPrice = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbPriceType = New System.Windows.Forms.ComboBox()
        Me.lbPriceUseUnit = New System.Windows.Forms.Label()
        Me.lbPriceUseBase = New System.Windows.Forms.Label()
        Me.lbPriceUseRate = New System.Windows.Forms.Label()
        Me.txtPriceUseUnit = New System.Windows.Forms.TextBox()
        Me.txtPriceUseBase = New System.Windows.Forms.TextBox()
        Me.txtPriceUseRate = New System.Windows.Forms.TextBox()
        Me.gpProperty = New System.Windows.Forms.GroupBox()
        Me.btCopyItmProp = New System.Windows.Forms.Button()
        Me.gpCat = New System.Windows.Forms.GroupBox()
        Me.btAddMnCat = New System.Windows.Forms.Button()
        Me.ckActive = New System.Windows.Forms.CheckBox()
        Me.btStock = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRcpName = New System.Windows.Forms.TextBox()
        Me.lbCommission = New System.Windows.Forms.Label()
        Me.txtCommission = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtKtnName = New System.Windows.Forms.TextBox()
        Me.ckSplitKtnPnt = New System.Windows.Forms.CheckBox()
        Me.btColor = New System.Windows.Forms.Button()
        Me.txtStyle = New System.Windows.Forms.TextBox()
        Me.lbStyle = New System.Windows.Forms.Label()
        Me.cbTypeCommissionPercent = New System.Windows.Forms.ComboBox()
        Me.cbTypePointPricePercent = New System.Windows.Forms.ComboBox()
        Me.lbLoyaltyPoint = New System.Windows.Forms.Label()
        Me.txtPointPrice = New System.Windows.Forms.TextBox()
        Me.ckGovTax = New System.Windows.Forms.CheckBox()
        Me.ckSvcChg = New System.Windows.Forms.CheckBox()
        Me.ckHide = New System.Windows.Forms.CheckBox()
        Me.txtDuration = New System.Windows.Forms.TextBox()
        Me.lbDuration = New System.Windows.Forms.Label()
        Me.btSaveAndNew = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstGrpEdit = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btImage = New System.Windows.Forms.Button()
        Me.btWebInfo = New System.Windows.Forms.Button()
        Me.lbSstCode = New System.Windows.Forms.Label()
        Me.cbSSTCode = New DevExpress.XtraEditors.LookUpEdit()
        Me.lbPriceGrp = New System.Windows.Forms.Label()
        Me.cbPriceGrp = New DevExpress.XtraEditors.LookUpEdit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLVItmPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVItmProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVMnCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPrice.SuspendLayout()
        Me.gpProperty.SuspendLayout()
        Me.gpCat.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.lstGrpEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSSTCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPriceGrp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(538, 662)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 2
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
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.Location = New System.Drawing.Point(109, 14)
        Me.txtName.MaxLength = 400
        Me.txtName.Multiline = True
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(217, 41)
        Me.txtName.TabIndex = 1
        '
        'lbName
        '
        Me.lbName.Location = New System.Drawing.Point(16, 12)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(67, 23)
        Me.lbName.TabIndex = 0
        Me.lbName.Text = "Order Name"
        Me.lbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgLVItmPrice
        '
        Me.dgLVItmPrice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVItmPrice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLVItmPrice.Location = New System.Drawing.Point(9, 47)
        Me.dgLVItmPrice.Name = "dgLVItmPrice"
        Me.dgLVItmPrice.Size = New System.Drawing.Size(639, 110)
        Me.dgLVItmPrice.TabIndex = 9
        '
        'dgLVItmProp
        '
        Me.dgLVItmProp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVItmProp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLVItmProp.Location = New System.Drawing.Point(9, 48)
        Me.dgLVItmProp.Name = "dgLVItmProp"
        Me.dgLVItmProp.Size = New System.Drawing.Size(298, 241)
        Me.dgLVItmProp.TabIndex = 2
        '
        'btAddItmPrice
        '
        Me.btAddItmPrice.Location = New System.Drawing.Point(570, 18)
        Me.btAddItmPrice.Name = "btAddItmPrice"
        Me.btAddItmPrice.Size = New System.Drawing.Size(75, 23)
        Me.btAddItmPrice.TabIndex = 8
        Me.btAddItmPrice.Text = "Edit"
        Me.btAddItmPrice.UseVisualStyleBackColor = True
        '
        'btAddItmProp
        '
        Me.btAddItmProp.Location = New System.Drawing.Point(232, 19)
        Me.btAddItmProp.Name = "btAddItmProp"
        Me.btAddItmProp.Size = New System.Drawing.Size(75, 23)
        Me.btAddItmProp.TabIndex = 1
        Me.btAddItmProp.Text = "Edit"
        Me.btAddItmProp.UseVisualStyleBackColor = True
        '
        'txtPLU
        '
        Me.txtPLU.Location = New System.Drawing.Point(109, 161)
        Me.txtPLU.MaxLength = 19
        Me.txtPLU.Name = "txtPLU"
        Me.txtPLU.Size = New System.Drawing.Size(217, 20)
        Me.txtPLU.TabIndex = 7
        '
        'lbPLU
        '
        Me.lbPLU.Location = New System.Drawing.Point(16, 159)
        Me.lbPLU.Name = "lbPLU"
        Me.lbPLU.Size = New System.Drawing.Size(67, 23)
        Me.lbPLU.TabIndex = 6
        Me.lbPLU.Text = "PLU"
        Me.lbPLU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgLVMnCat
        '
        Me.dgLVMnCat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVMnCat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLVMnCat.Location = New System.Drawing.Point(8, 19)
        Me.dgLVMnCat.Name = "dgLVMnCat"
        Me.dgLVMnCat.Size = New System.Drawing.Size(228, 70)
        Me.dgLVMnCat.TabIndex = 0
        '
        'gpPrice
        '
        Me.gpPrice.Controls.Add(Me.Label4)
        Me.gpPrice.Controls.Add(Me.cbPriceType)
        Me.gpPrice.Controls.Add(Me.lbPriceUseUnit)
        Me.gpPrice.Controls.Add(Me.lbPriceUseBase)
        Me.gpPrice.Controls.Add(Me.lbPriceUseRate)
        Me.gpPrice.Controls.Add(Me.txtPriceUseUnit)
        Me.gpPrice.Controls.Add(Me.txtPriceUseBase)
        Me.gpPrice.Controls.Add(Me.txtPriceUseRate)
        Me.gpPrice.Controls.Add(Me.dgLVItmPrice)
        Me.gpPrice.Controls.Add(Me.btAddItmPrice)
        Me.gpPrice.Location = New System.Drawing.Point(12, 407)
        Me.gpPrice.Name = "gpPrice"
        Me.gpPrice.Size = New System.Drawing.Size(654, 165)
        Me.gpPrice.TabIndex = 31
        Me.gpPrice.TabStop = False
        Me.gpPrice.Text = "Prices"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Type:"
        '
        'cbPriceType
        '
        Me.cbPriceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPriceType.FormattingEnabled = True
        Me.cbPriceType.Location = New System.Drawing.Point(46, 20)
        Me.cbPriceType.Name = "cbPriceType"
        Me.cbPriceType.Size = New System.Drawing.Size(107, 21)
        Me.cbPriceType.TabIndex = 1
        '
        'lbPriceUseUnit
        '
        Me.lbPriceUseUnit.AutoSize = True
        Me.lbPriceUseUnit.Location = New System.Drawing.Point(382, 23)
        Me.lbPriceUseUnit.Name = "lbPriceUseUnit"
        Me.lbPriceUseUnit.Size = New System.Drawing.Size(29, 13)
        Me.lbPriceUseUnit.TabIndex = 6
        Me.lbPriceUseUnit.Text = "Unit:"
        '
        'lbPriceUseBase
        '
        Me.lbPriceUseBase.AutoSize = True
        Me.lbPriceUseBase.Location = New System.Drawing.Point(274, 23)
        Me.lbPriceUseBase.Name = "lbPriceUseBase"
        Me.lbPriceUseBase.Size = New System.Drawing.Size(34, 13)
        Me.lbPriceUseBase.TabIndex = 4
        Me.lbPriceUseBase.Text = "Base:"
        '
        'lbPriceUseRate
        '
        Me.lbPriceUseRate.AutoSize = True
        Me.lbPriceUseRate.Location = New System.Drawing.Point(159, 23)
        Me.lbPriceUseRate.Name = "lbPriceUseRate"
        Me.lbPriceUseRate.Size = New System.Drawing.Size(33, 13)
        Me.lbPriceUseRate.TabIndex = 2
        Me.lbPriceUseRate.Text = "Rate:"
        '
        'txtPriceUseUnit
        '
        Me.txtPriceUseUnit.Location = New System.Drawing.Point(418, 20)
        Me.txtPriceUseUnit.Name = "txtPriceUseUnit"
        Me.txtPriceUseUnit.Size = New System.Drawing.Size(59, 20)
        Me.txtPriceUseUnit.TabIndex = 7
        '
        'txtPriceUseBase
        '
        Me.txtPriceUseBase.Location = New System.Drawing.Point(314, 20)
        Me.txtPriceUseBase.Name = "txtPriceUseBase"
        Me.txtPriceUseBase.Size = New System.Drawing.Size(59, 20)
        Me.txtPriceUseBase.TabIndex = 5
        '
        'txtPriceUseRate
        '
        Me.txtPriceUseRate.Location = New System.Drawing.Point(198, 20)
        Me.txtPriceUseRate.Name = "txtPriceUseRate"
        Me.txtPriceUseRate.Size = New System.Drawing.Size(59, 20)
        Me.txtPriceUseRate.TabIndex = 3
        '
        'gpProperty
        '
        Me.gpProperty.Controls.Add(Me.dgLVItmProp)
        Me.gpProperty.Controls.Add(Me.btCopyItmProp)
        Me.gpProperty.Controls.Add(Me.btAddItmProp)
        Me.gpProperty.Location = New System.Drawing.Point(350, 14)
        Me.gpProperty.Name = "gpProperty"
        Me.gpProperty.Size = New System.Drawing.Size(316, 295)
        Me.gpProperty.TabIndex = 29
        Me.gpProperty.TabStop = False
        Me.gpProperty.Text = "Properties"
        '
        'btCopyItmProp
        '
        Me.btCopyItmProp.Location = New System.Drawing.Point(9, 19)
        Me.btCopyItmProp.Name = "btCopyItmProp"
        Me.btCopyItmProp.Size = New System.Drawing.Size(75, 23)
        Me.btCopyItmProp.TabIndex = 0
        Me.btCopyItmProp.Text = "Copy"
        Me.btCopyItmProp.UseVisualStyleBackColor = True
        '
        'gpCat
        '
        Me.gpCat.Controls.Add(Me.dgLVMnCat)
        Me.gpCat.Controls.Add(Me.btAddMnCat)
        Me.gpCat.Location = New System.Drawing.Point(346, 315)
        Me.gpCat.Name = "gpCat"
        Me.gpCat.Size = New System.Drawing.Size(320, 95)
        Me.gpCat.TabIndex = 30
        Me.gpCat.TabStop = False
        Me.gpCat.Text = "Category"
        '
        'btAddMnCat
        '
        Me.btAddMnCat.Location = New System.Drawing.Point(239, 19)
        Me.btAddMnCat.Name = "btAddMnCat"
        Me.btAddMnCat.Size = New System.Drawing.Size(75, 23)
        Me.btAddMnCat.TabIndex = 1
        Me.btAddMnCat.Text = "Edit"
        Me.btAddMnCat.UseVisualStyleBackColor = True
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(109, 294)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(56, 17)
        Me.ckActive.TabIndex = 22
        Me.ckActive.Text = "Active"
        Me.ckActive.UseVisualStyleBackColor = True
        '
        'btStock
        '
        Me.btStock.Location = New System.Drawing.Point(169, 344)
        Me.btStock.Name = "btStock"
        Me.btStock.Size = New System.Drawing.Size(75, 23)
        Me.btStock.TabIndex = 25
        Me.btStock.Text = "Stock"
        Me.btStock.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Receipt Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRcpName
        '
        Me.txtRcpName.AcceptsReturn = True
        Me.txtRcpName.Location = New System.Drawing.Point(109, 111)
        Me.txtRcpName.MaxLength = 400
        Me.txtRcpName.Multiline = True
        Me.txtRcpName.Name = "txtRcpName"
        Me.txtRcpName.Size = New System.Drawing.Size(217, 44)
        Me.txtRcpName.TabIndex = 5
        '
        'lbCommission
        '
        Me.lbCommission.Location = New System.Drawing.Point(16, 191)
        Me.lbCommission.Name = "lbCommission"
        Me.lbCommission.Size = New System.Drawing.Size(87, 13)
        Me.lbCommission.TabIndex = 8
        Me.lbCommission.Text = "Commission"
        '
        'txtCommission
        '
        Me.txtCommission.Location = New System.Drawing.Point(109, 187)
        Me.txtCommission.MaxLength = 10
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.Size = New System.Drawing.Size(56, 20)
        Me.txtCommission.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Dept. Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtKtnName
        '
        Me.txtKtnName.AcceptsReturn = True
        Me.txtKtnName.Location = New System.Drawing.Point(109, 61)
        Me.txtKtnName.MaxLength = 4000
        Me.txtKtnName.Multiline = True
        Me.txtKtnName.Name = "txtKtnName"
        Me.txtKtnName.Size = New System.Drawing.Size(217, 44)
        Me.txtKtnName.TabIndex = 3
        '
        'ckSplitKtnPnt
        '
        Me.ckSplitKtnPnt.AutoSize = True
        Me.ckSplitKtnPnt.Location = New System.Drawing.Point(203, 317)
        Me.ckSplitKtnPnt.Name = "ckSplitKtnPnt"
        Me.ckSplitKtnPnt.Size = New System.Drawing.Size(107, 17)
        Me.ckSplitKtnPnt.TabIndex = 24
        Me.ckSplitKtnPnt.Text = "Split Item Printing"
        Me.ckSplitKtnPnt.UseVisualStyleBackColor = True
        '
        'btColor
        '
        Me.btColor.Location = New System.Drawing.Point(251, 344)
        Me.btColor.Name = "btColor"
        Me.btColor.Size = New System.Drawing.Size(75, 23)
        Me.btColor.TabIndex = 26
        Me.btColor.Text = "Color"
        Me.btColor.UseVisualStyleBackColor = True
        '
        'txtStyle
        '
        Me.txtStyle.Location = New System.Drawing.Point(288, 186)
        Me.txtStyle.MaxLength = 10
        Me.txtStyle.Name = "txtStyle"
        Me.txtStyle.Size = New System.Drawing.Size(37, 20)
        Me.txtStyle.TabIndex = 12
        '
        'lbStyle
        '
        Me.lbStyle.Location = New System.Drawing.Point(242, 189)
        Me.lbStyle.Name = "lbStyle"
        Me.lbStyle.Size = New System.Drawing.Size(40, 13)
        Me.lbStyle.TabIndex = 11
        Me.lbStyle.Text = "Style"
        '
        'cbTypeCommissionPercent
        '
        Me.cbTypeCommissionPercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypeCommissionPercent.FormattingEnabled = True
        Me.cbTypeCommissionPercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypeCommissionPercent.Location = New System.Drawing.Point(169, 187)
        Me.cbTypeCommissionPercent.Name = "cbTypeCommissionPercent"
        Me.cbTypeCommissionPercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypeCommissionPercent.TabIndex = 10
        '
        'cbTypePointPricePercent
        '
        Me.cbTypePointPricePercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypePointPricePercent.FormattingEnabled = True
        Me.cbTypePointPricePercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypePointPricePercent.Location = New System.Drawing.Point(169, 215)
        Me.cbTypePointPricePercent.Name = "cbTypePointPricePercent"
        Me.cbTypePointPricePercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypePointPricePercent.TabIndex = 15
        '
        'lbLoyaltyPoint
        '
        Me.lbLoyaltyPoint.Location = New System.Drawing.Point(16, 218)
        Me.lbLoyaltyPoint.Name = "lbLoyaltyPoint"
        Me.lbLoyaltyPoint.Size = New System.Drawing.Size(87, 13)
        Me.lbLoyaltyPoint.TabIndex = 13
        Me.lbLoyaltyPoint.Text = "Loyalty point"
        '
        'txtPointPrice
        '
        Me.txtPointPrice.Location = New System.Drawing.Point(109, 215)
        Me.txtPointPrice.MaxLength = 10
        Me.txtPointPrice.Name = "txtPointPrice"
        Me.txtPointPrice.Size = New System.Drawing.Size(56, 20)
        Me.txtPointPrice.TabIndex = 14
        '
        'ckGovTax
        '
        Me.ckGovTax.AutoSize = True
        Me.ckGovTax.Location = New System.Drawing.Point(251, 219)
        Me.ckGovTax.Name = "ckGovTax"
        Me.ckGovTax.Size = New System.Drawing.Size(67, 17)
        Me.ckGovTax.TabIndex = 16
        Me.ckGovTax.Text = "Gov Tax"
        Me.ckGovTax.UseVisualStyleBackColor = True
        '
        'ckSvcChg
        '
        Me.ckSvcChg.AutoSize = True
        Me.ckSvcChg.Location = New System.Drawing.Point(248, 270)
        Me.ckSvcChg.Name = "ckSvcChg"
        Me.ckSvcChg.Size = New System.Drawing.Size(82, 17)
        Me.ckSvcChg.TabIndex = 21
        Me.ckSvcChg.Text = "Svc Charge"
        Me.ckSvcChg.UseVisualStyleBackColor = True
        '
        'ckHide
        '
        Me.ckHide.AutoSize = True
        Me.ckHide.Location = New System.Drawing.Point(172, 294)
        Me.ckHide.Name = "ckHide"
        Me.ckHide.Size = New System.Drawing.Size(48, 17)
        Me.ckHide.TabIndex = 23
        Me.ckHide.Text = "Hide"
        Me.ckHide.UseVisualStyleBackColor = True
        '
        'txtDuration
        '
        Me.txtDuration.Location = New System.Drawing.Point(109, 242)
        Me.txtDuration.MaxLength = 10
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(56, 20)
        Me.txtDuration.TabIndex = 18
        '
        'lbDuration
        '
        Me.lbDuration.Location = New System.Drawing.Point(16, 242)
        Me.lbDuration.Name = "lbDuration"
        Me.lbDuration.Size = New System.Drawing.Size(67, 16)
        Me.lbDuration.TabIndex = 17
        Me.lbDuration.Text = "Duration"
        '
        'btSaveAndNew
        '
        Me.btSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSaveAndNew.Location = New System.Drawing.Point(422, 665)
        Me.btSaveAndNew.Name = "btSaveAndNew"
        Me.btSaveAndNew.Size = New System.Drawing.Size(100, 23)
        Me.btSaveAndNew.TabIndex = 1
        Me.btSaveAndNew.Text = "Save And New"
        Me.btSaveAndNew.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstGrpEdit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btImage)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btWebInfo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSstCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbSSTCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbPriceGrp)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbTypePointPricePercent)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbPLU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbDuration)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbLoyaltyPoint)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtDuration)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPointPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtRcpName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbTypeCommissionPercent)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtKtnName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbStyle)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPLU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gpPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbCommission)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gpProperty)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtStyle)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gpCat)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCommission)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckActive)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckHide)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btStock)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckGovTax)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckSplitKtnPnt)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckSvcChg)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbPriceGrp)
        Me.SplitContainer1.Size = New System.Drawing.Size(670, 644)
        Me.SplitContainer1.SplitterDistance = 58
        Me.SplitContainer1.TabIndex = 0
        '
        'lstGrpEdit
        '
        Me.lstGrpEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstGrpEdit.HorizontalScrollbar = True
        Me.lstGrpEdit.Location = New System.Drawing.Point(100, 1)
        Me.lstGrpEdit.MultiColumn = True
        Me.lstGrpEdit.Name = "lstGrpEdit"
        Me.lstGrpEdit.Size = New System.Drawing.Size(570, 56)
        Me.lstGrpEdit.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select Group Edit"
        '
        'btImage
        '
        Me.btImage.Location = New System.Drawing.Point(9, 344)
        Me.btImage.Name = "btImage"
        Me.btImage.Size = New System.Drawing.Size(74, 23)
        Me.btImage.TabIndex = 33
        Me.btImage.Text = "Images"
        Me.btImage.UseVisualStyleBackColor = True
        '
        'btWebInfo
        '
        Me.btWebInfo.Location = New System.Drawing.Point(89, 344)
        Me.btWebInfo.Name = "btWebInfo"
        Me.btWebInfo.Size = New System.Drawing.Size(74, 23)
        Me.btWebInfo.TabIndex = 32
        Me.btWebInfo.Text = "eOrder Item"
        Me.btWebInfo.UseVisualStyleBackColor = True
        '
        'lbSstCode
        '
        Me.lbSstCode.Location = New System.Drawing.Point(16, 271)
        Me.lbSstCode.Name = "lbSstCode"
        Me.lbSstCode.Size = New System.Drawing.Size(67, 16)
        Me.lbSstCode.TabIndex = 19
        Me.lbSstCode.Text = "SST Code"
        '
        'cbSSTCode
        '
        Me.cbSSTCode.Location = New System.Drawing.Point(109, 268)
        Me.cbSSTCode.Name = "cbSSTCode"
        Me.cbSSTCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSSTCode.Size = New System.Drawing.Size(111, 20)
        Me.cbSSTCode.TabIndex = 20
        '
        'lbPriceGrp
        '
        Me.lbPriceGrp.Location = New System.Drawing.Point(16, 388)
        Me.lbPriceGrp.Name = "lbPriceGrp"
        Me.lbPriceGrp.Size = New System.Drawing.Size(87, 13)
        Me.lbPriceGrp.TabIndex = 27
        Me.lbPriceGrp.Text = "Price Group"
        '
        'cbPriceGrp
        '
        Me.cbPriceGrp.Location = New System.Drawing.Point(109, 384)
        Me.cbPriceGrp.Name = "cbPriceGrp"
        Me.cbPriceGrp.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbPriceGrp.Properties.Appearance.Options.UseBackColor = True
        Me.cbPriceGrp.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbPriceGrp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPriceGrp.Properties.NullText = ""
        Me.cbPriceGrp.Properties.PopupSizeable = False
        Me.cbPriceGrp.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.cbPriceGrp.Size = New System.Drawing.Size(135, 22)
        Me.cbPriceGrp.TabIndex = 28
        '
        'dlgMnItmInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(696, 703)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btSaveAndNew)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMnItmInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Item Information"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLVItmPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVItmProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVMnCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPrice.ResumeLayout(False)
        Me.gpPrice.PerformLayout()
        Me.gpProperty.ResumeLayout(False)
        Me.gpCat.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.lstGrpEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSSTCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPriceGrp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
