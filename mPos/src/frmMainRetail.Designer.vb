Partial Class frmMainRetail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgOrder = New System.Windows.Forms.DataGridView()
        Me.btCash = New System.Windows.Forms.Button()
        Me.btOther = New System.Windows.Forms.Button()
        Me.btDelRow = New System.Windows.Forms.Button()
        Me.btAddDiscount = New System.Windows.Forms.Button()
        Me.btExit = New System.Windows.Forms.Button()
        Me.btOpenDrawer = New System.Windows.Forms.Button()
        Me.btRpt = New System.Windows.Forms.Button()
        Me.txtBarcode = New System.Windows.Forms.TextBox()
        Me.lbBarcodeError = New System.Windows.Forms.Label()
        Me.lbLoginUser = New System.Windows.Forms.Label()
        Me.btFormReturn = New System.Windows.Forms.Button()
        Me.lbTime = New System.Windows.Forms.Label()
        Me.lbTotalPrice = New System.Windows.Forms.Label()
        Me.lbHdrTaxFee = New System.Windows.Forms.Label()
        Me.tmLogout = New System.Windows.Forms.Timer(Me.components)
        Me.tmClock = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbQty = New System.Windows.Forms.Label()
        Me.lbTotalTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btFind = New System.Windows.Forms.Button()
        Me.btOpenItem = New System.Windows.Forms.Button()
        Me.lbCst = New System.Windows.Forms.Label()
        Me.txtRefNo = New System.Windows.Forms.TextBox()
        Me.lblRefNo = New System.Windows.Forms.Label()
        Me.panelDeposit = New System.Windows.Forms.Panel()
        Me.lbBalanceTitle = New System.Windows.Forms.Label()
        Me.lblBalanceAmt = New System.Windows.Forms.Label()
        Me.lbDepositTitle = New System.Windows.Forms.Label()
        Me.lblDepositAmt = New System.Windows.Forms.Label()
        Me.btCstDlg = New System.Windows.Forms.Button()
        Me.tmCst = New System.Windows.Forms.Timer(Me.components)
        Me.btInvoice = New System.Windows.Forms.Button()
        Me.btStoItmInfo = New System.Windows.Forms.Button()
        Me.btCstList = New System.Windows.Forms.Button()
        Me.pbxImage = New System.Windows.Forms.PictureBox()
        Me.imgStoItem = New System.Windows.Forms.ImageList(Me.components)
        Me.PnlFooter = New System.Windows.Forms.Panel()
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.panelDeposit.SuspendLayout()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgOrder
        '
        Me.dgOrder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgOrder.BackgroundColor = System.Drawing.Color.White
        Me.dgOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOrder.Location = New System.Drawing.Point(5, 45)
        Me.dgOrder.Name = "dgOrder"
        Me.dgOrder.Size = New System.Drawing.Size(1790, 885)
        Me.dgOrder.TabIndex = 7
        '
        'btCash
        '
        Me.btCash.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCash.BackColor = System.Drawing.Color.Teal
        Me.btCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCash.ForeColor = System.Drawing.Color.White
        Me.btCash.Image = My.Resources.Resources.payment_48
        Me.btCash.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btCash.Location = New System.Drawing.Point(1801, 1)
        Me.btCash.Name = "btCash"
        Me.btCash.Size = New System.Drawing.Size(99, 66)
        Me.btCash.TabIndex = 12
        Me.btCash.Text = "Cash"
        Me.btCash.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btCash.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCash.UseVisualStyleBackColor = False
        '
        'btOther
        '
        Me.btOther.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOther.BackColor = System.Drawing.Color.Teal
        Me.btOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOther.ForeColor = System.Drawing.Color.White
        Me.btOther.Image = My.Resources.Resources.more_40
        Me.btOther.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btOther.Location = New System.Drawing.Point(1801, 574)
        Me.btOther.Name = "btOther"
        Me.btOther.Size = New System.Drawing.Size(99, 66)
        Me.btOther.TabIndex = 22
        Me.btOther.Text = "Other"
        Me.btOther.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btOther.UseVisualStyleBackColor = False
        '
        'btDelRow
        '
        Me.btDelRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDelRow.BackColor = System.Drawing.Color.Teal
        Me.btDelRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDelRow.ForeColor = System.Drawing.Color.White
        Me.btDelRow.Image = My.Resources.Resources.delete_40
        Me.btDelRow.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btDelRow.Location = New System.Drawing.Point(1801, 136)
        Me.btDelRow.Name = "btDelRow"
        Me.btDelRow.Size = New System.Drawing.Size(99, 66)
        Me.btDelRow.TabIndex = 14
        Me.btDelRow.Text = "Delete"
        Me.btDelRow.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btDelRow.UseVisualStyleBackColor = False
        '
        'btAddDiscount
        '
        Me.btAddDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btAddDiscount.BackColor = System.Drawing.Color.Teal
        Me.btAddDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAddDiscount.ForeColor = System.Drawing.Color.White
        Me.btAddDiscount.Image = My.Resources.Resources.sign_percentage_48
        Me.btAddDiscount.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btAddDiscount.Location = New System.Drawing.Point(1801, 203)
        Me.btAddDiscount.Name = "btAddDiscount"
        Me.btAddDiscount.Size = New System.Drawing.Size(99, 66)
        Me.btAddDiscount.TabIndex = 15
        Me.btAddDiscount.Text = "Discount"
        Me.btAddDiscount.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btAddDiscount.UseVisualStyleBackColor = False
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Teal
        Me.btExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ForeColor = System.Drawing.Color.White
        Me.btExit.Image = My.Resources.Resources.exit_40
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btExit.Location = New System.Drawing.Point(1801, 678)
        Me.btExit.Name = "btExit"
        Me.btExit.Size = New System.Drawing.Size(99, 66)
        Me.btExit.TabIndex = 24
        Me.btExit.Text = "F12 Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btExit.UseVisualStyleBackColor = False
        '
        'btOpenDrawer
        '
        Me.btOpenDrawer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOpenDrawer.BackColor = System.Drawing.Color.Teal
        Me.btOpenDrawer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOpenDrawer.ForeColor = System.Drawing.Color.White
        Me.btOpenDrawer.Image = My.Resources.Resources.Drawer_40
        Me.btOpenDrawer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btOpenDrawer.Location = New System.Drawing.Point(1801, 270)
        Me.btOpenDrawer.Name = "btOpenDrawer"
        Me.btOpenDrawer.Size = New System.Drawing.Size(99, 66)
        Me.btOpenDrawer.TabIndex = 16
        Me.btOpenDrawer.Text = "Drawer"
        Me.btOpenDrawer.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btOpenDrawer.UseVisualStyleBackColor = False
        '
        'btRpt
        '
        Me.btRpt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRpt.BackColor = System.Drawing.Color.Teal
        Me.btRpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRpt.ForeColor = System.Drawing.Color.White
        Me.btRpt.Image = My.Resources.Resources.chart_48
        Me.btRpt.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btRpt.Location = New System.Drawing.Point(1801, 337)
        Me.btRpt.Name = "btRpt"
        Me.btRpt.Size = New System.Drawing.Size(99, 66)
        Me.btRpt.TabIndex = 17
        Me.btRpt.Text = "Report"
        Me.btRpt.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btRpt.UseVisualStyleBackColor = False
        '
        'txtBarcode
        '
        Me.txtBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBarcode.Location = New System.Drawing.Point(128, 12)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(148, 24)
        Me.txtBarcode.TabIndex = 2
        '
        'lbBarcodeError
        '
        Me.lbBarcodeError.AutoSize = True
        Me.lbBarcodeError.BackColor = System.Drawing.Color.DarkRed
        Me.lbBarcodeError.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBarcodeError.ForeColor = System.Drawing.Color.White
        Me.lbBarcodeError.Location = New System.Drawing.Point(283, 11)
        Me.lbBarcodeError.Name = "lbBarcodeError"
        Me.lbBarcodeError.Size = New System.Drawing.Size(85, 25)
        Me.lbBarcodeError.TabIndex = 3
        Me.lbBarcodeError.Text = "No Item"
        '
        'lbLoginUser
        '
        Me.lbLoginUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLoginUser.ForeColor = System.Drawing.Color.White
        Me.lbLoginUser.Location = New System.Drawing.Point(374, 15)
        Me.lbLoginUser.Name = "lbLoginUser"
        Me.lbLoginUser.Size = New System.Drawing.Size(148, 23)
        Me.lbLoginUser.TabIndex = 4
        Me.lbLoginUser.Text = "lbLoginUser"
        '
        'btFormReturn
        '
        Me.btFormReturn.Location = New System.Drawing.Point(-9, 10)
        Me.btFormReturn.Name = "btFormReturn"
        Me.btFormReturn.Size = New System.Drawing.Size(75, 23)
        Me.btFormReturn.TabIndex = 0
        Me.btFormReturn.Text = "Return"
        Me.btFormReturn.UseVisualStyleBackColor = True
        '
        'lbTime
        '
        Me.lbTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTime.ForeColor = System.Drawing.Color.White
        Me.lbTime.Location = New System.Drawing.Point(1688, 13)
        Me.lbTime.Name = "lbTime"
        Me.lbTime.Size = New System.Drawing.Size(107, 23)
        Me.lbTime.TabIndex = 6
        Me.lbTime.Text = "lbTime"
        Me.lbTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTotalPrice
        '
        Me.lbTotalPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalPrice.BackColor = System.Drawing.Color.Black
        Me.lbTotalPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalPrice.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalPrice.Location = New System.Drawing.Point(83, 27)
        Me.lbTotalPrice.Name = "lbTotalPrice"
        Me.lbTotalPrice.Size = New System.Drawing.Size(264, 55)
        Me.lbTotalPrice.TabIndex = 3
        Me.lbTotalPrice.Text = "1,000.00"
        Me.lbTotalPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbHdrTaxFee
        '
        Me.lbHdrTaxFee.BackColor = System.Drawing.Color.Black
        Me.lbHdrTaxFee.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrTaxFee.ForeColor = System.Drawing.Color.White
        Me.lbHdrTaxFee.Location = New System.Drawing.Point(3, -1)
        Me.lbHdrTaxFee.Name = "lbHdrTaxFee"
        Me.lbHdrTaxFee.Size = New System.Drawing.Size(148, 30)
        Me.lbHdrTaxFee.TabIndex = 0
        Me.lbHdrTaxFee.Text = "RM 1,000.00"
        Me.lbHdrTaxFee.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmLogout
        '
        Me.tmLogout.Interval = 15000
        '
        'tmClock
        '
        Me.tmClock.Interval = 1000
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.lbQty)
        Me.Panel1.Controls.Add(Me.lbTotalTitle)
        Me.Panel1.Controls.Add(Me.lbHdrTaxFee)
        Me.Panel1.Controls.Add(Me.lbTotalPrice)
        Me.Panel1.Location = New System.Drawing.Point(2, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(352, 86)
        Me.Panel1.TabIndex = 8
        '
        'lbQty
        '
        Me.lbQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbQty.BackColor = System.Drawing.Color.Black
        Me.lbQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbQty.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbQty.Location = New System.Drawing.Point(13, 56)
        Me.lbQty.Name = "lbQty"
        Me.lbQty.Size = New System.Drawing.Size(123, 18)
        Me.lbQty.TabIndex = 2
        Me.lbQty.Text = "Total (RM)"
        Me.lbQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTotalTitle
        '
        Me.lbTotalTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalTitle.BackColor = System.Drawing.Color.Black
        Me.lbTotalTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalTitle.Location = New System.Drawing.Point(196, 5)
        Me.lbTotalTitle.Name = "lbTotalTitle"
        Me.lbTotalTitle.Size = New System.Drawing.Size(138, 18)
        Me.lbTotalTitle.TabIndex = 1
        Me.lbTotalTitle.Text = "Total (RM)"
        Me.lbTotalTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Barcode"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btFind
        '
        Me.btFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btFind.BackColor = System.Drawing.Color.Teal
        Me.btFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFind.ForeColor = System.Drawing.Color.White
        Me.btFind.Image = My.Resources.Resources.Search_36
        Me.btFind.Location = New System.Drawing.Point(1801, 404)
        Me.btFind.Name = "btFind"
        Me.btFind.Size = New System.Drawing.Size(99, 66)
        Me.btFind.TabIndex = 18
        Me.btFind.Text = "Find"
        Me.btFind.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btFind.UseVisualStyleBackColor = False
        '
        'btOpenItem
        '
        Me.btOpenItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOpenItem.BackColor = System.Drawing.Color.Teal
        Me.btOpenItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOpenItem.ForeColor = System.Drawing.Color.White
        Me.btOpenItem.Image = My.Resources.Resources.item_48
        Me.btOpenItem.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btOpenItem.Location = New System.Drawing.Point(1801, 471)
        Me.btOpenItem.Name = "btOpenItem"
        Me.btOpenItem.Size = New System.Drawing.Size(99, 66)
        Me.btOpenItem.TabIndex = 19
        Me.btOpenItem.Text = "Open item"
        Me.btOpenItem.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btOpenItem.UseVisualStyleBackColor = False
        '
        'lbCst
        '
        Me.lbCst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCst.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCst.ForeColor = System.Drawing.Color.GreenYellow
        Me.lbCst.Location = New System.Drawing.Point(528, 15)
        Me.lbCst.Name = "lbCst"
        Me.lbCst.Size = New System.Drawing.Size(1154, 20)
        Me.lbCst.TabIndex = 5
        Me.lbCst.Text = "Cust"
        Me.lbCst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRefNo.Location = New System.Drawing.Point(600, 50)
        Me.txtRefNo.MaxLength = 15
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(160, 29)
        Me.txtRefNo.TabIndex = 11
        '
        'lblRefNo
        '
        Me.lblRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRefNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefNo.ForeColor = System.Drawing.Color.White
        Me.lblRefNo.Location = New System.Drawing.Point(600, 15)
        Me.lblRefNo.Name = "lblRefNo"
        Me.lblRefNo.Size = New System.Drawing.Size(102, 28)
        Me.lblRefNo.TabIndex = 10
        Me.lblRefNo.Text = "Ref. No"
        Me.lblRefNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelDeposit
        '
        Me.panelDeposit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panelDeposit.BackColor = System.Drawing.Color.Black
        Me.panelDeposit.Controls.Add(Me.lbBalanceTitle)
        Me.panelDeposit.Controls.Add(Me.lblBalanceAmt)
        Me.panelDeposit.Controls.Add(Me.lbDepositTitle)
        Me.panelDeposit.Controls.Add(Me.lblDepositAmt)
        Me.panelDeposit.Location = New System.Drawing.Point(353, 8)
        Me.panelDeposit.Name = "panelDeposit"
        Me.panelDeposit.Size = New System.Drawing.Size(241, 86)
        Me.panelDeposit.TabIndex = 9
        '
        'lbBalanceTitle
        '
        Me.lbBalanceTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbBalanceTitle.AutoSize = True
        Me.lbBalanceTitle.BackColor = System.Drawing.Color.Black
        Me.lbBalanceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBalanceTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbBalanceTitle.Location = New System.Drawing.Point(11, 55)
        Me.lbBalanceTitle.Name = "lbBalanceTitle"
        Me.lbBalanceTitle.Size = New System.Drawing.Size(102, 16)
        Me.lbBalanceTitle.TabIndex = 2
        Me.lbBalanceTitle.Text = "Balance (RM)"
        Me.lbBalanceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBalanceAmt
        '
        Me.lblBalanceAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBalanceAmt.BackColor = System.Drawing.Color.Black
        Me.lblBalanceAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalanceAmt.ForeColor = System.Drawing.Color.Aquamarine
        Me.lblBalanceAmt.Location = New System.Drawing.Point(120, 48)
        Me.lblBalanceAmt.Name = "lblBalanceAmt"
        Me.lblBalanceAmt.Size = New System.Drawing.Size(118, 27)
        Me.lblBalanceAmt.TabIndex = 3
        Me.lblBalanceAmt.Text = "1,000.00"
        Me.lblBalanceAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDepositTitle
        '
        Me.lbDepositTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDepositTitle.AutoSize = True
        Me.lbDepositTitle.BackColor = System.Drawing.Color.Black
        Me.lbDepositTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDepositTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbDepositTitle.Location = New System.Drawing.Point(10, 19)
        Me.lbDepositTitle.Name = "lbDepositTitle"
        Me.lbDepositTitle.Size = New System.Drawing.Size(99, 16)
        Me.lbDepositTitle.TabIndex = 0
        Me.lbDepositTitle.Text = "Deposit (RM)"
        Me.lbDepositTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDepositAmt
        '
        Me.lblDepositAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositAmt.BackColor = System.Drawing.Color.Black
        Me.lblDepositAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepositAmt.ForeColor = System.Drawing.Color.Aquamarine
        Me.lblDepositAmt.Location = New System.Drawing.Point(115, 11)
        Me.lblDepositAmt.Name = "lblDepositAmt"
        Me.lblDepositAmt.Size = New System.Drawing.Size(123, 27)
        Me.lblDepositAmt.TabIndex = 1
        Me.lblDepositAmt.Text = "1,000.00"
        Me.lblDepositAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btCstDlg
        '
        Me.btCstDlg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCstDlg.BackColor = System.Drawing.Color.Teal
        Me.btCstDlg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCstDlg.ForeColor = System.Drawing.Color.White
        Me.btCstDlg.Image = My.Resources.Resources.customer_48
        Me.btCstDlg.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btCstDlg.Location = New System.Drawing.Point(1801, 543)
        Me.btCstDlg.Name = "btCstDlg"
        Me.btCstDlg.Size = New System.Drawing.Size(99, 66)
        Me.btCstDlg.TabIndex = 21
        Me.btCstDlg.Text = "Customer Dialog"
        Me.btCstDlg.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btCstDlg.UseVisualStyleBackColor = False
        '
        'btInvoice
        '
        Me.btInvoice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btInvoice.BackColor = System.Drawing.Color.Teal
        Me.btInvoice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btInvoice.ForeColor = System.Drawing.Color.White
        Me.btInvoice.Image = My.Resources.Resources.invoice_48
        Me.btInvoice.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btInvoice.Location = New System.Drawing.Point(1801, 69)
        Me.btInvoice.Name = "btInvoice"
        Me.btInvoice.Size = New System.Drawing.Size(99, 66)
        Me.btInvoice.TabIndex = 13
        Me.btInvoice.Text = "Invoice"
        Me.btInvoice.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btInvoice.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btInvoice.UseVisualStyleBackColor = False
        '
        'btStoItmInfo
        '
        Me.btStoItmInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btStoItmInfo.BackColor = System.Drawing.Color.Teal
        Me.btStoItmInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btStoItmInfo.ForeColor = System.Drawing.Color.White
        Me.btStoItmInfo.Image = My.Resources.Resources.history_64
        Me.btStoItmInfo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btStoItmInfo.Location = New System.Drawing.Point(1801, 625)
        Me.btStoItmInfo.Name = "btStoItmInfo"
        Me.btStoItmInfo.Size = New System.Drawing.Size(99, 66)
        Me.btStoItmInfo.TabIndex = 23
        Me.btStoItmInfo.Text = "Purchase History"
        Me.btStoItmInfo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btStoItmInfo.UseVisualStyleBackColor = False
        '
        'btCstList
        '
        Me.btCstList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCstList.BackColor = System.Drawing.Color.Teal
        Me.btCstList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCstList.ForeColor = System.Drawing.Color.White
        Me.btCstList.Image = My.Resources.Resources.customer_48
        Me.btCstList.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btCstList.Location = New System.Drawing.Point(1801, 476)
        Me.btCstList.Name = "btCstList"
        Me.btCstList.Size = New System.Drawing.Size(99, 66)
        Me.btCstList.TabIndex = 20
        Me.btCstList.Text = "Customer List"
        Me.btCstList.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btCstList.UseVisualStyleBackColor = False
        '
        'pbxImage
        '
        Me.pbxImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxImage.Location = New System.Drawing.Point(1690, 0)
        Me.pbxImage.Name = "pbxImage"
        Me.pbxImage.Size = New System.Drawing.Size(100, 100)
        Me.pbxImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxImage.TabIndex = 25
        Me.pbxImage.TabStop = False
        '
        'imgStoItem
        '
        Me.imgStoItem.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgStoItem.ImageSize = New System.Drawing.Size(256, 256)
        Me.imgStoItem.TransparentColor = System.Drawing.Color.Transparent
        '
        'PnlFooter
        '
        Me.PnlFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlFooter.Controls.Add(Me.Panel1)
        Me.PnlFooter.Controls.Add(Me.pbxImage)
        Me.PnlFooter.Controls.Add(Me.txtRefNo)
        Me.PnlFooter.Controls.Add(Me.lblRefNo)
        Me.PnlFooter.Controls.Add(Me.panelDeposit)
        Me.PnlFooter.Location = New System.Drawing.Point(5, 935)
        Me.PnlFooter.MinimumSize = New System.Drawing.Size(0, 91)
        Me.PnlFooter.Name = "PnlFooter"
        Me.PnlFooter.Size = New System.Drawing.Size(1790, 100)
        Me.PnlFooter.TabIndex = 27
        '
        'frmMainRetail
        '
        Me.AcceptButton = Me.btFormReturn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(1904, 1041)
        Me.Controls.Add(Me.dgOrder)
        Me.Controls.Add(Me.PnlFooter)
        Me.Controls.Add(Me.btCstList)
        Me.Controls.Add(Me.btStoItmInfo)
        Me.Controls.Add(Me.btInvoice)
        Me.Controls.Add(Me.btCstDlg)
        Me.Controls.Add(Me.lbCst)
        Me.Controls.Add(Me.lbTime)
        Me.Controls.Add(Me.btFormReturn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbLoginUser)
        Me.Controls.Add(Me.lbBarcodeError)
        Me.Controls.Add(Me.txtBarcode)
        Me.Controls.Add(Me.btOpenItem)
        Me.Controls.Add(Me.btFind)
        Me.Controls.Add(Me.btRpt)
        Me.Controls.Add(Me.btOpenDrawer)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btAddDiscount)
        Me.Controls.Add(Me.btDelRow)
        Me.Controls.Add(Me.btOther)
        Me.Controls.Add(Me.btCash)
        Me.KeyPreview = True
        Me.Name = "frmMainRetail"
        Me.Text = "frmRetailMain"
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.panelDeposit.ResumeLayout(False)
        Me.panelDeposit.PerformLayout()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlFooter.ResumeLayout(False)
        Me.PnlFooter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
