Partial Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems9 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker17 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems12 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker18 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker19 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems15 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker20 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker21 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems13 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker22 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker23 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems10 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker24 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker25 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems17 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker26 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker27 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems22 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker28 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker29 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems14 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker30 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker31 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems19 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker32 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker33 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems16 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker34 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker35 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems18 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker36 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker37 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems20 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker38 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker39 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems25 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker40 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker41 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems21 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker42 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker43 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems26 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker44 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker45 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems23 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker46 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker47 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems30 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker48 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker49 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems28 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker50 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker51 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems29 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker52 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker53 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems31 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker54 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker55 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems24 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker56 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker57 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems11 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker58 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker59 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems27 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker60 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainRetailTouch))
        Dim cBlendItems7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgOrder = New System.Windows.Forms.DataGridView()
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
        Me.panelDeposit = New System.Windows.Forms.Panel()
        Me.lbBalanceTitle = New System.Windows.Forms.Label()
        Me.lblBalanceAmt = New System.Windows.Forms.Label()
        Me.lbDepositTitle = New System.Windows.Forms.Label()
        Me.lblDepositAmt = New System.Windows.Forms.Label()
        Me.lbQty = New System.Windows.Forms.Label()
        Me.lbTotalTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbCst = New System.Windows.Forms.Label()
        Me.txtRefNo = New System.Windows.Forms.TextBox()
        Me.lbRefNo = New System.Windows.Forms.Label()
        Me.tmCst = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlOdrList = New System.Windows.Forms.Panel()
        Me.btStoItmInfo = New CButtonLib.CButton()
        Me.btDepositInvoice = New CButtonLib.CButton()
        Me.btDepositList = New CButtonLib.CButton()
        Me.btOther = New CButtonLib.CButton()
        Me.btOpenItem = New CButtonLib.CButton()
        Me.btCstDlg = New CButtonLib.CButton()
        Me.btFind = New CButtonLib.CButton()
        Me.btReplaceCard = New CButtonLib.CButton()
        Me.btPaidDebitCard = New CButtonLib.CButton()
        Me.btDeposit = New CButtonLib.CButton()
        Me.btCheckBalance = New CButtonLib.CButton()
        Me.btCstList = New CButtonLib.CButton()
        Me.btKnockOff = New CButtonLib.CButton()
        Me.btInvoice = New CButtonLib.CButton()
        Me.btAddDiscount = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.btNewCust = New CButtonLib.CButton()
        Me.btRpt = New CButtonLib.CButton()
        Me.btOpenDrawer = New CButtonLib.CButton()
        Me.btCash = New CButtonLib.CButton()
        Me.btFinance = New CButtonLib.CButton()
        Me.btDelRow = New CButtonLib.CButton()
        Me.btQty = New CButtonLib.CButton()
        Me.tblpnlCmdDel = New System.Windows.Forms.TableLayoutPanel()
        Me.btDelRowOpt = New CButtonLib.CButton()
        Me.tblpnlCmdCash = New System.Windows.Forms.TableLayoutPanel()
        Me.btCashOpt = New CButtonLib.CButton()
        Me.pnlCatMn = New System.Windows.Forms.Panel()
        Me.ctlBtnAryCat = New mPos.ctrlBtnAry()
        Me.ctlBtnAryItm = New mPos.ctrlBtnAry()
        Me.btEdit = New CButtonLib.CButton()
        Me.btPLU = New CButtonLib.CButton()
        Me.btMore = New CButtonLib.CButton()
        Me.btHoldBill = New CButtonLib.CButton()
        Me.tblpnlCmd = New System.Windows.Forms.TableLayoutPanel()
        Me.btDtlDn = New System.Windows.Forms.Button()
        Me.btDtlUp = New System.Windows.Forms.Button()
        Me.btQtyX3 = New System.Windows.Forms.Button()
        Me.btQtyX1 = New System.Windows.Forms.Button()
        Me.btQtyX2 = New System.Windows.Forms.Button()
        Me.btReleaseBill = New CButtonLib.CButton()
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.panelDeposit.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlOdrList.SuspendLayout()
        Me.tblpnlCmdDel.SuspendLayout()
        Me.tblpnlCmdCash.SuspendLayout()
        Me.pnlCatMn.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgOrder
        '
        Me.dgOrder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.dgOrder.BackgroundColor = System.Drawing.Color.White
        Me.dgOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOrder.Location = New System.Drawing.Point(3, 0)
        Me.dgOrder.Name = "dgOrder"
        Me.dgOrder.Size = New System.Drawing.Size(549, 441)
        Me.dgOrder.TabIndex = 0
        '
        'txtBarcode
        '
        Me.txtBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBarcode.Location = New System.Drawing.Point(99, 12)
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
        Me.lbBarcodeError.Location = New System.Drawing.Point(253, 12)
        Me.lbBarcodeError.Name = "lbBarcodeError"
        Me.lbBarcodeError.Size = New System.Drawing.Size(85, 25)
        Me.lbBarcodeError.TabIndex = 3
        Me.lbBarcodeError.Text = "No Item"
        '
        'lbLoginUser
        '
        Me.lbLoginUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLoginUser.ForeColor = System.Drawing.Color.White
        Me.lbLoginUser.Location = New System.Drawing.Point(344, 13)
        Me.lbLoginUser.Name = "lbLoginUser"
        Me.lbLoginUser.Size = New System.Drawing.Size(119, 23)
        Me.lbLoginUser.TabIndex = 4
        Me.lbLoginUser.Text = "lbLoginUser"
        '
        'btFormReturn
        '
        Me.btFormReturn.Location = New System.Drawing.Point(9, 12)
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
        Me.lbTime.Location = New System.Drawing.Point(1114, 12)
        Me.lbTime.Name = "lbTime"
        Me.lbTime.Size = New System.Drawing.Size(110, 23)
        Me.lbTime.TabIndex = 6
        Me.lbTime.Text = "lbTime"
        Me.lbTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTotalPrice
        '
        Me.lbTotalPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalPrice.BackColor = System.Drawing.Color.Black
        Me.lbTotalPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalPrice.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalPrice.Location = New System.Drawing.Point(318, 29)
        Me.lbTotalPrice.Name = "lbTotalPrice"
        Me.lbTotalPrice.Size = New System.Drawing.Size(228, 55)
        Me.lbTotalPrice.TabIndex = 4
        Me.lbTotalPrice.Text = "1,000.00"
        Me.lbTotalPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbHdrTaxFee
        '
        Me.lbHdrTaxFee.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbHdrTaxFee.BackColor = System.Drawing.Color.Black
        Me.lbHdrTaxFee.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrTaxFee.ForeColor = System.Drawing.Color.White
        Me.lbHdrTaxFee.Location = New System.Drawing.Point(256, 6)
        Me.lbHdrTaxFee.Name = "lbHdrTaxFee"
        Me.lbHdrTaxFee.Size = New System.Drawing.Size(171, 18)
        Me.lbHdrTaxFee.TabIndex = 1
        Me.lbHdrTaxFee.Text = "RM 1,000.00"
        Me.lbHdrTaxFee.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.panelDeposit)
        Me.Panel1.Controls.Add(Me.lbQty)
        Me.Panel1.Controls.Add(Me.lbTotalTitle)
        Me.Panel1.Controls.Add(Me.lbHdrTaxFee)
        Me.Panel1.Controls.Add(Me.lbTotalPrice)
        Me.Panel1.Location = New System.Drawing.Point(3, 481)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(549, 86)
        Me.Panel1.TabIndex = 3
        '
        'panelDeposit
        '
        Me.panelDeposit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelDeposit.BackColor = System.Drawing.Color.Black
        Me.panelDeposit.Controls.Add(Me.lbBalanceTitle)
        Me.panelDeposit.Controls.Add(Me.lblBalanceAmt)
        Me.panelDeposit.Controls.Add(Me.lbDepositTitle)
        Me.panelDeposit.Controls.Add(Me.lblDepositAmt)
        Me.panelDeposit.Location = New System.Drawing.Point(2, 0)
        Me.panelDeposit.Name = "panelDeposit"
        Me.panelDeposit.Size = New System.Drawing.Size(248, 86)
        Me.panelDeposit.TabIndex = 0
        '
        'lbBalanceTitle
        '
        Me.lbBalanceTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbBalanceTitle.BackColor = System.Drawing.Color.Black
        Me.lbBalanceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBalanceTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbBalanceTitle.Location = New System.Drawing.Point(4, 48)
        Me.lbBalanceTitle.Name = "lbBalanceTitle"
        Me.lbBalanceTitle.Size = New System.Drawing.Size(98, 32)
        Me.lbBalanceTitle.TabIndex = 2
        Me.lbBalanceTitle.Text = "Balance (RM)"
        Me.lbBalanceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBalanceAmt
        '
        Me.lblBalanceAmt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBalanceAmt.BackColor = System.Drawing.Color.Black
        Me.lblBalanceAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalanceAmt.ForeColor = System.Drawing.Color.Aquamarine
        Me.lblBalanceAmt.Location = New System.Drawing.Point(74, 52)
        Me.lblBalanceAmt.Name = "lblBalanceAmt"
        Me.lblBalanceAmt.Size = New System.Drawing.Size(170, 27)
        Me.lblBalanceAmt.TabIndex = 3
        Me.lblBalanceAmt.Text = "1,000.00"
        Me.lblBalanceAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDepositTitle
        '
        Me.lbDepositTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDepositTitle.BackColor = System.Drawing.Color.Black
        Me.lbDepositTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDepositTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbDepositTitle.Location = New System.Drawing.Point(5, 11)
        Me.lbDepositTitle.Name = "lbDepositTitle"
        Me.lbDepositTitle.Size = New System.Drawing.Size(97, 32)
        Me.lbDepositTitle.TabIndex = 0
        Me.lbDepositTitle.Text = "Deposit (RM)"
        Me.lbDepositTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDepositAmt
        '
        Me.lblDepositAmt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositAmt.BackColor = System.Drawing.Color.Black
        Me.lblDepositAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepositAmt.ForeColor = System.Drawing.Color.Aquamarine
        Me.lblDepositAmt.Location = New System.Drawing.Point(74, 15)
        Me.lblDepositAmt.Name = "lblDepositAmt"
        Me.lblDepositAmt.Size = New System.Drawing.Size(170, 27)
        Me.lblDepositAmt.TabIndex = 1
        Me.lblDepositAmt.Text = "1,000.00"
        Me.lblDepositAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbQty
        '
        Me.lbQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbQty.BackColor = System.Drawing.Color.Black
        Me.lbQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbQty.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbQty.Location = New System.Drawing.Point(256, 45)
        Me.lbQty.Name = "lbQty"
        Me.lbQty.Size = New System.Drawing.Size(54, 35)
        Me.lbQty.TabIndex = 3
        Me.lbQty.Text = "Total (RM)"
        Me.lbQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTotalTitle
        '
        Me.lbTotalTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalTitle.BackColor = System.Drawing.Color.Black
        Me.lbTotalTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalTitle.Location = New System.Drawing.Point(448, 6)
        Me.lbTotalTitle.Name = "lbTotalTitle"
        Me.lbTotalTitle.Size = New System.Drawing.Size(98, 18)
        Me.lbTotalTitle.TabIndex = 2
        Me.lbTotalTitle.Text = "Total (RM)"
        Me.lbTotalTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Barcode"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbCst
        '
        Me.lbCst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCst.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCst.ForeColor = System.Drawing.Color.GreenYellow
        Me.lbCst.Location = New System.Drawing.Point(469, 12)
        Me.lbCst.Name = "lbCst"
        Me.lbCst.Size = New System.Drawing.Size(639, 24)
        Me.lbCst.TabIndex = 5
        Me.lbCst.Text = "Cust"
        Me.lbCst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRefNo.Location = New System.Drawing.Point(114, 447)
        Me.txtRefNo.MaxLength = 15
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(185, 29)
        Me.txtRefNo.TabIndex = 2
        '
        'lbRefNo
        '
        Me.lbRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbRefNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRefNo.ForeColor = System.Drawing.Color.White
        Me.lbRefNo.Location = New System.Drawing.Point(3, 448)
        Me.lbRefNo.Name = "lbRefNo"
        Me.lbRefNo.Size = New System.Drawing.Size(105, 28)
        Me.lbRefNo.TabIndex = 1
        Me.lbRefNo.Text = "Ref. No"
        Me.lbRefNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 42)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgOrder)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbRefNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRefNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlOdrList)
        Me.SplitContainer1.Size = New System.Drawing.Size(1212, 570)
        Me.SplitContainer1.SplitterDistance = 564
        Me.SplitContainer1.TabIndex = 7
        '
        'pnlOdrList
        '
        Me.pnlOdrList.BackColor = System.Drawing.Color.DarkSlateGray
        Me.pnlOdrList.Controls.Add(Me.btReleaseBill)
        Me.pnlOdrList.Controls.Add(Me.btStoItmInfo)
        Me.pnlOdrList.Controls.Add(Me.btDepositInvoice)
        Me.pnlOdrList.Controls.Add(Me.btDepositList)
        Me.pnlOdrList.Controls.Add(Me.btOther)
        Me.pnlOdrList.Controls.Add(Me.btOpenItem)
        Me.pnlOdrList.Controls.Add(Me.btCstDlg)
        Me.pnlOdrList.Controls.Add(Me.btFind)
        Me.pnlOdrList.Controls.Add(Me.btReplaceCard)
        Me.pnlOdrList.Controls.Add(Me.btPaidDebitCard)
        Me.pnlOdrList.Controls.Add(Me.btDeposit)
        Me.pnlOdrList.Controls.Add(Me.btCheckBalance)
        Me.pnlOdrList.Controls.Add(Me.btCstList)
        Me.pnlOdrList.Controls.Add(Me.btKnockOff)
        Me.pnlOdrList.Controls.Add(Me.btInvoice)
        Me.pnlOdrList.Controls.Add(Me.btAddDiscount)
        Me.pnlOdrList.Controls.Add(Me.btExit)
        Me.pnlOdrList.Controls.Add(Me.btNewCust)
        Me.pnlOdrList.Controls.Add(Me.btRpt)
        Me.pnlOdrList.Controls.Add(Me.btOpenDrawer)
        Me.pnlOdrList.Controls.Add(Me.btCash)
        Me.pnlOdrList.Controls.Add(Me.btFinance)
        Me.pnlOdrList.Controls.Add(Me.btDelRow)
        Me.pnlOdrList.Controls.Add(Me.btQty)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmdDel)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmdCash)
        Me.pnlOdrList.Controls.Add(Me.pnlCatMn)
        Me.pnlOdrList.Controls.Add(Me.btEdit)
        Me.pnlOdrList.Controls.Add(Me.btPLU)
        Me.pnlOdrList.Controls.Add(Me.btMore)
        Me.pnlOdrList.Controls.Add(Me.btHoldBill)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmd)
        Me.pnlOdrList.Controls.Add(Me.btDtlDn)
        Me.pnlOdrList.Controls.Add(Me.btDtlUp)
        Me.pnlOdrList.Controls.Add(Me.btQtyX3)
        Me.pnlOdrList.Controls.Add(Me.btQtyX1)
        Me.pnlOdrList.Controls.Add(Me.btQtyX2)
        Me.pnlOdrList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOdrList.ForeColor = System.Drawing.Color.Black
        Me.pnlOdrList.Location = New System.Drawing.Point(0, 0)
        Me.pnlOdrList.Name = "pnlOdrList"
        Me.pnlOdrList.Size = New System.Drawing.Size(644, 570)
        Me.pnlOdrList.TabIndex = 0
        '
        'btStoItmInfo
        '
        Me.btStoItmInfo.BackColor = System.Drawing.Color.Transparent
        Me.btStoItmInfo.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btStoItmInfo.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems2.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btStoItmInfo.ColorFillBlend = cBlendItems2
        Me.btStoItmInfo.Corners.LowerLeft = 8
        Me.btStoItmInfo.Corners.LowerRight = 10
        Me.btStoItmInfo.Corners.UpperLeft = 50
        Me.btStoItmInfo.Corners.UpperRight = 8
        Me.btStoItmInfo.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btStoItmInfo.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btStoItmInfo.FocalPoints.FocusPtX = 0.0R
        Me.btStoItmInfo.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btStoItmInfo.FocusPtTracker = DesignerRectTracker4
        Me.btStoItmInfo.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btStoItmInfo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btStoItmInfo.ImageIndex = 0
        Me.btStoItmInfo.ImageSize = New System.Drawing.Size(32, 32)
        Me.btStoItmInfo.Location = New System.Drawing.Point(294, 373)
        Me.btStoItmInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.btStoItmInfo.Name = "btStoItmInfo"
        Me.btStoItmInfo.SideImage = My.Resources.Resources.history_64
        Me.btStoItmInfo.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btStoItmInfo.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btStoItmInfo.Size = New System.Drawing.Size(109, 58)
        Me.btStoItmInfo.TabIndex = 28
        Me.btStoItmInfo.Text = "Purchase History"
        Me.btStoItmInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btStoItmInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btStoItmInfo.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btStoItmInfo.TextShadow = System.Drawing.Color.Black
        Me.btStoItmInfo.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDepositInvoice
        '
        Me.btDepositInvoice.BackColor = System.Drawing.Color.Transparent
        Me.btDepositInvoice.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDepositInvoice.CenterPtTracker = DesignerRectTracker5
        cBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems5.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btDepositInvoice.ColorFillBlend = cBlendItems5
        Me.btDepositInvoice.Corners.LowerLeft = 8
        Me.btDepositInvoice.Corners.LowerRight = 10
        Me.btDepositInvoice.Corners.UpperLeft = 50
        Me.btDepositInvoice.Corners.UpperRight = 8
        Me.btDepositInvoice.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btDepositInvoice.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btDepositInvoice.FocalPoints.FocusPtX = 0.0R
        Me.btDepositInvoice.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDepositInvoice.FocusPtTracker = DesignerRectTracker6
        Me.btDepositInvoice.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDepositInvoice.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDepositInvoice.ImageIndex = 0
        Me.btDepositInvoice.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDepositInvoice.Location = New System.Drawing.Point(294, 144)
        Me.btDepositInvoice.Margin = New System.Windows.Forms.Padding(0)
        Me.btDepositInvoice.Name = "btDepositInvoice"
        Me.btDepositInvoice.SideImage = CType(resources.GetObject("btDepositInvoice.SideImage"), System.Drawing.Image)
        Me.btDepositInvoice.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDepositInvoice.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDepositInvoice.Size = New System.Drawing.Size(109, 58)
        Me.btDepositInvoice.TabIndex = 13
        Me.btDepositInvoice.Text = "New Deposit"
        Me.btDepositInvoice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDepositInvoice.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDepositInvoice.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btDepositInvoice.TextShadow = System.Drawing.Color.Black
        Me.btDepositInvoice.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDepositList
        '
        Me.btDepositList.BackColor = System.Drawing.Color.Transparent
        Me.btDepositList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDepositList.CenterPtTracker = DesignerRectTracker7
        cBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems6.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btDepositList.ColorFillBlend = cBlendItems6
        Me.btDepositList.Corners.LowerLeft = 8
        Me.btDepositList.Corners.LowerRight = 10
        Me.btDepositList.Corners.UpperLeft = 50
        Me.btDepositList.Corners.UpperRight = 8
        Me.btDepositList.FocalPoints.CenterPtX = 0.0R
        Me.btDepositList.FocalPoints.CenterPtY = 0.5172414183616638R
        Me.btDepositList.FocalPoints.FocusPtX = 0.0R
        Me.btDepositList.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDepositList.FocusPtTracker = DesignerRectTracker8
        Me.btDepositList.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDepositList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDepositList.ImageIndex = 0
        Me.btDepositList.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDepositList.Location = New System.Drawing.Point(294, 101)
        Me.btDepositList.Margin = New System.Windows.Forms.Padding(0)
        Me.btDepositList.Name = "btDepositList"
        Me.btDepositList.SideImage = My.Resources.Resources.Drawer_40
        Me.btDepositList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDepositList.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDepositList.Size = New System.Drawing.Size(109, 58)
        Me.btDepositList.TabIndex = 10
        Me.btDepositList.Text = "Deposit List"
        Me.btDepositList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDepositList.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDepositList.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btDepositList.TextShadow = System.Drawing.Color.Black
        Me.btDepositList.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOther
        '
        Me.btOther.BackColor = System.Drawing.Color.Transparent
        Me.btOther.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOther.CenterPtTracker = DesignerRectTracker9
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems4.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btOther.ColorFillBlend = cBlendItems4
        Me.btOther.Corners.LowerLeft = 8
        Me.btOther.Corners.LowerRight = 10
        Me.btOther.Corners.UpperLeft = 50
        Me.btOther.Corners.UpperRight = 8
        Me.btOther.FocalPoints.CenterPtX = 0.0R
        Me.btOther.FocalPoints.CenterPtY = 0.5172414183616638R
        Me.btOther.FocalPoints.FocusPtX = 0.0R
        Me.btOther.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOther.FocusPtTracker = DesignerRectTracker10
        Me.btOther.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOther.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOther.ImageIndex = 0
        Me.btOther.ImageSize = New System.Drawing.Size(32, 32)
        Me.btOther.Location = New System.Drawing.Point(294, 54)
        Me.btOther.Margin = New System.Windows.Forms.Padding(0)
        Me.btOther.Name = "btOther"
        Me.btOther.SideImage = My.Resources.Resources.Drawer_40
        Me.btOther.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOther.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btOther.Size = New System.Drawing.Size(109, 58)
        Me.btOther.TabIndex = 7
        Me.btOther.Text = "Others"
        Me.btOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOther.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOther.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btOther.TextShadow = System.Drawing.Color.Black
        Me.btOther.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOpenItem
        '
        Me.btOpenItem.BackColor = System.Drawing.Color.Transparent
        Me.btOpenItem.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOpenItem.CenterPtTracker = DesignerRectTracker11
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btOpenItem.ColorFillBlend = cBlendItems1
        Me.btOpenItem.Corners.LowerLeft = 8
        Me.btOpenItem.Corners.LowerRight = 10
        Me.btOpenItem.Corners.UpperLeft = 50
        Me.btOpenItem.Corners.UpperRight = 8
        Me.btOpenItem.FocalPoints.CenterPtX = 0.49450549483299255R
        Me.btOpenItem.FocalPoints.CenterPtY = 0.4482758939266205R
        Me.btOpenItem.FocalPoints.FocusPtX = 0.0R
        Me.btOpenItem.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOpenItem.FocusPtTracker = DesignerRectTracker12
        Me.btOpenItem.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOpenItem.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOpenItem.ImageIndex = 0
        Me.btOpenItem.ImageSize = New System.Drawing.Size(32, 32)
        Me.btOpenItem.Location = New System.Drawing.Point(294, 11)
        Me.btOpenItem.Margin = New System.Windows.Forms.Padding(0)
        Me.btOpenItem.Name = "btOpenItem"
        Me.btOpenItem.SideImage = My.Resources.Resources.item_48
        Me.btOpenItem.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOpenItem.Size = New System.Drawing.Size(109, 58)
        Me.btOpenItem.TabIndex = 4
        Me.btOpenItem.Text = "Open Item"
        Me.btOpenItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOpenItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOpenItem.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btOpenItem.TextShadow = System.Drawing.Color.Black
        Me.btOpenItem.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCstDlg
        '
        Me.btCstDlg.BackColor = System.Drawing.Color.Transparent
        Me.btCstDlg.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCstDlg.CenterPtTracker = DesignerRectTracker13
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems3.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCstDlg.ColorFillBlend = cBlendItems3
        Me.btCstDlg.Corners.LowerLeft = 8
        Me.btCstDlg.Corners.LowerRight = 10
        Me.btCstDlg.Corners.UpperLeft = 50
        Me.btCstDlg.Corners.UpperRight = 8
        Me.btCstDlg.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btCstDlg.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btCstDlg.FocalPoints.FocusPtX = 0.0R
        Me.btCstDlg.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCstDlg.FocusPtTracker = DesignerRectTracker14
        Me.btCstDlg.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCstDlg.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCstDlg.ImageIndex = 0
        Me.btCstDlg.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCstDlg.Location = New System.Drawing.Point(403, 11)
        Me.btCstDlg.Margin = New System.Windows.Forms.Padding(0)
        Me.btCstDlg.Name = "btCstDlg"
        Me.btCstDlg.SideImage = My.Resources.Resources.customer_48
        Me.btCstDlg.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCstDlg.Size = New System.Drawing.Size(109, 58)
        Me.btCstDlg.TabIndex = 5
        Me.btCstDlg.Text = "Customer Dialog"
        Me.btCstDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCstDlg.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCstDlg.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btCstDlg.TextShadow = System.Drawing.Color.Black
        Me.btCstDlg.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btFind
        '
        Me.btFind.BackColor = System.Drawing.Color.Transparent
        Me.btFind.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btFind.CenterPtTracker = DesignerRectTracker15
        cBlendItems9.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems9.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btFind.ColorFillBlend = cBlendItems9
        Me.btFind.Corners.LowerLeft = 8
        Me.btFind.Corners.LowerRight = 10
        Me.btFind.Corners.UpperLeft = 50
        Me.btFind.Corners.UpperRight = 8
        Me.btFind.FocalPoints.CenterPtX = 0.0R
        Me.btFind.FocalPoints.CenterPtY = 0.5172414183616638R
        Me.btFind.FocalPoints.FocusPtX = 0.0R
        Me.btFind.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btFind.FocusPtTracker = DesignerRectTracker16
        Me.btFind.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btFind.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btFind.ImageIndex = 0
        Me.btFind.ImageSize = New System.Drawing.Size(32, 32)
        Me.btFind.Location = New System.Drawing.Point(403, 54)
        Me.btFind.Margin = New System.Windows.Forms.Padding(0)
        Me.btFind.Name = "btFind"
        Me.btFind.SideImage = My.Resources.Resources.Drawer_40
        Me.btFind.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btFind.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btFind.Size = New System.Drawing.Size(109, 58)
        Me.btFind.TabIndex = 8
        Me.btFind.Text = "Find"
        Me.btFind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFind.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btFind.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btFind.TextShadow = System.Drawing.Color.Black
        Me.btFind.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btReplaceCard
        '
        Me.btReplaceCard.BackColor = System.Drawing.Color.Transparent
        Me.btReplaceCard.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReplaceCard.CenterPtTracker = DesignerRectTracker17
        cBlendItems12.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems12.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btReplaceCard.ColorFillBlend = cBlendItems12
        Me.btReplaceCard.Corners.LowerLeft = 8
        Me.btReplaceCard.Corners.LowerRight = 10
        Me.btReplaceCard.Corners.UpperLeft = 50
        Me.btReplaceCard.Corners.UpperRight = 8
        Me.btReplaceCard.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btReplaceCard.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btReplaceCard.FocalPoints.FocusPtX = 0.0R
        Me.btReplaceCard.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker18.IsActive = False
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReplaceCard.FocusPtTracker = DesignerRectTracker18
        Me.btReplaceCard.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReplaceCard.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReplaceCard.ImageIndex = 0
        Me.btReplaceCard.ImageSize = New System.Drawing.Size(32, 32)
        Me.btReplaceCard.Location = New System.Drawing.Point(512, 144)
        Me.btReplaceCard.Margin = New System.Windows.Forms.Padding(0)
        Me.btReplaceCard.Name = "btReplaceCard"
        Me.btReplaceCard.SideImage = CType(resources.GetObject("btReplaceCard.SideImage"), System.Drawing.Image)
        Me.btReplaceCard.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReplaceCard.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btReplaceCard.Size = New System.Drawing.Size(109, 58)
        Me.btReplaceCard.TabIndex = 15
        Me.btReplaceCard.Text = "Card Replacement"
        Me.btReplaceCard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btReplaceCard.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btReplaceCard.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btReplaceCard.TextShadow = System.Drawing.Color.Black
        Me.btReplaceCard.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btPaidDebitCard
        '
        Me.btPaidDebitCard.BackColor = System.Drawing.Color.Transparent
        Me.btPaidDebitCard.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPaidDebitCard.CenterPtTracker = DesignerRectTracker19
        cBlendItems15.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems15.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btPaidDebitCard.ColorFillBlend = cBlendItems15
        Me.btPaidDebitCard.Corners.LowerLeft = 8
        Me.btPaidDebitCard.Corners.LowerRight = 10
        Me.btPaidDebitCard.Corners.UpperLeft = 50
        Me.btPaidDebitCard.Corners.UpperRight = 8
        Me.btPaidDebitCard.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btPaidDebitCard.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btPaidDebitCard.FocalPoints.FocusPtX = 0.0R
        Me.btPaidDebitCard.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPaidDebitCard.FocusPtTracker = DesignerRectTracker20
        Me.btPaidDebitCard.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btPaidDebitCard.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPaidDebitCard.ImageIndex = 0
        Me.btPaidDebitCard.ImageSize = New System.Drawing.Size(32, 32)
        Me.btPaidDebitCard.Location = New System.Drawing.Point(512, 11)
        Me.btPaidDebitCard.Margin = New System.Windows.Forms.Padding(0)
        Me.btPaidDebitCard.Name = "btPaidDebitCard"
        Me.btPaidDebitCard.SideImage = My.Resources.Resources.abacus_48
        Me.btPaidDebitCard.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPaidDebitCard.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btPaidDebitCard.Size = New System.Drawing.Size(109, 58)
        Me.btPaidDebitCard.TabIndex = 6
        Me.btPaidDebitCard.Text = "Pay by Card"
        Me.btPaidDebitCard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPaidDebitCard.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPaidDebitCard.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btPaidDebitCard.TextShadow = System.Drawing.Color.Black
        Me.btPaidDebitCard.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDeposit
        '
        Me.btDeposit.BackColor = System.Drawing.Color.Transparent
        Me.btDeposit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker21.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeposit.CenterPtTracker = DesignerRectTracker21
        cBlendItems13.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems13.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btDeposit.ColorFillBlend = cBlendItems13
        Me.btDeposit.Corners.LowerLeft = 8
        Me.btDeposit.Corners.LowerRight = 10
        Me.btDeposit.Corners.UpperLeft = 50
        Me.btDeposit.Corners.UpperRight = 8
        Me.btDeposit.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btDeposit.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btDeposit.FocalPoints.FocusPtX = 0.0R
        Me.btDeposit.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker22.IsActive = False
        DesignerRectTracker22.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker22.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeposit.FocusPtTracker = DesignerRectTracker22
        Me.btDeposit.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDeposit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeposit.ImageIndex = 0
        Me.btDeposit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDeposit.Location = New System.Drawing.Point(512, 185)
        Me.btDeposit.Margin = New System.Windows.Forms.Padding(0)
        Me.btDeposit.Name = "btDeposit"
        Me.btDeposit.SideImage = My.Resources.Resources.invoice_48
        Me.btDeposit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeposit.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDeposit.Size = New System.Drawing.Size(109, 58)
        Me.btDeposit.TabIndex = 18
        Me.btDeposit.Text = "Deposit"
        Me.btDeposit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDeposit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDeposit.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btDeposit.TextShadow = System.Drawing.Color.Black
        Me.btDeposit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCheckBalance
        '
        Me.btCheckBalance.BackColor = System.Drawing.Color.Transparent
        Me.btCheckBalance.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker23.IsActive = False
        DesignerRectTracker23.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker23.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCheckBalance.CenterPtTracker = DesignerRectTracker23
        cBlendItems10.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems10.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCheckBalance.ColorFillBlend = cBlendItems10
        Me.btCheckBalance.Corners.LowerLeft = 8
        Me.btCheckBalance.Corners.LowerRight = 10
        Me.btCheckBalance.Corners.UpperLeft = 50
        Me.btCheckBalance.Corners.UpperRight = 8
        Me.btCheckBalance.FocalPoints.CenterPtX = 0.0R
        Me.btCheckBalance.FocalPoints.CenterPtY = 0.5172414183616638R
        Me.btCheckBalance.FocalPoints.FocusPtX = 0.0R
        Me.btCheckBalance.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker24.IsActive = False
        DesignerRectTracker24.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker24.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCheckBalance.FocusPtTracker = DesignerRectTracker24
        Me.btCheckBalance.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCheckBalance.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCheckBalance.ImageIndex = 0
        Me.btCheckBalance.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCheckBalance.Location = New System.Drawing.Point(403, 101)
        Me.btCheckBalance.Margin = New System.Windows.Forms.Padding(0)
        Me.btCheckBalance.Name = "btCheckBalance"
        Me.btCheckBalance.SideImage = My.Resources.Resources.Drawer_40
        Me.btCheckBalance.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCheckBalance.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btCheckBalance.Size = New System.Drawing.Size(109, 58)
        Me.btCheckBalance.TabIndex = 11
        Me.btCheckBalance.Text = "Check Balance"
        Me.btCheckBalance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCheckBalance.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCheckBalance.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btCheckBalance.TextShadow = System.Drawing.Color.Black
        Me.btCheckBalance.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCstList
        '
        Me.btCstList.BackColor = System.Drawing.Color.Transparent
        Me.btCstList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker25.IsActive = False
        DesignerRectTracker25.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker25.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCstList.CenterPtTracker = DesignerRectTracker25
        cBlendItems17.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems17.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCstList.ColorFillBlend = cBlendItems17
        Me.btCstList.Corners.LowerLeft = 8
        Me.btCstList.Corners.LowerRight = 10
        Me.btCstList.Corners.UpperLeft = 50
        Me.btCstList.Corners.UpperRight = 8
        Me.btCstList.FocalPoints.CenterPtX = 0.302752286195755R
        Me.btCstList.FocalPoints.FocusPtX = 0.0R
        Me.btCstList.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker26.IsActive = False
        DesignerRectTracker26.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker26.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCstList.FocusPtTracker = DesignerRectTracker26
        Me.btCstList.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCstList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCstList.ImageIndex = 0
        Me.btCstList.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCstList.Location = New System.Drawing.Point(512, 54)
        Me.btCstList.Margin = New System.Windows.Forms.Padding(0)
        Me.btCstList.Name = "btCstList"
        Me.btCstList.SideImage = My.Resources.Resources.customer_48
        Me.btCstList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCstList.Size = New System.Drawing.Size(109, 58)
        Me.btCstList.TabIndex = 9
        Me.btCstList.Text = "Customer List"
        Me.btCstList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCstList.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCstList.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btCstList.TextShadow = System.Drawing.Color.Black
        Me.btCstList.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btKnockOff
        '
        Me.btKnockOff.BackColor = System.Drawing.Color.Transparent
        Me.btKnockOff.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker27.IsActive = False
        DesignerRectTracker27.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker27.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btKnockOff.CenterPtTracker = DesignerRectTracker27
        cBlendItems22.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems22.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btKnockOff.ColorFillBlend = cBlendItems22
        Me.btKnockOff.Corners.LowerLeft = 8
        Me.btKnockOff.Corners.LowerRight = 10
        Me.btKnockOff.Corners.UpperLeft = 50
        Me.btKnockOff.Corners.UpperRight = 8
        Me.btKnockOff.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btKnockOff.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btKnockOff.FocalPoints.FocusPtX = 0.0R
        Me.btKnockOff.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker28.IsActive = False
        DesignerRectTracker28.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker28.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btKnockOff.FocusPtTracker = DesignerRectTracker28
        Me.btKnockOff.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btKnockOff.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btKnockOff.ImageIndex = 0
        Me.btKnockOff.ImageSize = New System.Drawing.Size(32, 32)
        Me.btKnockOff.Location = New System.Drawing.Point(512, 101)
        Me.btKnockOff.Margin = New System.Windows.Forms.Padding(0)
        Me.btKnockOff.Name = "btKnockOff"
        Me.btKnockOff.SideImage = My.Resources.Resources.Drawer_40
        Me.btKnockOff.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btKnockOff.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btKnockOff.Size = New System.Drawing.Size(109, 58)
        Me.btKnockOff.TabIndex = 12
        Me.btKnockOff.Text = "Knock Off"
        Me.btKnockOff.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btKnockOff.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btKnockOff.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btKnockOff.TextShadow = System.Drawing.Color.Black
        Me.btKnockOff.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btInvoice
        '
        Me.btInvoice.BackColor = System.Drawing.Color.Transparent
        Me.btInvoice.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker29.IsActive = False
        DesignerRectTracker29.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker29.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btInvoice.CenterPtTracker = DesignerRectTracker29
        cBlendItems14.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems14.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btInvoice.ColorFillBlend = cBlendItems14
        Me.btInvoice.Corners.LowerLeft = 8
        Me.btInvoice.Corners.LowerRight = 10
        Me.btInvoice.Corners.UpperLeft = 50
        Me.btInvoice.Corners.UpperRight = 8
        Me.btInvoice.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btInvoice.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btInvoice.FocalPoints.FocusPtX = 0.0R
        Me.btInvoice.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker30.IsActive = False
        DesignerRectTracker30.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker30.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btInvoice.FocusPtTracker = DesignerRectTracker30
        Me.btInvoice.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btInvoice.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btInvoice.ImageIndex = 0
        Me.btInvoice.ImageSize = New System.Drawing.Size(32, 32)
        Me.btInvoice.Location = New System.Drawing.Point(403, 326)
        Me.btInvoice.Margin = New System.Windows.Forms.Padding(0)
        Me.btInvoice.Name = "btInvoice"
        Me.btInvoice.SideImage = My.Resources.Resources.invoice_48
        Me.btInvoice.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btInvoice.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btInvoice.Size = New System.Drawing.Size(109, 58)
        Me.btInvoice.TabIndex = 26
        Me.btInvoice.Text = "Invoice"
        Me.btInvoice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btInvoice.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btInvoice.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btInvoice.TextShadow = System.Drawing.Color.Black
        Me.btInvoice.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btAddDiscount
        '
        Me.btAddDiscount.BackColor = System.Drawing.Color.Transparent
        Me.btAddDiscount.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker31.IsActive = False
        DesignerRectTracker31.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker31.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btAddDiscount.CenterPtTracker = DesignerRectTracker31
        cBlendItems19.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems19.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btAddDiscount.ColorFillBlend = cBlendItems19
        Me.btAddDiscount.Corners.LowerLeft = 8
        Me.btAddDiscount.Corners.LowerRight = 10
        Me.btAddDiscount.Corners.UpperLeft = 50
        Me.btAddDiscount.Corners.UpperRight = 8
        Me.btAddDiscount.FocalPoints.CenterPtX = 0.0R
        Me.btAddDiscount.FocalPoints.CenterPtY = 0.29310348629951477R
        Me.btAddDiscount.FocalPoints.FocusPtX = 0.0R
        Me.btAddDiscount.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker32.IsActive = False
        DesignerRectTracker32.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker32.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btAddDiscount.FocusPtTracker = DesignerRectTracker32
        Me.btAddDiscount.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btAddDiscount.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btAddDiscount.ImageIndex = 0
        Me.btAddDiscount.ImageSize = New System.Drawing.Size(32, 32)
        Me.btAddDiscount.Location = New System.Drawing.Point(512, 232)
        Me.btAddDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.btAddDiscount.Name = "btAddDiscount"
        Me.btAddDiscount.SideImage = My.Resources.Resources.sign_percentage_48
        Me.btAddDiscount.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btAddDiscount.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btAddDiscount.Size = New System.Drawing.Size(109, 58)
        Me.btAddDiscount.TabIndex = 21
        Me.btAddDiscount.Text = "Discount"
        Me.btAddDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAddDiscount.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btAddDiscount.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btAddDiscount.TextShadow = System.Drawing.Color.Black
        Me.btAddDiscount.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btExit
        '
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker33.IsActive = False
        DesignerRectTracker33.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker33.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker33
        cBlendItems16.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems16.iPoint = New Single() {0.0!, 0.366548!, 1.0!}
        Me.btExit.ColorFillBlend = cBlendItems16
        Me.btExit.Corners.LowerLeft = 8
        Me.btExit.Corners.LowerRight = 10
        Me.btExit.Corners.UpperLeft = 50
        Me.btExit.Corners.UpperRight = 8
        Me.btExit.FocalPoints.CenterPtX = 0.5412843823432922R
        Me.btExit.FocalPoints.CenterPtY = 0.3965516984462738R
        Me.btExit.FocalPoints.FocusPtX = 0.0R
        Me.btExit.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker34.IsActive = False
        DesignerRectTracker34.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker34.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker34
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 16.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btExit.Location = New System.Drawing.Point(512, 373)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = My.Resources.Resources.exit_48
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.Size = New System.Drawing.Size(109, 58)
        Me.btExit.TabIndex = 30
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btNewCust
        '
        Me.btNewCust.BackColor = System.Drawing.Color.Transparent
        Me.btNewCust.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker35.IsActive = False
        DesignerRectTracker35.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker35.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNewCust.CenterPtTracker = DesignerRectTracker35
        cBlendItems18.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems18.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btNewCust.ColorFillBlend = cBlendItems18
        Me.btNewCust.Corners.LowerLeft = 8
        Me.btNewCust.Corners.LowerRight = 10
        Me.btNewCust.Corners.UpperLeft = 50
        Me.btNewCust.Corners.UpperRight = 8
        Me.btNewCust.FocalPoints.CenterPtX = 0.3669724762439728R
        Me.btNewCust.FocalPoints.CenterPtY = 1.0R
        Me.btNewCust.FocalPoints.FocusPtX = 0.0R
        Me.btNewCust.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker36.IsActive = False
        DesignerRectTracker36.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker36.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNewCust.FocusPtTracker = DesignerRectTracker36
        Me.btNewCust.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btNewCust.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNewCust.ImageIndex = 0
        Me.btNewCust.ImageSize = New System.Drawing.Size(32, 32)
        Me.btNewCust.Location = New System.Drawing.Point(403, 144)
        Me.btNewCust.Margin = New System.Windows.Forms.Padding(0)
        Me.btNewCust.Name = "btNewCust"
        Me.btNewCust.SideImage = My.Resources.Resources.customer_48
        Me.btNewCust.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNewCust.Size = New System.Drawing.Size(109, 58)
        Me.btNewCust.TabIndex = 14
        Me.btNewCust.Text = "New Customer"
        Me.btNewCust.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btNewCust.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btNewCust.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btNewCust.TextShadow = System.Drawing.Color.Black
        Me.btNewCust.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btRpt
        '
        Me.btRpt.BackColor = System.Drawing.Color.Transparent
        Me.btRpt.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker37.IsActive = False
        DesignerRectTracker37.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker37.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRpt.CenterPtTracker = DesignerRectTracker37
        cBlendItems20.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems20.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btRpt.ColorFillBlend = cBlendItems20
        Me.btRpt.Corners.LowerLeft = 8
        Me.btRpt.Corners.LowerRight = 10
        Me.btRpt.Corners.UpperLeft = 50
        Me.btRpt.Corners.UpperRight = 8
        Me.btRpt.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btRpt.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btRpt.FocalPoints.FocusPtX = 0.0R
        Me.btRpt.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker38.IsActive = False
        DesignerRectTracker38.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker38.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRpt.FocusPtTracker = DesignerRectTracker38
        Me.btRpt.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btRpt.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRpt.ImageIndex = 0
        Me.btRpt.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRpt.Location = New System.Drawing.Point(403, 185)
        Me.btRpt.Margin = New System.Windows.Forms.Padding(0)
        Me.btRpt.Name = "btRpt"
        Me.btRpt.SideImage = My.Resources.Resources.chart_48
        Me.btRpt.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRpt.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRpt.Size = New System.Drawing.Size(109, 58)
        Me.btRpt.TabIndex = 17
        Me.btRpt.Text = "Report"
        Me.btRpt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btRpt.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRpt.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btRpt.TextShadow = System.Drawing.Color.Black
        Me.btRpt.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOpenDrawer
        '
        Me.btOpenDrawer.BackColor = System.Drawing.Color.Transparent
        Me.btOpenDrawer.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker39.IsActive = False
        DesignerRectTracker39.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker39.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOpenDrawer.CenterPtTracker = DesignerRectTracker39
        cBlendItems25.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems25.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btOpenDrawer.ColorFillBlend = cBlendItems25
        Me.btOpenDrawer.Corners.LowerLeft = 8
        Me.btOpenDrawer.Corners.LowerRight = 10
        Me.btOpenDrawer.Corners.UpperLeft = 50
        Me.btOpenDrawer.Corners.UpperRight = 8
        Me.btOpenDrawer.FocalPoints.CenterPtX = 0.0R
        Me.btOpenDrawer.FocalPoints.CenterPtY = 0.5172414183616638R
        Me.btOpenDrawer.FocalPoints.FocusPtX = 0.0R
        Me.btOpenDrawer.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker40.IsActive = False
        DesignerRectTracker40.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker40.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOpenDrawer.FocusPtTracker = DesignerRectTracker40
        Me.btOpenDrawer.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOpenDrawer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOpenDrawer.ImageIndex = 0
        Me.btOpenDrawer.ImageSize = New System.Drawing.Size(32, 32)
        Me.btOpenDrawer.Location = New System.Drawing.Point(403, 232)
        Me.btOpenDrawer.Margin = New System.Windows.Forms.Padding(0)
        Me.btOpenDrawer.Name = "btOpenDrawer"
        Me.btOpenDrawer.SideImage = My.Resources.Resources.Drawer_40
        Me.btOpenDrawer.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOpenDrawer.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btOpenDrawer.Size = New System.Drawing.Size(109, 58)
        Me.btOpenDrawer.TabIndex = 20
        Me.btOpenDrawer.Text = "Open drawer"
        Me.btOpenDrawer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOpenDrawer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOpenDrawer.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btOpenDrawer.TextShadow = System.Drawing.Color.Black
        Me.btOpenDrawer.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCash
        '
        Me.btCash.BackColor = System.Drawing.Color.Transparent
        Me.btCash.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker41.IsActive = False
        DesignerRectTracker41.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker41.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCash.CenterPtTracker = DesignerRectTracker41
        cBlendItems21.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems21.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCash.ColorFillBlend = cBlendItems21
        Me.btCash.Corners.LowerLeft = 8
        Me.btCash.Corners.LowerRight = 10
        Me.btCash.Corners.UpperLeft = 50
        Me.btCash.Corners.UpperRight = 8
        Me.btCash.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btCash.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btCash.FocalPoints.FocusPtX = 0.0R
        Me.btCash.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker42.IsActive = False
        DesignerRectTracker42.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker42.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCash.FocusPtTracker = DesignerRectTracker42
        Me.btCash.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCash.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCash.ImageIndex = 0
        Me.btCash.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCash.Location = New System.Drawing.Point(403, 279)
        Me.btCash.Margin = New System.Windows.Forms.Padding(0)
        Me.btCash.Name = "btCash"
        Me.btCash.SideImage = My.Resources.Resources.payment_48
        Me.btCash.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCash.Size = New System.Drawing.Size(109, 58)
        Me.btCash.TabIndex = 23
        Me.btCash.Text = "Cash"
        Me.btCash.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCash.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCash.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btCash.TextShadow = System.Drawing.Color.Black
        Me.btCash.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btFinance
        '
        Me.btFinance.BackColor = System.Drawing.Color.Transparent
        Me.btFinance.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker43.IsActive = False
        DesignerRectTracker43.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker43.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btFinance.CenterPtTracker = DesignerRectTracker43
        cBlendItems26.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems26.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btFinance.ColorFillBlend = cBlendItems26
        Me.btFinance.Corners.LowerLeft = 8
        Me.btFinance.Corners.LowerRight = 10
        Me.btFinance.Corners.UpperLeft = 50
        Me.btFinance.Corners.UpperRight = 8
        Me.btFinance.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btFinance.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btFinance.FocalPoints.FocusPtX = 0.0R
        Me.btFinance.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker44.IsActive = False
        DesignerRectTracker44.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker44.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btFinance.FocusPtTracker = DesignerRectTracker44
        Me.btFinance.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btFinance.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btFinance.ImageIndex = 0
        Me.btFinance.ImageSize = New System.Drawing.Size(32, 32)
        Me.btFinance.Location = New System.Drawing.Point(512, 279)
        Me.btFinance.Margin = New System.Windows.Forms.Padding(0)
        Me.btFinance.Name = "btFinance"
        Me.btFinance.SideImage = My.Resources.Resources.coinstack_48
        Me.btFinance.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btFinance.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btFinance.Size = New System.Drawing.Size(109, 58)
        Me.btFinance.TabIndex = 24
        Me.btFinance.Text = "Finance"
        Me.btFinance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFinance.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btFinance.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btFinance.TextShadow = System.Drawing.Color.Black
        Me.btFinance.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDelRow
        '
        Me.btDelRow.BackColor = System.Drawing.Color.Transparent
        Me.btDelRow.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker45.IsActive = False
        DesignerRectTracker45.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker45.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRow.CenterPtTracker = DesignerRectTracker45
        cBlendItems23.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems23.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btDelRow.ColorFillBlend = cBlendItems23
        Me.btDelRow.Corners.LowerLeft = 8
        Me.btDelRow.Corners.LowerRight = 10
        Me.btDelRow.Corners.UpperLeft = 50
        Me.btDelRow.Corners.UpperRight = 8
        Me.btDelRow.FocalPoints.CenterPtX = 0.4954128563404083R
        Me.btDelRow.FocalPoints.CenterPtY = 0.5344827771186829R
        Me.btDelRow.FocalPoints.FocusPtX = 0.0R
        Me.btDelRow.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker46.IsActive = False
        DesignerRectTracker46.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker46.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRow.FocusPtTracker = DesignerRectTracker46
        Me.btDelRow.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDelRow.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRow.ImageIndex = 0
        Me.btDelRow.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDelRow.Location = New System.Drawing.Point(512, 326)
        Me.btDelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.btDelRow.Name = "btDelRow"
        Me.btDelRow.SideImage = My.Resources.Resources.delete_40
        Me.btDelRow.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRow.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDelRow.Size = New System.Drawing.Size(109, 58)
        Me.btDelRow.TabIndex = 27
        Me.btDelRow.Text = "Delete"
        Me.btDelRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDelRow.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDelRow.TextMargin = New System.Windows.Forms.Padding(32, 0, 0, 0)
        Me.btDelRow.TextShadow = System.Drawing.Color.Black
        Me.btDelRow.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btQty
        '
        Me.btQty.BackColor = System.Drawing.Color.Transparent
        Me.btQty.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker47.IsActive = False
        DesignerRectTracker47.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker47.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btQty.CenterPtTracker = DesignerRectTracker47
        cBlendItems30.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems30.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btQty.ColorFillBlend = cBlendItems30
        Me.btQty.Corners.LowerLeft = 8
        Me.btQty.Corners.LowerRight = 10
        Me.btQty.Corners.UpperLeft = 50
        Me.btQty.Corners.UpperRight = 8
        Me.btQty.FocalPoints.CenterPtX = 0.3761467933654785R
        Me.btQty.FocalPoints.CenterPtY = 1.0R
        Me.btQty.FocalPoints.FocusPtX = 0.0R
        Me.btQty.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker48.IsActive = False
        DesignerRectTracker48.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker48.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btQty.FocusPtTracker = DesignerRectTracker48
        Me.btQty.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btQty.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btQty.ImageIndex = 0
        Me.btQty.ImageSize = New System.Drawing.Size(32, 32)
        Me.btQty.Location = New System.Drawing.Point(403, 373)
        Me.btQty.Margin = New System.Windows.Forms.Padding(0)
        Me.btQty.Name = "btQty"
        Me.btQty.SideImage = My.Resources.Resources.abacus_48
        Me.btQty.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btQty.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btQty.Size = New System.Drawing.Size(109, 58)
        Me.btQty.TabIndex = 29
        Me.btQty.Text = "Qty"
        Me.btQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btQty.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btQty.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btQty.TextShadow = System.Drawing.Color.Black
        Me.btQty.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'tblpnlCmdDel
        '
        Me.tblpnlCmdDel.ColumnCount = 2
        Me.tblpnlCmdDel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.tblpnlCmdDel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblpnlCmdDel.Controls.Add(Me.btDelRowOpt, 1, 0)
        Me.tblpnlCmdDel.Location = New System.Drawing.Point(442, 481)
        Me.tblpnlCmdDel.Name = "tblpnlCmdDel"
        Me.tblpnlCmdDel.RowCount = 1
        Me.tblpnlCmdDel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlCmdDel.Size = New System.Drawing.Size(49, 32)
        Me.tblpnlCmdDel.TabIndex = 35
        Me.tblpnlCmdDel.Visible = False
        '
        'btDelRowOpt
        '
        Me.btDelRowOpt.BackColor = System.Drawing.Color.Transparent
        Me.btDelRowOpt.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker49.IsActive = False
        DesignerRectTracker49.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker49.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRowOpt.CenterPtTracker = DesignerRectTracker49
        cBlendItems28.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems28.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btDelRowOpt.ColorFillBlend = cBlendItems28
        Me.btDelRowOpt.Corners.LowerRight = 10
        Me.btDelRowOpt.Corners.UpperRight = 10
        Me.btDelRowOpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btDelRowOpt.FocalPoints.CenterPtX = 0.0R
        Me.btDelRowOpt.FocalPoints.CenterPtY = 1.0R
        Me.btDelRowOpt.FocalPoints.FocusPtX = 0.0R
        Me.btDelRowOpt.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker50.IsActive = False
        DesignerRectTracker50.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker50.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRowOpt.FocusPtTracker = DesignerRectTracker50
        Me.btDelRowOpt.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btDelRowOpt.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRowOpt.ImageIndex = 0
        Me.btDelRowOpt.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDelRowOpt.Location = New System.Drawing.Point(39, 0)
        Me.btDelRowOpt.Margin = New System.Windows.Forms.Padding(0)
        Me.btDelRowOpt.Name = "btDelRowOpt"
        Me.btDelRowOpt.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRowOpt.SideImageSize = New System.Drawing.Size(42, 42)
        Me.btDelRowOpt.Size = New System.Drawing.Size(10, 32)
        Me.btDelRowOpt.TabIndex = 0
        Me.btDelRowOpt.Text = "~"
        Me.btDelRowOpt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDelRowOpt.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDelRowOpt.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDelRowOpt.TextShadow = System.Drawing.Color.Black
        Me.btDelRowOpt.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'tblpnlCmdCash
        '
        Me.tblpnlCmdCash.ColumnCount = 2
        Me.tblpnlCmdCash.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.tblpnlCmdCash.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblpnlCmdCash.Controls.Add(Me.btCashOpt, 1, 0)
        Me.tblpnlCmdCash.Location = New System.Drawing.Point(388, 481)
        Me.tblpnlCmdCash.Name = "tblpnlCmdCash"
        Me.tblpnlCmdCash.RowCount = 1
        Me.tblpnlCmdCash.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlCmdCash.Size = New System.Drawing.Size(48, 32)
        Me.tblpnlCmdCash.TabIndex = 34
        Me.tblpnlCmdCash.Visible = False
        '
        'btCashOpt
        '
        Me.btCashOpt.BackColor = System.Drawing.Color.Transparent
        Me.btCashOpt.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker51.IsActive = False
        DesignerRectTracker51.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker51.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashOpt.CenterPtTracker = DesignerRectTracker51
        cBlendItems29.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems29.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCashOpt.ColorFillBlend = cBlendItems29
        Me.btCashOpt.Corners.LowerRight = 10
        Me.btCashOpt.Corners.UpperRight = 10
        Me.btCashOpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btCashOpt.FocalPoints.CenterPtX = 0.0R
        Me.btCashOpt.FocalPoints.CenterPtY = 1.0R
        Me.btCashOpt.FocalPoints.FocusPtX = 0.0R
        Me.btCashOpt.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker52.IsActive = False
        DesignerRectTracker52.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker52.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashOpt.FocusPtTracker = DesignerRectTracker52
        Me.btCashOpt.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btCashOpt.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashOpt.ImageIndex = 0
        Me.btCashOpt.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCashOpt.Location = New System.Drawing.Point(38, 0)
        Me.btCashOpt.Margin = New System.Windows.Forms.Padding(0)
        Me.btCashOpt.Name = "btCashOpt"
        Me.btCashOpt.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCashOpt.SideImageSize = New System.Drawing.Size(42, 42)
        Me.btCashOpt.Size = New System.Drawing.Size(10, 32)
        Me.btCashOpt.TabIndex = 0
        Me.btCashOpt.Text = "~"
        Me.btCashOpt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashOpt.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashOpt.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btCashOpt.TextShadow = System.Drawing.Color.Black
        Me.btCashOpt.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'pnlCatMn
        '
        Me.pnlCatMn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCatMn.Controls.Add(Me.ctlBtnAryCat)
        Me.pnlCatMn.Controls.Add(Me.ctlBtnAryItm)
        Me.pnlCatMn.Location = New System.Drawing.Point(53, 8)
        Me.pnlCatMn.Name = "pnlCatMn"
        Me.pnlCatMn.Size = New System.Drawing.Size(216, 343)
        Me.pnlCatMn.TabIndex = 3
        '
        'ctlBtnAryCat
        '
        Me.ctlBtnAryCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlBtnAryCat.BackColor = System.Drawing.Color.CadetBlue
        Me.ctlBtnAryCat.ctlBackColor = System.Drawing.Color.CadetBlue
        Me.ctlBtnAryCat.Location = New System.Drawing.Point(3, 3)
        Me.ctlBtnAryCat.Name = "ctlBtnAryCat"
        Me.ctlBtnAryCat.Size = New System.Drawing.Size(210, 87)
        Me.ctlBtnAryCat.TabIndex = 0
        '
        'ctlBtnAryItm
        '
        Me.ctlBtnAryItm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlBtnAryItm.BackColor = System.Drawing.Color.CadetBlue
        Me.ctlBtnAryItm.ctlBackColor = System.Drawing.Color.CadetBlue
        Me.ctlBtnAryItm.Location = New System.Drawing.Point(3, 122)
        Me.ctlBtnAryItm.Name = "ctlBtnAryItm"
        Me.ctlBtnAryItm.Size = New System.Drawing.Size(210, 218)
        Me.ctlBtnAryItm.TabIndex = 1
        '
        'btEdit
        '
        Me.btEdit.BackColor = System.Drawing.Color.Transparent
        Me.btEdit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker53.IsActive = False
        DesignerRectTracker53.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker53.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEdit.CenterPtTracker = DesignerRectTracker53
        cBlendItems31.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems31.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btEdit.ColorFillBlend = cBlendItems31
        Me.btEdit.Corners.LowerLeft = 8
        Me.btEdit.Corners.LowerRight = 10
        Me.btEdit.Corners.UpperLeft = 50
        Me.btEdit.Corners.UpperRight = 8
        Me.btEdit.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btEdit.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btEdit.FocalPoints.FocusPtX = 0.0R
        Me.btEdit.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker54.IsActive = False
        DesignerRectTracker54.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker54.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEdit.FocusPtTracker = DesignerRectTracker54
        Me.btEdit.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btEdit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEdit.ImageIndex = 0
        Me.btEdit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btEdit.Location = New System.Drawing.Point(294, 232)
        Me.btEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.SideImage = CType(resources.GetObject("btEdit.SideImage"), System.Drawing.Image)
        Me.btEdit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEdit.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btEdit.Size = New System.Drawing.Size(109, 58)
        Me.btEdit.TabIndex = 19
        Me.btEdit.Text = "Price"
        Me.btEdit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btEdit.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btEdit.TextShadow = System.Drawing.Color.Black
        Me.btEdit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btPLU
        '
        Me.btPLU.BackColor = System.Drawing.Color.Transparent
        Me.btPLU.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker55.IsActive = False
        DesignerRectTracker55.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker55.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPLU.CenterPtTracker = DesignerRectTracker55
        cBlendItems24.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems24.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btPLU.ColorFillBlend = cBlendItems24
        Me.btPLU.Corners.LowerLeft = 8
        Me.btPLU.Corners.LowerRight = 10
        Me.btPLU.Corners.UpperLeft = 50
        Me.btPLU.Corners.UpperRight = 8
        Me.btPLU.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btPLU.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btPLU.FocalPoints.FocusPtX = 0.0R
        Me.btPLU.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker56.IsActive = False
        DesignerRectTracker56.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker56.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPLU.FocusPtTracker = DesignerRectTracker56
        Me.btPLU.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btPLU.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPLU.ImageIndex = 0
        Me.btPLU.ImageSize = New System.Drawing.Size(32, 32)
        Me.btPLU.Location = New System.Drawing.Point(294, 185)
        Me.btPLU.Margin = New System.Windows.Forms.Padding(0)
        Me.btPLU.Name = "btPLU"
        Me.btPLU.SideImage = My.Resources.Resources.PLU
        Me.btPLU.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPLU.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btPLU.Size = New System.Drawing.Size(109, 58)
        Me.btPLU.TabIndex = 16
        Me.btPLU.Text = "PLU"
        Me.btPLU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPLU.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPLU.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btPLU.TextShadow = System.Drawing.Color.Black
        Me.btPLU.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btMore
        '
        Me.btMore.BackColor = System.Drawing.Color.Transparent
        Me.btMore.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker57.IsActive = False
        DesignerRectTracker57.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker57.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btMore.CenterPtTracker = DesignerRectTracker57
        cBlendItems11.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems11.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btMore.ColorFillBlend = cBlendItems11
        Me.btMore.Corners.LowerLeft = 8
        Me.btMore.Corners.LowerRight = 10
        Me.btMore.Corners.UpperLeft = 50
        Me.btMore.Corners.UpperRight = 8
        Me.btMore.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btMore.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btMore.FocalPoints.FocusPtX = 0.0R
        Me.btMore.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker58.IsActive = False
        DesignerRectTracker58.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker58.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btMore.FocusPtTracker = DesignerRectTracker58
        Me.btMore.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btMore.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btMore.ImageIndex = 0
        Me.btMore.ImageSize = New System.Drawing.Size(32, 32)
        Me.btMore.Location = New System.Drawing.Point(294, 337)
        Me.btMore.Margin = New System.Windows.Forms.Padding(0)
        Me.btMore.Name = "btMore"
        Me.btMore.SideImage = My.Resources.Resources.more_40
        Me.btMore.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btMore.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btMore.Size = New System.Drawing.Size(109, 58)
        Me.btMore.TabIndex = 25
        Me.btMore.Text = "More..."
        Me.btMore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btMore.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btMore.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btMore.TextShadow = System.Drawing.Color.Black
        Me.btMore.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btHoldBill
        '
        Me.btHoldBill.BackColor = System.Drawing.Color.Transparent
        Me.btHoldBill.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker59.IsActive = False
        DesignerRectTracker59.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker59.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHoldBill.CenterPtTracker = DesignerRectTracker59
        cBlendItems27.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems27.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btHoldBill.ColorFillBlend = cBlendItems27
        Me.btHoldBill.Corners.LowerLeft = 8
        Me.btHoldBill.Corners.LowerRight = 10
        Me.btHoldBill.Corners.UpperLeft = 50
        Me.btHoldBill.Corners.UpperRight = 8
        Me.btHoldBill.FocalPoints.CenterPtX = 0.2752293646335602R
        Me.btHoldBill.FocalPoints.CenterPtY = 0.48275861144065857R
        Me.btHoldBill.FocalPoints.FocusPtX = 0.0R
        Me.btHoldBill.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker60.IsActive = False
        DesignerRectTracker60.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker60.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHoldBill.FocusPtTracker = DesignerRectTracker60
        Me.btHoldBill.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btHoldBill.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHoldBill.ImageIndex = 0
        Me.btHoldBill.ImageSize = New System.Drawing.Size(32, 32)
        Me.btHoldBill.Location = New System.Drawing.Point(294, 279)
        Me.btHoldBill.Margin = New System.Windows.Forms.Padding(0)
        Me.btHoldBill.Name = "btHoldBill"
        Me.btHoldBill.SideImage = My.Resources.Resources.save_48
        Me.btHoldBill.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHoldBill.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btHoldBill.Size = New System.Drawing.Size(109, 58)
        Me.btHoldBill.TabIndex = 22
        Me.btHoldBill.Text = "Hold bill"
        Me.btHoldBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btHoldBill.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btHoldBill.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btHoldBill.TextShadow = System.Drawing.Color.Black
        Me.btHoldBill.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.btHoldBill.Visible = False
        '
        'tblpnlCmd
        '
        Me.tblpnlCmd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblpnlCmd.ColumnCount = 1
        Me.tblpnlCmd.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlCmd.Location = New System.Drawing.Point(53, 418)
        Me.tblpnlCmd.Margin = New System.Windows.Forms.Padding(0)
        Me.tblpnlCmd.Name = "tblpnlCmd"
        Me.tblpnlCmd.RowCount = 3
        Me.tblpnlCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblpnlCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblpnlCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblpnlCmd.Size = New System.Drawing.Size(144, 147)
        Me.tblpnlCmd.TabIndex = 33
        '
        'btDtlDn
        '
        Me.btDtlDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDtlDn.BackColor = System.Drawing.Color.MediumPurple
        Me.btDtlDn.Image = My.Resources.Resources.img_CatDn
        Me.btDtlDn.Location = New System.Drawing.Point(2, 521)
        Me.btDtlDn.Name = "btDtlDn"
        Me.btDtlDn.Size = New System.Drawing.Size(45, 45)
        Me.btDtlDn.TabIndex = 32
        Me.btDtlDn.UseVisualStyleBackColor = False
        '
        'btDtlUp
        '
        Me.btDtlUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDtlUp.BackColor = System.Drawing.Color.MediumPurple
        Me.btDtlUp.Image = My.Resources.Resources.img_CatUp
        Me.btDtlUp.Location = New System.Drawing.Point(2, 475)
        Me.btDtlUp.Name = "btDtlUp"
        Me.btDtlUp.Size = New System.Drawing.Size(45, 45)
        Me.btDtlUp.TabIndex = 31
        Me.btDtlUp.UseVisualStyleBackColor = False
        '
        'btQtyX3
        '
        Me.btQtyX3.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX3.ForeColor = System.Drawing.Color.White
        Me.btQtyX3.Location = New System.Drawing.Point(2, 118)
        Me.btQtyX3.Name = "btQtyX3"
        Me.btQtyX3.Size = New System.Drawing.Size(45, 55)
        Me.btQtyX3.TabIndex = 2
        Me.btQtyX3.Text = "+ 3"
        Me.btQtyX3.UseVisualStyleBackColor = False
        '
        'btQtyX1
        '
        Me.btQtyX1.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX1.ForeColor = System.Drawing.Color.White
        Me.btQtyX1.Location = New System.Drawing.Point(2, 8)
        Me.btQtyX1.Name = "btQtyX1"
        Me.btQtyX1.Size = New System.Drawing.Size(45, 55)
        Me.btQtyX1.TabIndex = 0
        Me.btQtyX1.Text = "+ 1"
        Me.btQtyX1.UseVisualStyleBackColor = False
        '
        'btQtyX2
        '
        Me.btQtyX2.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX2.ForeColor = System.Drawing.Color.White
        Me.btQtyX2.Location = New System.Drawing.Point(2, 63)
        Me.btQtyX2.Name = "btQtyX2"
        Me.btQtyX2.Size = New System.Drawing.Size(45, 55)
        Me.btQtyX2.TabIndex = 1
        Me.btQtyX2.Text = "+ 2"
        Me.btQtyX2.UseVisualStyleBackColor = False
        '
        'btReleaseBill
        '
        Me.btReleaseBill.BackColor = System.Drawing.Color.Transparent
        Me.btReleaseBill.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReleaseBill.CenterPtTracker = DesignerRectTracker1
        cBlendItems7.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        cBlendItems7.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btReleaseBill.ColorFillBlend = cBlendItems7
        Me.btReleaseBill.Corners.LowerLeft = 8
        Me.btReleaseBill.Corners.LowerRight = 10
        Me.btReleaseBill.Corners.UpperLeft = 50
        Me.btReleaseBill.Corners.UpperRight = 8
        Me.btReleaseBill.FocalPoints.CenterPtX = 0.2752293646335602R
        Me.btReleaseBill.FocalPoints.CenterPtY = 0.48275861144065857R
        Me.btReleaseBill.FocalPoints.FocusPtX = 0.0R
        Me.btReleaseBill.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReleaseBill.FocusPtTracker = DesignerRectTracker2
        Me.btReleaseBill.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btReleaseBill.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReleaseBill.ImageIndex = 0
        Me.btReleaseBill.ImageSize = New System.Drawing.Size(32, 32)
        Me.btReleaseBill.Location = New System.Drawing.Point(294, 418)
        Me.btReleaseBill.Margin = New System.Windows.Forms.Padding(0)
        Me.btReleaseBill.Name = "btReleaseBill"
        Me.btReleaseBill.SideImage = My.Resources.Resources.save_48
        Me.btReleaseBill.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReleaseBill.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btReleaseBill.Size = New System.Drawing.Size(109, 58)
        Me.btReleaseBill.TabIndex = 36
        Me.btReleaseBill.Text = "Release Bill"
        Me.btReleaseBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btReleaseBill.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btReleaseBill.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btReleaseBill.TextShadow = System.Drawing.Color.Black
        Me.btReleaseBill.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.btReleaseBill.Visible = False
        '
        'frmMainRetailTouch
        '
        Me.AcceptButton = Me.btFormReturn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(1236, 624)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lbCst)
        Me.Controls.Add(Me.lbTime)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbLoginUser)
        Me.Controls.Add(Me.lbBarcodeError)
        Me.Controls.Add(Me.txtBarcode)
        Me.Controls.Add(Me.btFormReturn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmMainRetailTouch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmRetailMain"
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.panelDeposit.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlOdrList.ResumeLayout(False)
        Me.tblpnlCmdDel.ResumeLayout(False)
        Me.tblpnlCmdCash.ResumeLayout(False)
        Me.pnlCatMn.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
