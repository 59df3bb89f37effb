Partial Class dlgStoItmInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lbName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbCat = New System.Windows.Forms.Label()
        Me.lbQtyInStore = New System.Windows.Forms.Label()
        Me.txtQtyInStore = New System.Windows.Forms.TextBox()
        Me.cbUnit = New System.Windows.Forms.ComboBox()
        Me.txtReOrder = New System.Windows.Forms.TextBox()
        Me.lbReOrder = New System.Windows.Forms.Label()
        Me.lbOrderQty = New System.Windows.Forms.Label()
        Me.txtOrderQty = New System.Windows.Forms.TextBox()
        Me.txtCostPrice = New System.Windows.Forms.TextBox()
        Me.lbCostPrice = New System.Windows.Forms.Label()
        Me.txtSellPrice = New System.Windows.Forms.TextBox()
        Me.lbSellPrice = New System.Windows.Forms.Label()
        Me.txtPLU = New System.Windows.Forms.TextBox()
        Me.lbPLU = New System.Windows.Forms.Label()
        Me.ckCanSell = New System.Windows.Forms.CheckBox()
        Me.ckCanPrint = New System.Windows.Forms.CheckBox()
        Me.txtMvAvg = New System.Windows.Forms.TextBox()
        Me.lbMvAvg = New System.Windows.Forms.Label()
        Me.lbUnit = New System.Windows.Forms.Label()
        Me.ckActive = New System.Windows.Forms.CheckBox()
        Me.btMvAvg = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRcpName = New System.Windows.Forms.TextBox()
        Me.lbCommission = New System.Windows.Forms.Label()
        Me.txtCommission = New System.Windows.Forms.TextBox()
        Me.lbKtnName = New System.Windows.Forms.Label()
        Me.txtKtnName = New System.Windows.Forms.TextBox()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBarcode1 = New System.Windows.Forms.TextBox()
        Me.lbBarcode1 = New System.Windows.Forms.Label()
        Me.cbTypeCommissionPercent = New System.Windows.Forms.ComboBox()
        Me.cbTypePointPricePercent = New System.Windows.Forms.ComboBox()
        Me.lbPoint = New System.Windows.Forms.Label()
        Me.txtPointPrice = New System.Windows.Forms.TextBox()
        Me.ckSvcChg = New System.Windows.Forms.CheckBox()
        Me.ckGovTax = New System.Windows.Forms.CheckBox()
        Me.ckHide = New System.Windows.Forms.CheckBox()
        Me.lbSpr = New System.Windows.Forms.Label()
        Me.cbSpr = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbGroup = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cbType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbDept = New System.Windows.Forms.ComboBox()
        Me.cbCat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtMinSellPrice = New System.Windows.Forms.TextBox()
        Me.lbMinSellPrice = New System.Windows.Forms.Label()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbStoItmType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtStoItmType = New System.Windows.Forms.TextBox()
        Me.txtMemo1 = New System.Windows.Forms.TextBox()
        Me.lbMemo1 = New System.Windows.Forms.Label()
        Me.cbTypePmtCommPercent = New System.Windows.Forms.ComboBox()
        Me.lbPmtComm = New System.Windows.Forms.Label()
        Me.txtPmtComm = New System.Windows.Forms.TextBox()
        Me.btSaveAndNew = New System.Windows.Forms.Button()
        Me.lbGSTSalesCode = New System.Windows.Forms.Label()
        Me.lbGSTPchCode = New System.Windows.Forms.Label()
        Me.sluGSTSalesCode = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluGSTSpyCodeView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.sluGSTPchCode = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluGSTPchCodeView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbSellPrice1 = New System.Windows.Forms.Label()
        Me.txtSellPrice1 = New System.Windows.Forms.TextBox()
        Me.lbSellPrice2 = New System.Windows.Forms.Label()
        Me.txtSellPrice2 = New System.Windows.Forms.TextBox()
        Me.lbSellPrice3 = New System.Windows.Forms.Label()
        Me.txtSellPrice3 = New System.Windows.Forms.TextBox()
        Me.lbSellPrice4 = New System.Windows.Forms.Label()
        Me.txtSellPrice4 = New System.Windows.Forms.TextBox()
        Me.btUOM = New System.Windows.Forms.Button()
        Me.btBOM = New System.Windows.Forms.Button()
        Me.btColor = New System.Windows.Forms.Button()
        Me.lstGrpEdit = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btImage = New System.Windows.Forms.Button()
        Me.lbSstCode = New System.Windows.Forms.Label()
        Me.cbSSTCode = New DevExpress.XtraEditors.LookUpEdit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.cbSpr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbStoItmType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluGSTSalesCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluGSTSpyCodeView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluGSTPchCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluGSTPchCodeView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstGrpEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.cbSSTCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(482, 612)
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
        'lbName
        '
        Me.lbName.Location = New System.Drawing.Point(28, 45)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(90, 13)
        Me.lbName.TabIndex = 3
        Me.lbName.Text = "Product Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(125, 41)
        Me.txtName.MaxLength = 250
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(174, 20)
        Me.txtName.TabIndex = 4
        '
        'lbCat
        '
        Me.lbCat.Location = New System.Drawing.Point(28, 151)
        Me.lbCat.Name = "lbCat"
        Me.lbCat.Size = New System.Drawing.Size(90, 13)
        Me.lbCat.TabIndex = 11
        Me.lbCat.Text = "Category"
        '
        'lbQtyInStore
        '
        Me.lbQtyInStore.Location = New System.Drawing.Point(28, 368)
        Me.lbQtyInStore.Name = "lbQtyInStore"
        Me.lbQtyInStore.Size = New System.Drawing.Size(90, 13)
        Me.lbQtyInStore.TabIndex = 27
        Me.lbQtyInStore.Text = "Qty In Store"
        '
        'txtQtyInStore
        '
        Me.txtQtyInStore.Location = New System.Drawing.Point(125, 364)
        Me.txtQtyInStore.Name = "txtQtyInStore"
        Me.txtQtyInStore.Size = New System.Drawing.Size(174, 20)
        Me.txtQtyInStore.TabIndex = 28
        '
        'cbUnit
        '
        Me.cbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUnit.FormattingEnabled = True
        Me.cbUnit.Location = New System.Drawing.Point(125, 253)
        Me.cbUnit.Name = "cbUnit"
        Me.cbUnit.Size = New System.Drawing.Size(174, 21)
        Me.cbUnit.TabIndex = 20
        '
        'txtReOrder
        '
        Me.txtReOrder.Location = New System.Drawing.Point(125, 390)
        Me.txtReOrder.Name = "txtReOrder"
        Me.txtReOrder.Size = New System.Drawing.Size(174, 20)
        Me.txtReOrder.TabIndex = 30
        '
        'lbReOrder
        '
        Me.lbReOrder.Location = New System.Drawing.Point(28, 394)
        Me.lbReOrder.Name = "lbReOrder"
        Me.lbReOrder.Size = New System.Drawing.Size(90, 13)
        Me.lbReOrder.TabIndex = 29
        Me.lbReOrder.Text = "Min Reorder Qty"
        '
        'lbOrderQty
        '
        Me.lbOrderQty.Location = New System.Drawing.Point(28, 419)
        Me.lbOrderQty.Name = "lbOrderQty"
        Me.lbOrderQty.Size = New System.Drawing.Size(90, 13)
        Me.lbOrderQty.TabIndex = 31
        Me.lbOrderQty.Text = "Maintain Qty"
        '
        'txtOrderQty
        '
        Me.txtOrderQty.Location = New System.Drawing.Point(125, 415)
        Me.txtOrderQty.Name = "txtOrderQty"
        Me.txtOrderQty.Size = New System.Drawing.Size(174, 20)
        Me.txtOrderQty.TabIndex = 32
        '
        'txtCostPrice
        '
        Me.txtCostPrice.Location = New System.Drawing.Point(440, 13)
        Me.txtCostPrice.Name = "txtCostPrice"
        Me.txtCostPrice.Size = New System.Drawing.Size(153, 20)
        Me.txtCostPrice.TabIndex = 37
        '
        'lbCostPrice
        '
        Me.lbCostPrice.Location = New System.Drawing.Point(324, 16)
        Me.lbCostPrice.Name = "lbCostPrice"
        Me.lbCostPrice.Size = New System.Drawing.Size(110, 12)
        Me.lbCostPrice.TabIndex = 36
        Me.lbCostPrice.Text = "Cost Price"
        '
        'txtSellPrice
        '
        Me.txtSellPrice.Location = New System.Drawing.Point(440, 37)
        Me.txtSellPrice.Name = "txtSellPrice"
        Me.txtSellPrice.Size = New System.Drawing.Size(153, 20)
        Me.txtSellPrice.TabIndex = 39
        '
        'lbSellPrice
        '
        Me.lbSellPrice.Location = New System.Drawing.Point(323, 40)
        Me.lbSellPrice.Name = "lbSellPrice"
        Me.lbSellPrice.Size = New System.Drawing.Size(111, 17)
        Me.lbSellPrice.TabIndex = 38
        Me.lbSellPrice.Text = "Selling Price"
        '
        'txtPLU
        '
        Me.txtPLU.Location = New System.Drawing.Point(125, 227)
        Me.txtPLU.MaxLength = 80
        Me.txtPLU.Name = "txtPLU"
        Me.txtPLU.Size = New System.Drawing.Size(174, 20)
        Me.txtPLU.TabIndex = 18
        '
        'lbPLU
        '
        Me.lbPLU.Location = New System.Drawing.Point(28, 231)
        Me.lbPLU.Name = "lbPLU"
        Me.lbPLU.Size = New System.Drawing.Size(90, 13)
        Me.lbPLU.TabIndex = 17
        Me.lbPLU.Text = "PLU"
        '
        'ckCanSell
        '
        Me.ckCanSell.AutoSize = True
        Me.ckCanSell.Location = New System.Drawing.Point(460, 344)
        Me.ckCanSell.Name = "ckCanSell"
        Me.ckCanSell.Size = New System.Drawing.Size(65, 17)
        Me.ckCanSell.TabIndex = 66
        Me.ckCanSell.Text = "Can Sell"
        Me.ckCanSell.UseVisualStyleBackColor = True
        '
        'ckCanPrint
        '
        Me.ckCanPrint.AutoSize = True
        Me.ckCanPrint.Location = New System.Drawing.Point(537, 344)
        Me.ckCanPrint.Name = "ckCanPrint"
        Me.ckCanPrint.Size = New System.Drawing.Size(69, 17)
        Me.ckCanPrint.TabIndex = 67
        Me.ckCanPrint.Text = "Can Print"
        Me.ckCanPrint.UseVisualStyleBackColor = True
        '
        'txtMvAvg
        '
        Me.txtMvAvg.Location = New System.Drawing.Point(419, 316)
        Me.txtMvAvg.Name = "txtMvAvg"
        Me.txtMvAvg.Size = New System.Drawing.Size(93, 20)
        Me.txtMvAvg.TabIndex = 62
        '
        'lbMvAvg
        '
        Me.lbMvAvg.Location = New System.Drawing.Point(323, 319)
        Me.lbMvAvg.Name = "lbMvAvg"
        Me.lbMvAvg.Size = New System.Drawing.Size(90, 13)
        Me.lbMvAvg.TabIndex = 61
        Me.lbMvAvg.Text = "Moving Average"
        '
        'lbUnit
        '
        Me.lbUnit.Location = New System.Drawing.Point(28, 256)
        Me.lbUnit.Name = "lbUnit"
        Me.lbUnit.Size = New System.Drawing.Size(90, 13)
        Me.lbUnit.TabIndex = 19
        Me.lbUnit.Text = "Unit"
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(398, 344)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(56, 17)
        Me.ckActive.TabIndex = 65
        Me.ckActive.Text = "Active"
        Me.ckActive.UseVisualStyleBackColor = True
        '
        'btMvAvg
        '
        Me.btMvAvg.Location = New System.Drawing.Point(518, 314)
        Me.btMvAvg.Name = "btMvAvg"
        Me.btMvAvg.Size = New System.Drawing.Size(74, 23)
        Me.btMvAvg.TabIndex = 63
        Me.btMvAvg.Text = "Change"
        Me.btMvAvg.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(28, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Receipt Name"
        '
        'txtRcpName
        '
        Me.txtRcpName.Location = New System.Drawing.Point(125, 68)
        Me.txtRcpName.MaxLength = 250
        Me.txtRcpName.Name = "txtRcpName"
        Me.txtRcpName.Size = New System.Drawing.Size(174, 20)
        Me.txtRcpName.TabIndex = 6
        '
        'lbCommission
        '
        Me.lbCommission.Location = New System.Drawing.Point(324, 188)
        Me.lbCommission.Name = "lbCommission"
        Me.lbCommission.Size = New System.Drawing.Size(110, 16)
        Me.lbCommission.TabIndex = 50
        Me.lbCommission.Text = "Commission"
        '
        'txtCommission
        '
        Me.txtCommission.Location = New System.Drawing.Point(440, 184)
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.Size = New System.Drawing.Size(98, 20)
        Me.txtCommission.TabIndex = 51
        '
        'lbKtnName
        '
        Me.lbKtnName.Location = New System.Drawing.Point(28, 97)
        Me.lbKtnName.Name = "lbKtnName"
        Me.lbKtnName.Size = New System.Drawing.Size(90, 13)
        Me.lbKtnName.TabIndex = 7
        Me.lbKtnName.Text = "Dept. Name"
        '
        'txtKtnName
        '
        Me.txtKtnName.Location = New System.Drawing.Point(125, 93)
        Me.txtKtnName.MaxLength = 250
        Me.txtKtnName.Name = "txtKtnName"
        Me.txtKtnName.Size = New System.Drawing.Size(174, 20)
        Me.txtKtnName.TabIndex = 8
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(125, 174)
        Me.txtCode.MaxLength = 80
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(174, 20)
        Me.txtCode.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 178)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Item Code"
        '
        'txtBarcode1
        '
        Me.txtBarcode1.Location = New System.Drawing.Point(125, 199)
        Me.txtBarcode1.MaxLength = 80
        Me.txtBarcode1.Name = "txtBarcode1"
        Me.txtBarcode1.Size = New System.Drawing.Size(174, 20)
        Me.txtBarcode1.TabIndex = 16
        '
        'lbBarcode1
        '
        Me.lbBarcode1.Location = New System.Drawing.Point(28, 203)
        Me.lbBarcode1.Name = "lbBarcode1"
        Me.lbBarcode1.Size = New System.Drawing.Size(90, 13)
        Me.lbBarcode1.TabIndex = 15
        Me.lbBarcode1.Text = "Barcode"
        '
        'cbTypeCommissionPercent
        '
        Me.cbTypeCommissionPercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypeCommissionPercent.FormattingEnabled = True
        Me.cbTypeCommissionPercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypeCommissionPercent.Location = New System.Drawing.Point(544, 183)
        Me.cbTypeCommissionPercent.Name = "cbTypeCommissionPercent"
        Me.cbTypeCommissionPercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypeCommissionPercent.TabIndex = 52
        '
        'cbTypePointPricePercent
        '
        Me.cbTypePointPricePercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypePointPricePercent.FormattingEnabled = True
        Me.cbTypePointPricePercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypePointPricePercent.Location = New System.Drawing.Point(544, 236)
        Me.cbTypePointPricePercent.Name = "cbTypePointPricePercent"
        Me.cbTypePointPricePercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypePointPricePercent.TabIndex = 58
        '
        'lbPoint
        '
        Me.lbPoint.Location = New System.Drawing.Point(324, 241)
        Me.lbPoint.Name = "lbPoint"
        Me.lbPoint.Size = New System.Drawing.Size(110, 16)
        Me.lbPoint.TabIndex = 56
        Me.lbPoint.Text = "Loyalty point"
        '
        'txtPointPrice
        '
        Me.txtPointPrice.Location = New System.Drawing.Point(440, 238)
        Me.txtPointPrice.MaxLength = 10
        Me.txtPointPrice.Name = "txtPointPrice"
        Me.txtPointPrice.Size = New System.Drawing.Size(98, 20)
        Me.txtPointPrice.TabIndex = 57
        '
        'ckSvcChg
        '
        Me.ckSvcChg.AutoSize = True
        Me.ckSvcChg.Location = New System.Drawing.Point(440, 266)
        Me.ckSvcChg.Name = "ckSvcChg"
        Me.ckSvcChg.Size = New System.Drawing.Size(82, 17)
        Me.ckSvcChg.TabIndex = 60
        Me.ckSvcChg.Text = "Svc Charge"
        Me.ckSvcChg.UseVisualStyleBackColor = True
        '
        'ckGovTax
        '
        Me.ckGovTax.AutoSize = True
        Me.ckGovTax.Location = New System.Drawing.Point(526, 266)
        Me.ckGovTax.Name = "ckGovTax"
        Me.ckGovTax.Size = New System.Drawing.Size(67, 17)
        Me.ckGovTax.TabIndex = 59
        Me.ckGovTax.Text = "Gov Tax"
        Me.ckGovTax.UseVisualStyleBackColor = True
        '
        'ckHide
        '
        Me.ckHide.AutoSize = True
        Me.ckHide.Location = New System.Drawing.Point(339, 344)
        Me.ckHide.Name = "ckHide"
        Me.ckHide.Size = New System.Drawing.Size(48, 17)
        Me.ckHide.TabIndex = 64
        Me.ckHide.Text = "Hide"
        Me.ckHide.UseVisualStyleBackColor = True
        '
        'lbSpr
        '
        Me.lbSpr.Location = New System.Drawing.Point(28, 284)
        Me.lbSpr.Name = "lbSpr"
        Me.lbSpr.Size = New System.Drawing.Size(90, 13)
        Me.lbSpr.TabIndex = 21
        Me.lbSpr.Text = "Supplier"
        '
        'cbSpr
        '
        Me.cbSpr.Location = New System.Drawing.Point(125, 280)
        Me.cbSpr.Name = "cbSpr"
        Me.cbSpr.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbSpr.Properties.Appearance.Options.UseBackColor = True
        Me.cbSpr.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbSpr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSpr.Size = New System.Drawing.Size(174, 22)
        Me.cbSpr.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(28, 312)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Group"
        '
        'cbGroup
        '
        Me.cbGroup.Location = New System.Drawing.Point(125, 308)
        Me.cbGroup.Name = "cbGroup"
        Me.cbGroup.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbGroup.Properties.Appearance.Options.UseBackColor = True
        Me.cbGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbGroup.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGroup.Size = New System.Drawing.Size(174, 22)
        Me.cbGroup.TabIndex = 24
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(28, 340)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(90, 13)
        Me.lblType.TabIndex = 25
        Me.lblType.Text = "Type"
        '
        'cbType
        '
        Me.cbType.Location = New System.Drawing.Point(125, 336)
        Me.cbType.Name = "cbType"
        Me.cbType.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbType.Properties.Appearance.Options.UseBackColor = True
        Me.cbType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType.Size = New System.Drawing.Size(174, 22)
        Me.cbType.TabIndex = 26
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(28, 124)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Department"
        '
        'cbDept
        '
        Me.cbDept.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDept.FormattingEnabled = True
        Me.cbDept.Location = New System.Drawing.Point(125, 120)
        Me.cbDept.Name = "cbDept"
        Me.cbDept.Size = New System.Drawing.Size(174, 21)
        Me.cbDept.TabIndex = 10
        '
        'cbCat
        '
        Me.cbCat.Location = New System.Drawing.Point(125, 147)
        Me.cbCat.Name = "cbCat"
        Me.cbCat.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbCat.Properties.Appearance.Options.UseBackColor = True
        Me.cbCat.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbCat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCat.Size = New System.Drawing.Size(174, 22)
        Me.cbCat.TabIndex = 12
        '
        'txtMinSellPrice
        '
        Me.txtMinSellPrice.Location = New System.Drawing.Point(440, 158)
        Me.txtMinSellPrice.Name = "txtMinSellPrice"
        Me.txtMinSellPrice.Size = New System.Drawing.Size(153, 20)
        Me.txtMinSellPrice.TabIndex = 49
        '
        'lbMinSellPrice
        '
        Me.lbMinSellPrice.Location = New System.Drawing.Point(323, 161)
        Me.lbMinSellPrice.Name = "lbMinSellPrice"
        Me.lbMinSellPrice.Size = New System.Drawing.Size(111, 17)
        Me.lbMinSellPrice.TabIndex = 48
        Me.lbMinSellPrice.Text = "Min Selling Price"
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(389, 446)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(204, 75)
        Me.txtMemo.TabIndex = 77
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(325, 446)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "Memo"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(28, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Type"
        '
        'cbStoItmType
        '
        Me.cbStoItmType.Location = New System.Drawing.Point(125, 11)
        Me.cbStoItmType.Name = "cbStoItmType"
        Me.cbStoItmType.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbStoItmType.Properties.Appearance.Options.UseBackColor = True
        Me.cbStoItmType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbStoItmType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbStoItmType.Size = New System.Drawing.Size(174, 22)
        Me.cbStoItmType.TabIndex = 1
        '
        'txtStoItmType
        '
        Me.txtStoItmType.Location = New System.Drawing.Point(154, 12)
        Me.txtStoItmType.Name = "txtStoItmType"
        Me.txtStoItmType.ReadOnly = True
        Me.txtStoItmType.Size = New System.Drawing.Size(174, 20)
        Me.txtStoItmType.TabIndex = 2
        '
        'txtMemo1
        '
        Me.txtMemo1.Location = New System.Drawing.Point(440, 420)
        Me.txtMemo1.MaxLength = 100
        Me.txtMemo1.Name = "txtMemo1"
        Me.txtMemo1.Size = New System.Drawing.Size(153, 20)
        Me.txtMemo1.TabIndex = 75
        '
        'lbMemo1
        '
        Me.lbMemo1.Location = New System.Drawing.Point(327, 423)
        Me.lbMemo1.Name = "lbMemo1"
        Me.lbMemo1.Size = New System.Drawing.Size(87, 13)
        Me.lbMemo1.TabIndex = 74
        Me.lbMemo1.Text = "Loyalty point"
        '
        'cbTypePmtCommPercent
        '
        Me.cbTypePmtCommPercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypePmtCommPercent.FormattingEnabled = True
        Me.cbTypePmtCommPercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypePmtCommPercent.Location = New System.Drawing.Point(544, 210)
        Me.cbTypePmtCommPercent.Name = "cbTypePmtCommPercent"
        Me.cbTypePmtCommPercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypePmtCommPercent.TabIndex = 55
        Me.cbTypePmtCommPercent.Visible = False
        '
        'lbPmtComm
        '
        Me.lbPmtComm.Location = New System.Drawing.Point(324, 216)
        Me.lbPmtComm.Name = "lbPmtComm"
        Me.lbPmtComm.Size = New System.Drawing.Size(110, 15)
        Me.lbPmtComm.TabIndex = 53
        Me.lbPmtComm.Text = "Promotion Comm."
        Me.lbPmtComm.Visible = False
        '
        'txtPmtComm
        '
        Me.txtPmtComm.Location = New System.Drawing.Point(440, 212)
        Me.txtPmtComm.Name = "txtPmtComm"
        Me.txtPmtComm.Size = New System.Drawing.Size(98, 20)
        Me.txtPmtComm.TabIndex = 54
        Me.txtPmtComm.Visible = False
        '
        'btSaveAndNew
        '
        Me.btSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSaveAndNew.Location = New System.Drawing.Point(375, 615)
        Me.btSaveAndNew.Name = "btSaveAndNew"
        Me.btSaveAndNew.Size = New System.Drawing.Size(100, 23)
        Me.btSaveAndNew.TabIndex = 1
        Me.btSaveAndNew.Text = "Save And New"
        Me.btSaveAndNew.UseVisualStyleBackColor = True
        '
        'lbGSTSalesCode
        '
        Me.lbGSTSalesCode.Location = New System.Drawing.Point(57, 504)
        Me.lbGSTSalesCode.Name = "lbGSTSalesCode"
        Me.lbGSTSalesCode.Size = New System.Drawing.Size(110, 17)
        Me.lbGSTSalesCode.TabIndex = 72
        Me.lbGSTSalesCode.Text = "GST Sales Code"
        '
        'lbGSTPchCode
        '
        Me.lbGSTPchCode.Location = New System.Drawing.Point(17, 504)
        Me.lbGSTPchCode.Name = "lbGSTPchCode"
        Me.lbGSTPchCode.Size = New System.Drawing.Size(111, 17)
        Me.lbGSTPchCode.TabIndex = 70
        Me.lbGSTPchCode.Text = "GST Purchase Code"
        '
        'sluGSTSalesCode
        '
        Me.sluGSTSalesCode.Location = New System.Drawing.Point(175, 501)
        Me.sluGSTSalesCode.Name = "sluGSTSalesCode"
        Me.sluGSTSalesCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluGSTSalesCode.Properties.View = Me.sluGSTSpyCodeView
        Me.sluGSTSalesCode.Size = New System.Drawing.Size(153, 20)
        Me.sluGSTSalesCode.TabIndex = 73
        '
        'sluGSTSpyCodeView
        '
        Me.sluGSTSpyCodeView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluGSTSpyCodeView.Name = "sluGSTSpyCodeView"
        Me.sluGSTSpyCodeView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluGSTSpyCodeView.OptionsView.ShowGroupPanel = False
        '
        'sluGSTPchCode
        '
        Me.sluGSTPchCode.Location = New System.Drawing.Point(134, 501)
        Me.sluGSTPchCode.Name = "sluGSTPchCode"
        Me.sluGSTPchCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluGSTPchCode.Properties.View = Me.sluGSTPchCodeView
        Me.sluGSTPchCode.Size = New System.Drawing.Size(153, 20)
        Me.sluGSTPchCode.TabIndex = 71
        '
        'sluGSTPchCodeView
        '
        Me.sluGSTPchCodeView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluGSTPchCodeView.Name = "sluGSTPchCodeView"
        Me.sluGSTPchCodeView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluGSTPchCodeView.OptionsView.ShowGroupPanel = False
        '
        'lbSellPrice1
        '
        Me.lbSellPrice1.Location = New System.Drawing.Point(323, 64)
        Me.lbSellPrice1.Name = "lbSellPrice1"
        Me.lbSellPrice1.Size = New System.Drawing.Size(111, 17)
        Me.lbSellPrice1.TabIndex = 40
        Me.lbSellPrice1.Text = "Selling Price 1"
        '
        'txtSellPrice1
        '
        Me.txtSellPrice1.Location = New System.Drawing.Point(440, 61)
        Me.txtSellPrice1.Name = "txtSellPrice1"
        Me.txtSellPrice1.Size = New System.Drawing.Size(153, 20)
        Me.txtSellPrice1.TabIndex = 41
        '
        'lbSellPrice2
        '
        Me.lbSellPrice2.Location = New System.Drawing.Point(323, 88)
        Me.lbSellPrice2.Name = "lbSellPrice2"
        Me.lbSellPrice2.Size = New System.Drawing.Size(111, 17)
        Me.lbSellPrice2.TabIndex = 42
        Me.lbSellPrice2.Text = "Selling Price 2"
        '
        'txtSellPrice2
        '
        Me.txtSellPrice2.Location = New System.Drawing.Point(440, 85)
        Me.txtSellPrice2.Name = "txtSellPrice2"
        Me.txtSellPrice2.Size = New System.Drawing.Size(153, 20)
        Me.txtSellPrice2.TabIndex = 43
        '
        'lbSellPrice3
        '
        Me.lbSellPrice3.Location = New System.Drawing.Point(323, 112)
        Me.lbSellPrice3.Name = "lbSellPrice3"
        Me.lbSellPrice3.Size = New System.Drawing.Size(111, 17)
        Me.lbSellPrice3.TabIndex = 44
        Me.lbSellPrice3.Text = "Selling Price 3"
        '
        'txtSellPrice3
        '
        Me.txtSellPrice3.Location = New System.Drawing.Point(440, 109)
        Me.txtSellPrice3.Name = "txtSellPrice3"
        Me.txtSellPrice3.Size = New System.Drawing.Size(153, 20)
        Me.txtSellPrice3.TabIndex = 45
        '
        'lbSellPrice4
        '
        Me.lbSellPrice4.Location = New System.Drawing.Point(323, 136)
        Me.lbSellPrice4.Name = "lbSellPrice4"
        Me.lbSellPrice4.Size = New System.Drawing.Size(111, 17)
        Me.lbSellPrice4.TabIndex = 46
        Me.lbSellPrice4.Text = "Selling Price 4"
        '
        'txtSellPrice4
        '
        Me.txtSellPrice4.Location = New System.Drawing.Point(440, 133)
        Me.txtSellPrice4.Name = "txtSellPrice4"
        Me.txtSellPrice4.Size = New System.Drawing.Size(153, 20)
        Me.txtSellPrice4.TabIndex = 47
        '
        'btUOM
        '
        Me.btUOM.Location = New System.Drawing.Point(226, 441)
        Me.btUOM.Name = "btUOM"
        Me.btUOM.Size = New System.Drawing.Size(74, 23)
        Me.btUOM.TabIndex = 35
        Me.btUOM.Text = "U.O.M."
        Me.btUOM.UseVisualStyleBackColor = True
        '
        'btBOM
        '
        Me.btBOM.Location = New System.Drawing.Point(146, 441)
        Me.btBOM.Name = "btBOM"
        Me.btBOM.Size = New System.Drawing.Size(74, 23)
        Me.btBOM.TabIndex = 34
        Me.btBOM.Text = "B.O.M."
        Me.btBOM.UseVisualStyleBackColor = True
        '
        'btColor
        '
        Me.btColor.Location = New System.Drawing.Point(65, 441)
        Me.btColor.Name = "btColor"
        Me.btColor.Size = New System.Drawing.Size(75, 23)
        Me.btColor.TabIndex = 33
        Me.btColor.Text = "Color"
        Me.btColor.UseVisualStyleBackColor = True
        '
        'lstGrpEdit
        '
        Me.lstGrpEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstGrpEdit.HorizontalScrollbar = True
        Me.lstGrpEdit.Location = New System.Drawing.Point(101, 3)
        Me.lstGrpEdit.MultiColumn = True
        Me.lstGrpEdit.Name = "lstGrpEdit"
        Me.lstGrpEdit.Size = New System.Drawing.Size(511, 57)
        Me.lstGrpEdit.TabIndex = 1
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSstCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbSSTCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btBOM)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btUOM)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSellPrice4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtRcpName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtSellPrice4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbKtnName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSellPrice3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtKtnName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtSellPrice3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbCat)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSellPrice2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbQtyInStore)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtSellPrice2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSellPrice1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtBarcode1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtSellPrice1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbGSTSalesCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.sluGSTPchCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.sluGSTSalesCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbGSTPchCode)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPLU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbTypePmtCommPercent)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtReOrder)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbPmtComm)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtOrderQty)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPmtComm)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCostPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtStoItmType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtMinSellPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbStoItmType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtSellPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtMvAvg)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbCat)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtMemo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbBarcode1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbGroup)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbSpr)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbPLU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckSvcChg)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbUnit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckGovTax)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbReOrder)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbTypePointPricePercent)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbOrderQty)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbMemo1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbCostPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbPoint)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbMinSellPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtMemo1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSellPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPointPrice)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbSpr)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbTypeCommissionPercent)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbMvAvg)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbCommission)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCommission)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btMvAvg)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtQtyInStore)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckHide)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckActive)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbUnit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckCanPrint)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbDept)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ckCanSell)
        Me.SplitContainer1.Size = New System.Drawing.Size(615, 594)
        Me.SplitContainer1.SplitterDistance = 62
        Me.SplitContainer1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select Group Edit"
        '
        'btImage
        '
        Me.btImage.Location = New System.Drawing.Point(65, 470)
        Me.btImage.Name = "btImage"
        Me.btImage.Size = New System.Drawing.Size(75, 23)
        Me.btImage.TabIndex = 78
        Me.btImage.Text = "Image"
        Me.btImage.UseVisualStyleBackColor = True
        '
        'lbSstCode
        '
        Me.lbSstCode.Location = New System.Drawing.Point(324, 292)
        Me.lbSstCode.Name = "lbSstCode"
        Me.lbSstCode.Size = New System.Drawing.Size(67, 16)
        Me.lbSstCode.TabIndex = 68
        Me.lbSstCode.Text = "SST Code"
        '
        'cbSSTCode
        '
        Me.cbSSTCode.Location = New System.Drawing.Point(440, 289)
        Me.cbSSTCode.Name = "cbSSTCode"
        Me.cbSSTCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSSTCode.Size = New System.Drawing.Size(153, 20)
        Me.cbSSTCode.TabIndex = 69
        '
        'dlgStoItmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 653)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btSaveAndNew)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgStoItmInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stock Item Information"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.cbSpr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbStoItmType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluGSTSalesCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluGSTSpyCodeView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluGSTPchCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluGSTPchCodeView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstGrpEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.cbSSTCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
