Partial Class dlgAxisStoItmInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.cbTypePmtCommPercent = New System.Windows.Forms.ComboBox
        Me.lblPmtComm = New System.Windows.Forms.Label
        Me.txtPmtComm = New System.Windows.Forms.TextBox
        Me.txtStoItmType = New System.Windows.Forms.TextBox
        Me.cbStoItmType = New DevExpress.XtraEditors.ComboBoxEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.ckGovTax = New System.Windows.Forms.CheckBox
        Me.lbMemo1 = New System.Windows.Forms.Label
        Me.txtMemo1 = New System.Windows.Forms.TextBox
        Me.cbTypeCommissionPercent = New System.Windows.Forms.ComboBox
        Me.lbCommission = New System.Windows.Forms.Label
        Me.txtCommission = New System.Windows.Forms.TextBox
        Me.btMvAvg = New System.Windows.Forms.Button
        Me.ckHide = New System.Windows.Forms.CheckBox
        Me.ckActive = New System.Windows.Forms.CheckBox
        Me.ckCanPrint = New System.Windows.Forms.CheckBox
        Me.ckCanSell = New System.Windows.Forms.CheckBox
        Me.cbDept = New System.Windows.Forms.ComboBox
        Me.cbUnit = New System.Windows.Forms.ComboBox
        Me.lblType = New System.Windows.Forms.Label
        Me.txtQtyInStore = New System.Windows.Forms.TextBox
        Me.lbGroup = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbMvAvg = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lbSellPrice = New System.Windows.Forms.Label
        Me.lbMinSellPrice = New System.Windows.Forms.Label
        Me.lbCostPrice = New System.Windows.Forms.Label
        Me.lbOrderQty = New System.Windows.Forms.Label
        Me.lbReOrder = New System.Windows.Forms.Label
        Me.lbUnit = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMemo = New System.Windows.Forms.TextBox
        Me.txtMvAvg = New System.Windows.Forms.TextBox
        Me.txtSellPrice = New System.Windows.Forms.TextBox
        Me.txtMinSellPrice = New System.Windows.Forms.TextBox
        Me.txtCostPrice = New System.Windows.Forms.TextBox
        Me.txtOrderQty = New System.Windows.Forms.TextBox
        Me.txtReOrder = New System.Windows.Forms.TextBox
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.txtBarcode1 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lbQtyInStore = New System.Windows.Forms.Label
        Me.lbCat = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lbName = New System.Windows.Forms.Label
        Me.sluGrp = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluGrpView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.sluCat = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluCatView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.sluType = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluTypeView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.btSaveNew = New System.Windows.Forms.Button
        Me.sluSpr = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluSprView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.cbTypeCommissionPercent2 = New System.Windows.Forms.ComboBox
        Me.lbCommission2 = New System.Windows.Forms.Label
        Me.txtCommission2 = New System.Windows.Forms.TextBox
        Me.cbTypeCommissionPercent3 = New System.Windows.Forms.ComboBox
        Me.lbCommission3 = New System.Windows.Forms.Label
        Me.txtCommission3 = New System.Windows.Forms.TextBox
        Me.sluCommLvl = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluCommLvlView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lbCommLvl = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.cbStoItmType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluGrp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluGrpView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluCat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluCatView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluTypeView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluSpr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluCommLvl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluCommLvlView, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(496, 459)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 60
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
        'cbTypePmtCommPercent
        '
        Me.cbTypePmtCommPercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypePmtCommPercent.FormattingEnabled = True
        Me.cbTypePmtCommPercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypePmtCommPercent.Location = New System.Drawing.Point(262, 443)
        Me.cbTypePmtCommPercent.Name = "cbTypePmtCommPercent"
        Me.cbTypePmtCommPercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypePmtCommPercent.TabIndex = 38
        Me.cbTypePmtCommPercent.Visible = False
        '
        'lblPmtComm
        '
        Me.lblPmtComm.Location = New System.Drawing.Point(7, 447)
        Me.lblPmtComm.Name = "lblPmtComm"
        Me.lblPmtComm.Size = New System.Drawing.Size(111, 13)
        Me.lblPmtComm.TabIndex = 36
        Me.lblPmtComm.Text = "Promotion Comm."
        Me.lblPmtComm.Visible = False
        '
        'txtPmtComm
        '
        Me.txtPmtComm.Location = New System.Drawing.Point(137, 443)
        Me.txtPmtComm.Name = "txtPmtComm"
        Me.txtPmtComm.Size = New System.Drawing.Size(119, 20)
        Me.txtPmtComm.TabIndex = 37
        Me.txtPmtComm.Visible = False
        '
        'txtStoItmType
        '
        Me.txtStoItmType.Location = New System.Drawing.Point(168, 16)
        Me.txtStoItmType.Name = "txtStoItmType"
        Me.txtStoItmType.ReadOnly = True
        Me.txtStoItmType.Size = New System.Drawing.Size(174, 20)
        Me.txtStoItmType.TabIndex = 2
        '
        'cbStoItmType
        '
        Me.cbStoItmType.Location = New System.Drawing.Point(139, 15)
        Me.cbStoItmType.Name = "cbStoItmType"
        Me.cbStoItmType.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.cbStoItmType.Properties.Appearance.Options.UseBackColor = True
        Me.cbStoItmType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.cbStoItmType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbStoItmType.Size = New System.Drawing.Size(174, 22)
        Me.cbStoItmType.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(111, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Type"
        '
        'ckGovTax
        '
        Me.ckGovTax.AutoSize = True
        Me.ckGovTax.Location = New System.Drawing.Point(430, 153)
        Me.ckGovTax.Name = "ckGovTax"
        Me.ckGovTax.Size = New System.Drawing.Size(67, 17)
        Me.ckGovTax.TabIndex = 49
        Me.ckGovTax.Text = "Gov Tax"
        Me.ckGovTax.UseVisualStyleBackColor = True
        '
        'lbMemo1
        '
        Me.lbMemo1.Location = New System.Drawing.Point(8, 394)
        Me.lbMemo1.Name = "lbMemo1"
        Me.lbMemo1.Size = New System.Drawing.Size(111, 13)
        Me.lbMemo1.TabIndex = 32
        Me.lbMemo1.Text = "Loyalty point"
        Me.lbMemo1.Visible = False
        '
        'txtMemo1
        '
        Me.txtMemo1.Location = New System.Drawing.Point(138, 391)
        Me.txtMemo1.MaxLength = 100
        Me.txtMemo1.Name = "txtMemo1"
        Me.txtMemo1.Size = New System.Drawing.Size(175, 20)
        Me.txtMemo1.TabIndex = 33
        Me.txtMemo1.Visible = False
        '
        'cbTypeCommissionPercent
        '
        Me.cbTypeCommissionPercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypeCommissionPercent.FormattingEnabled = True
        Me.cbTypeCommissionPercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypeCommissionPercent.Location = New System.Drawing.Point(263, 286)
        Me.cbTypeCommissionPercent.Name = "cbTypeCommissionPercent"
        Me.cbTypeCommissionPercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypeCommissionPercent.TabIndex = 23
        '
        'lbCommission
        '
        Me.lbCommission.Location = New System.Drawing.Point(8, 290)
        Me.lbCommission.Name = "lbCommission"
        Me.lbCommission.Size = New System.Drawing.Size(124, 16)
        Me.lbCommission.TabIndex = 21
        Me.lbCommission.Text = "Normal Commission 1"
        '
        'txtCommission
        '
        Me.txtCommission.Location = New System.Drawing.Point(138, 286)
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.Size = New System.Drawing.Size(119, 20)
        Me.txtCommission.TabIndex = 22
        '
        'btMvAvg
        '
        Me.btMvAvg.Location = New System.Drawing.Point(532, 178)
        Me.btMvAvg.Name = "btMvAvg"
        Me.btMvAvg.Size = New System.Drawing.Size(75, 23)
        Me.btMvAvg.TabIndex = 53
        Me.btMvAvg.Text = "Change"
        Me.btMvAvg.UseVisualStyleBackColor = True
        Me.btMvAvg.Visible = False
        '
        'ckHide
        '
        Me.ckHide.AutoSize = True
        Me.ckHide.Location = New System.Drawing.Point(340, 208)
        Me.ckHide.Name = "ckHide"
        Me.ckHide.Size = New System.Drawing.Size(48, 17)
        Me.ckHide.TabIndex = 54
        Me.ckHide.Text = "Hide"
        Me.ckHide.UseVisualStyleBackColor = True
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(503, 152)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(56, 17)
        Me.ckActive.TabIndex = 50
        Me.ckActive.Text = "Active"
        Me.ckActive.UseVisualStyleBackColor = True
        '
        'ckCanPrint
        '
        Me.ckCanPrint.AutoSize = True
        Me.ckCanPrint.Location = New System.Drawing.Point(538, 208)
        Me.ckCanPrint.Name = "ckCanPrint"
        Me.ckCanPrint.Size = New System.Drawing.Size(69, 17)
        Me.ckCanPrint.TabIndex = 56
        Me.ckCanPrint.Text = "Can Print"
        Me.ckCanPrint.UseVisualStyleBackColor = True
        '
        'ckCanSell
        '
        Me.ckCanSell.AutoSize = True
        Me.ckCanSell.Location = New System.Drawing.Point(461, 208)
        Me.ckCanSell.Name = "ckCanSell"
        Me.ckCanSell.Size = New System.Drawing.Size(65, 17)
        Me.ckCanSell.TabIndex = 55
        Me.ckCanSell.Text = "Can Sell"
        Me.ckCanSell.UseVisualStyleBackColor = True
        '
        'cbDept
        '
        Me.cbDept.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDept.FormattingEnabled = True
        Me.cbDept.Location = New System.Drawing.Point(501, 11)
        Me.cbDept.Name = "cbDept"
        Me.cbDept.Size = New System.Drawing.Size(25, 21)
        Me.cbDept.TabIndex = 40
        Me.cbDept.Visible = False
        '
        'cbUnit
        '
        Me.cbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUnit.FormattingEnabled = True
        Me.cbUnit.Location = New System.Drawing.Point(428, 47)
        Me.cbUnit.Name = "cbUnit"
        Me.cbUnit.Size = New System.Drawing.Size(179, 21)
        Me.cbUnit.TabIndex = 42
        Me.cbUnit.Visible = False
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(8, 211)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(99, 13)
        Me.lblType.TabIndex = 15
        Me.lblType.Text = "Type"
        '
        'txtQtyInStore
        '
        Me.txtQtyInStore.Location = New System.Drawing.Point(428, 76)
        Me.txtQtyInStore.Name = "txtQtyInStore"
        Me.txtQtyInStore.Size = New System.Drawing.Size(179, 20)
        Me.txtQtyInStore.TabIndex = 44
        '
        'lbGroup
        '
        Me.lbGroup.Location = New System.Drawing.Point(8, 101)
        Me.lbGroup.Name = "lbGroup"
        Me.lbGroup.Size = New System.Drawing.Size(111, 13)
        Me.lbGroup.TabIndex = 7
        Me.lbGroup.Text = "Group"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(329, 314)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "Memo"
        '
        'lbMvAvg
        '
        Me.lbMvAvg.Location = New System.Drawing.Point(8, 368)
        Me.lbMvAvg.Name = "lbMvAvg"
        Me.lbMvAvg.Size = New System.Drawing.Size(99, 13)
        Me.lbMvAvg.TabIndex = 30
        Me.lbMvAvg.Text = "Cost"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(111, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Supplier"
        '
        'lbSellPrice
        '
        Me.lbSellPrice.Location = New System.Drawing.Point(8, 184)
        Me.lbSellPrice.Name = "lbSellPrice"
        Me.lbSellPrice.Size = New System.Drawing.Size(111, 13)
        Me.lbSellPrice.TabIndex = 13
        Me.lbSellPrice.Text = "Selling Price"
        '
        'lbMinSellPrice
        '
        Me.lbMinSellPrice.Location = New System.Drawing.Point(8, 238)
        Me.lbMinSellPrice.Name = "lbMinSellPrice"
        Me.lbMinSellPrice.Size = New System.Drawing.Size(111, 13)
        Me.lbMinSellPrice.TabIndex = 17
        Me.lbMinSellPrice.Text = "Min Selling Price"
        '
        'lbCostPrice
        '
        Me.lbCostPrice.Location = New System.Drawing.Point(331, 184)
        Me.lbCostPrice.Name = "lbCostPrice"
        Me.lbCostPrice.Size = New System.Drawing.Size(91, 13)
        Me.lbCostPrice.TabIndex = 51
        Me.lbCostPrice.Text = "Cost Price"
        Me.lbCostPrice.Visible = False
        '
        'lbOrderQty
        '
        Me.lbOrderQty.Location = New System.Drawing.Point(331, 104)
        Me.lbOrderQty.Name = "lbOrderQty"
        Me.lbOrderQty.Size = New System.Drawing.Size(84, 17)
        Me.lbOrderQty.TabIndex = 45
        Me.lbOrderQty.Text = "Maintain Qty"
        Me.lbOrderQty.Visible = False
        '
        'lbReOrder
        '
        Me.lbReOrder.Location = New System.Drawing.Point(471, 104)
        Me.lbReOrder.Name = "lbReOrder"
        Me.lbReOrder.Size = New System.Drawing.Size(96, 14)
        Me.lbReOrder.TabIndex = 47
        Me.lbReOrder.Text = "Min Reorder Qty"
        Me.lbReOrder.Visible = False
        '
        'lbUnit
        '
        Me.lbUnit.Location = New System.Drawing.Point(331, 50)
        Me.lbUnit.Name = "lbUnit"
        Me.lbUnit.Size = New System.Drawing.Size(90, 13)
        Me.lbUnit.TabIndex = 41
        Me.lbUnit.Text = "Unit"
        Me.lbUnit.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Item Code"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 421)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Barcode"
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(392, 312)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(215, 75)
        Me.txtMemo.TabIndex = 58
        '
        'txtMvAvg
        '
        Me.txtMvAvg.Location = New System.Drawing.Point(139, 365)
        Me.txtMvAvg.Name = "txtMvAvg"
        Me.txtMvAvg.Size = New System.Drawing.Size(174, 20)
        Me.txtMvAvg.TabIndex = 31
        '
        'txtSellPrice
        '
        Me.txtSellPrice.Location = New System.Drawing.Point(138, 181)
        Me.txtSellPrice.Name = "txtSellPrice"
        Me.txtSellPrice.Size = New System.Drawing.Size(174, 20)
        Me.txtSellPrice.TabIndex = 14
        '
        'txtMinSellPrice
        '
        Me.txtMinSellPrice.Location = New System.Drawing.Point(138, 234)
        Me.txtMinSellPrice.Name = "txtMinSellPrice"
        Me.txtMinSellPrice.Size = New System.Drawing.Size(174, 20)
        Me.txtMinSellPrice.TabIndex = 18
        '
        'txtCostPrice
        '
        Me.txtCostPrice.Location = New System.Drawing.Point(428, 181)
        Me.txtCostPrice.Name = "txtCostPrice"
        Me.txtCostPrice.Size = New System.Drawing.Size(93, 20)
        Me.txtCostPrice.TabIndex = 52
        Me.txtCostPrice.Visible = False
        '
        'txtOrderQty
        '
        Me.txtOrderQty.Location = New System.Drawing.Point(428, 101)
        Me.txtOrderQty.Name = "txtOrderQty"
        Me.txtOrderQty.Size = New System.Drawing.Size(35, 20)
        Me.txtOrderQty.TabIndex = 46
        Me.txtOrderQty.Visible = False
        '
        'txtReOrder
        '
        Me.txtReOrder.Location = New System.Drawing.Point(572, 101)
        Me.txtReOrder.Name = "txtReOrder"
        Me.txtReOrder.Size = New System.Drawing.Size(35, 20)
        Me.txtReOrder.TabIndex = 48
        Me.txtReOrder.Visible = False
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(139, 71)
        Me.txtCode.MaxLength = 80
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(174, 20)
        Me.txtCode.TabIndex = 6
        '
        'txtBarcode1
        '
        Me.txtBarcode1.Location = New System.Drawing.Point(139, 417)
        Me.txtBarcode1.MaxLength = 80
        Me.txtBarcode1.Name = "txtBarcode1"
        Me.txtBarcode1.Size = New System.Drawing.Size(174, 20)
        Me.txtBarcode1.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(419, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "Department"
        Me.Label11.Visible = False
        '
        'lbQtyInStore
        '
        Me.lbQtyInStore.Location = New System.Drawing.Point(331, 80)
        Me.lbQtyInStore.Name = "lbQtyInStore"
        Me.lbQtyInStore.Size = New System.Drawing.Size(90, 13)
        Me.lbQtyInStore.TabIndex = 43
        Me.lbQtyInStore.Text = "Qty In Store"
        '
        'lbCat
        '
        Me.lbCat.Location = New System.Drawing.Point(8, 46)
        Me.lbCat.Name = "lbCat"
        Me.lbCat.Size = New System.Drawing.Size(111, 13)
        Me.lbCat.TabIndex = 3
        Me.lbCat.Text = "Category"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(138, 126)
        Me.txtName.MaxLength = 250
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(469, 20)
        Me.txtName.TabIndex = 10
        '
        'lbName
        '
        Me.lbName.Location = New System.Drawing.Point(8, 130)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(111, 13)
        Me.lbName.TabIndex = 9
        Me.lbName.Text = "Product Name"
        '
        'sluGrp
        '
        Me.sluGrp.Location = New System.Drawing.Point(139, 98)
        Me.sluGrp.Name = "sluGrp"
        Me.sluGrp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluGrp.Properties.ShowAddNewButton = True
        Me.sluGrp.Properties.View = Me.sluGrpView
        Me.sluGrp.Size = New System.Drawing.Size(174, 20)
        Me.sluGrp.TabIndex = 8
        '
        'sluGrpView
        '
        Me.sluGrpView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluGrpView.Name = "sluGrpView"
        Me.sluGrpView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluGrpView.OptionsView.ShowGroupPanel = False
        '
        'sluCat
        '
        Me.sluCat.Location = New System.Drawing.Point(139, 42)
        Me.sluCat.Name = "sluCat"
        Me.sluCat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluCat.Properties.ShowAddNewButton = True
        Me.sluCat.Properties.View = Me.sluCatView
        Me.sluCat.Size = New System.Drawing.Size(174, 20)
        Me.sluCat.TabIndex = 4
        '
        'sluCatView
        '
        Me.sluCatView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluCatView.Name = "sluCatView"
        Me.sluCatView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluCatView.OptionsView.ShowGroupPanel = False
        '
        'sluType
        '
        Me.sluType.Location = New System.Drawing.Point(139, 207)
        Me.sluType.Name = "sluType"
        Me.sluType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluType.Properties.ShowAddNewButton = True
        Me.sluType.Properties.View = Me.sluTypeView
        Me.sluType.Size = New System.Drawing.Size(174, 20)
        Me.sluType.TabIndex = 16
        '
        'sluTypeView
        '
        Me.sluTypeView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluTypeView.Name = "sluTypeView"
        Me.sluTypeView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluTypeView.OptionsView.ShowGroupPanel = False
        '
        'btSaveNew
        '
        Me.btSaveNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSaveNew.Location = New System.Drawing.Point(402, 462)
        Me.btSaveNew.Name = "btSaveNew"
        Me.btSaveNew.Size = New System.Drawing.Size(75, 23)
        Me.btSaveNew.TabIndex = 59
        Me.btSaveNew.Text = "Save && New"
        Me.btSaveNew.UseVisualStyleBackColor = True
        '
        'sluSpr
        '
        Me.sluSpr.Location = New System.Drawing.Point(139, 154)
        Me.sluSpr.Name = "sluSpr"
        Me.sluSpr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluSpr.Properties.View = Me.sluSprView
        Me.sluSpr.Size = New System.Drawing.Size(174, 20)
        Me.sluSpr.TabIndex = 12
        '
        'sluSprView
        '
        Me.sluSprView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluSprView.Name = "sluSprView"
        Me.sluSprView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluSprView.OptionsView.ShowGroupPanel = False
        '
        'cbTypeCommissionPercent2
        '
        Me.cbTypeCommissionPercent2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypeCommissionPercent2.FormattingEnabled = True
        Me.cbTypeCommissionPercent2.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypeCommissionPercent2.Location = New System.Drawing.Point(263, 312)
        Me.cbTypeCommissionPercent2.Name = "cbTypeCommissionPercent2"
        Me.cbTypeCommissionPercent2.Size = New System.Drawing.Size(49, 21)
        Me.cbTypeCommissionPercent2.TabIndex = 26
        '
        'lbCommission2
        '
        Me.lbCommission2.Location = New System.Drawing.Point(8, 316)
        Me.lbCommission2.Name = "lbCommission2"
        Me.lbCommission2.Size = New System.Drawing.Size(124, 16)
        Me.lbCommission2.TabIndex = 24
        Me.lbCommission2.Text = "Normal Commission 2"
        '
        'txtCommission2
        '
        Me.txtCommission2.Location = New System.Drawing.Point(138, 312)
        Me.txtCommission2.Name = "txtCommission2"
        Me.txtCommission2.Size = New System.Drawing.Size(119, 20)
        Me.txtCommission2.TabIndex = 25
        '
        'cbTypeCommissionPercent3
        '
        Me.cbTypeCommissionPercent3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypeCommissionPercent3.FormattingEnabled = True
        Me.cbTypeCommissionPercent3.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypeCommissionPercent3.Location = New System.Drawing.Point(263, 338)
        Me.cbTypeCommissionPercent3.Name = "cbTypeCommissionPercent3"
        Me.cbTypeCommissionPercent3.Size = New System.Drawing.Size(49, 21)
        Me.cbTypeCommissionPercent3.TabIndex = 29
        '
        'lbCommission3
        '
        Me.lbCommission3.Location = New System.Drawing.Point(8, 342)
        Me.lbCommission3.Name = "lbCommission3"
        Me.lbCommission3.Size = New System.Drawing.Size(124, 16)
        Me.lbCommission3.TabIndex = 27
        Me.lbCommission3.Text = "Normal Commission 3"
        '
        'txtCommission3
        '
        Me.txtCommission3.Location = New System.Drawing.Point(138, 338)
        Me.txtCommission3.Name = "txtCommission3"
        Me.txtCommission3.Size = New System.Drawing.Size(119, 20)
        Me.txtCommission3.TabIndex = 28
        '
        'sluCommLvl
        '
        Me.sluCommLvl.Location = New System.Drawing.Point(139, 260)
        Me.sluCommLvl.Name = "sluCommLvl"
        Me.sluCommLvl.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluCommLvl.Properties.ShowAddNewButton = True
        Me.sluCommLvl.Properties.View = Me.sluCommLvlView
        Me.sluCommLvl.Size = New System.Drawing.Size(174, 20)
        Me.sluCommLvl.TabIndex = 20
        '
        'sluCommLvlView
        '
        Me.sluCommLvlView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluCommLvlView.Name = "sluCommLvlView"
        Me.sluCommLvlView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluCommLvlView.OptionsView.ShowGroupPanel = False
        '
        'lbCommLvl
        '
        Me.lbCommLvl.Location = New System.Drawing.Point(8, 264)
        Me.lbCommLvl.Name = "lbCommLvl"
        Me.lbCommLvl.Size = New System.Drawing.Size(99, 13)
        Me.lbCommLvl.TabIndex = 19
        Me.lbCommLvl.Text = "Comm. Level"
        '
        'dlgAxisStoItmInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(654, 500)
        Me.Controls.Add(Me.sluCommLvl)
        Me.Controls.Add(Me.lbCommLvl)
        Me.Controls.Add(Me.cbTypeCommissionPercent3)
        Me.Controls.Add(Me.lbCommission3)
        Me.Controls.Add(Me.txtCommission3)
        Me.Controls.Add(Me.cbTypeCommissionPercent2)
        Me.Controls.Add(Me.lbCommission2)
        Me.Controls.Add(Me.txtCommission2)
        Me.Controls.Add(Me.btSaveNew)
        Me.Controls.Add(Me.sluType)
        Me.Controls.Add(Me.sluCat)
        Me.Controls.Add(Me.sluSpr)
        Me.Controls.Add(Me.sluGrp)
        Me.Controls.Add(Me.cbTypePmtCommPercent)
        Me.Controls.Add(Me.lblPmtComm)
        Me.Controls.Add(Me.txtPmtComm)
        Me.Controls.Add(Me.txtStoItmType)
        Me.Controls.Add(Me.cbStoItmType)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ckGovTax)
        Me.Controls.Add(Me.lbMemo1)
        Me.Controls.Add(Me.txtMemo1)
        Me.Controls.Add(Me.cbTypeCommissionPercent)
        Me.Controls.Add(Me.lbCommission)
        Me.Controls.Add(Me.txtCommission)
        Me.Controls.Add(Me.btMvAvg)
        Me.Controls.Add(Me.ckHide)
        Me.Controls.Add(Me.ckActive)
        Me.Controls.Add(Me.ckCanPrint)
        Me.Controls.Add(Me.ckCanSell)
        Me.Controls.Add(Me.cbDept)
        Me.Controls.Add(Me.cbUnit)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.txtQtyInStore)
        Me.Controls.Add(Me.lbGroup)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbMvAvg)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lbSellPrice)
        Me.Controls.Add(Me.lbMinSellPrice)
        Me.Controls.Add(Me.lbCostPrice)
        Me.Controls.Add(Me.lbOrderQty)
        Me.Controls.Add(Me.lbReOrder)
        Me.Controls.Add(Me.lbUnit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.txtMvAvg)
        Me.Controls.Add(Me.txtSellPrice)
        Me.Controls.Add(Me.txtMinSellPrice)
        Me.Controls.Add(Me.txtCostPrice)
        Me.Controls.Add(Me.txtOrderQty)
        Me.Controls.Add(Me.txtReOrder)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.txtBarcode1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lbQtyInStore)
        Me.Controls.Add(Me.lbCat)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAxisStoItmInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgAxisStoItmInfo"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.cbStoItmType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluGrp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluGrpView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluCat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluCatView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluTypeView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluSpr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluCommLvl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluCommLvlView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
