Partial Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ColorFillBlend1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker59 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker60 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend8 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend9 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker17 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend10 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker18 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker19 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend11 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker20 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker21 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend12 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker22 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker23 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend13 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker24 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker25 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend14 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker26 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker27 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend15 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker28 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker29 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend16 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker30 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker31 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend17 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker32 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker33 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend18 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker34 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker35 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend19 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker36 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker37 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend20 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker38 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker39 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend21 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker40 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker41 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend22 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker42 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker43 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend23 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker44 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker45 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend24 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker46 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker47 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend25 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker48 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker49 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend26 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker50 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker51 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend27 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker52 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker53 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend28 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker54 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker55 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ColorFillBlend29 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker56 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrder_Main_1))
        Me.lbHdrTaxFee = New System.Windows.Forms.Label()
        Me.lbTotalPrice = New System.Windows.Forms.Label()
        Me.lbHdrClosed = New System.Windows.Forms.Label()
        Me.lbHdrCreator = New System.Windows.Forms.Label()
        Me.lbItemMsg = New System.Windows.Forms.Label()
        Me.lbTableNo = New System.Windows.Forms.Label()
        Me.dgOrder = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbTblRefNo = New System.Windows.Forms.Label()
        Me.lbCst = New System.Windows.Forms.Label()
        Me.btDtlUp = New System.Windows.Forms.Button()
        Me.btDtlDn = New System.Windows.Forms.Button()
        Me.bgWait = New System.ComponentModel.BackgroundWorker()
        Me.btFormReturn = New System.Windows.Forms.Button()
        Me.btQtyX2 = New System.Windows.Forms.Button()
        Me.btQtyX1 = New System.Windows.Forms.Button()
        Me.btQtyX3 = New System.Windows.Forms.Button()
        Me.pnlBarcode = New System.Windows.Forms.Panel()
        Me.lbBarcodeError = New System.Windows.Forms.Label()
        Me.txtBarcode = New System.Windows.Forms.TextBox()
        Me.pnlOdrList = New System.Windows.Forms.Panel()
        Me.btQtyX10 = New System.Windows.Forms.Button()
        Me.btQtyX9 = New System.Windows.Forms.Button()
        Me.btQtyX8 = New System.Windows.Forms.Button()
        Me.btQtyX7 = New System.Windows.Forms.Button()
        Me.btQtyX6 = New System.Windows.Forms.Button()
        Me.btQtyX5 = New System.Windows.Forms.Button()
        Me.btQtyX4 = New System.Windows.Forms.Button()
        Me.btDeposit = New CButtonLib.CButton()
        Me.btReplaceCard = New CButtonLib.CButton()
        Me.btPaidDebitCard = New CButtonLib.CButton()
        Me.btDepositPoint = New CButtonLib.CButton()
        Me.btCheckBalance = New CButtonLib.CButton()
        Me.btNewCust = New CButtonLib.CButton()
        Me.btCstList = New CButtonLib.CButton()
        Me.btKnockOff = New CButtonLib.CButton()
        Me.btInvoice = New CButtonLib.CButton()
        Me.lbStatus = New System.Windows.Forms.Label()
        Me.tblpnlCmdDel = New System.Windows.Forms.TableLayoutPanel()
        Me.btDelRowOpt = New CButtonLib.CButton()
        Me.tblpnlCmdCash = New System.Windows.Forms.TableLayoutPanel()
        Me.btCashOpt = New CButtonLib.CButton()
        Me.tblpnlCmdBill = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlCatMn = New System.Windows.Forms.Panel()
        Me.ctlBtnAryCat = New mPos.ctrlBtnAry()
        Me.ctlBtnAryItm = New mPos.ctrlBtnAry()
        Me.pnlPLU = New System.Windows.Forms.Panel()
        Me.CtlPadNum1 = New mPos.ctlPadKeyboard()
        Me.lbPLUError = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPLU = New System.Windows.Forms.TextBox()
        Me.btEdit = New CButtonLib.CButton()
        Me.btPLU = New CButtonLib.CButton()
        Me.btRpt = New CButtonLib.CButton()
        Me.btFinance = New CButtonLib.CButton()
        Me.btBill = New CButtonLib.CButton()
        Me.btCash = New CButtonLib.CButton()
        Me.btCst = New CButtonLib.CButton()
        Me.btMore = New CButtonLib.CButton()
        Me.btHoldBill = New CButtonLib.CButton()
        Me.btTblCtrl = New CButtonLib.CButton()
        Me.btItmSearch = New CButtonLib.CButton()
        Me.btQty = New CButtonLib.CButton()
        Me.btDelRow = New CButtonLib.CButton()
        Me.btAddDiscount = New CButtonLib.CButton()
        Me.btOpenDrawer = New CButtonLib.CButton()
        Me.btSendToKtn = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.btTableSel = New CButtonLib.CButton()
        Me.tblpnlCmd = New System.Windows.Forms.TableLayoutPanel()
        Me.btSvcFeeReset = New System.Windows.Forms.Button()
        Me.btSvcFee01 = New System.Windows.Forms.Button()
        Me.tmLogout = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbTotalTitle = New System.Windows.Forms.Label()
        Me.lbBalTitle = New System.Windows.Forms.Label()
        Me.lbDpstTitle = New System.Windows.Forms.Label()
        Me.lbDpstAmt = New System.Windows.Forms.Label()
        Me.lbBalAmt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lbLoginUser = New System.Windows.Forms.Label()
        Me.lbTime = New System.Windows.Forms.Label()
        Me.tmClock = New System.Windows.Forms.Timer(Me.components)
        Me.tmCst = New System.Windows.Forms.Timer(Me.components)
        Me.tmAlterRcp = New System.Windows.Forms.Timer(Me.components)
        Me.tmMenu = New System.Windows.Forms.Timer(Me.components)
        Me.tmSignalR = New System.Windows.Forms.Timer(Me.components)
        Me.lbSignalrStatus = New System.Windows.Forms.Label()
        Me.tmQueue = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.pnlBarcode.SuspendLayout()
        Me.pnlOdrList.SuspendLayout()
        Me.tblpnlCmdDel.SuspendLayout()
        Me.tblpnlCmdCash.SuspendLayout()
        Me.pnlCatMn.SuspendLayout()
        Me.pnlPLU.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbHdrTaxFee
        '
        Me.lbHdrTaxFee.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbHdrTaxFee.BackColor = System.Drawing.Color.Black
        Me.lbHdrTaxFee.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrTaxFee.ForeColor = System.Drawing.Color.White
        Me.lbHdrTaxFee.Location = New System.Drawing.Point(2, 45)
        Me.lbHdrTaxFee.Name = "lbHdrTaxFee"
        Me.lbHdrTaxFee.Size = New System.Drawing.Size(158, 56)
        Me.lbHdrTaxFee.TabIndex = 2
        Me.lbHdrTaxFee.Text = "RM 1,000.00"
        Me.lbHdrTaxFee.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTotalPrice
        '
        Me.lbTotalPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalPrice.BackColor = System.Drawing.Color.Black
        Me.lbTotalPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalPrice.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalPrice.Location = New System.Drawing.Point(168, 18)
        Me.lbTotalPrice.Name = "lbTotalPrice"
        Me.lbTotalPrice.Size = New System.Drawing.Size(131, 32)
        Me.lbTotalPrice.TabIndex = 4
        Me.lbTotalPrice.Text = "1,000.00"
        Me.lbTotalPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbHdrClosed
        '
        Me.lbHdrClosed.AutoSize = True
        Me.lbHdrClosed.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrClosed.ForeColor = System.Drawing.Color.Red
        Me.lbHdrClosed.Location = New System.Drawing.Point(102, 0)
        Me.lbHdrClosed.Name = "lbHdrClosed"
        Me.lbHdrClosed.Size = New System.Drawing.Size(61, 18)
        Me.lbHdrClosed.TabIndex = 3
        Me.lbHdrClosed.Text = "Closed"
        '
        'lbHdrCreator
        '
        Me.lbHdrCreator.AutoSize = True
        Me.lbHdrCreator.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrCreator.ForeColor = System.Drawing.Color.Black
        Me.lbHdrCreator.Location = New System.Drawing.Point(3, 0)
        Me.lbHdrCreator.Name = "lbHdrCreator"
        Me.lbHdrCreator.Size = New System.Drawing.Size(52, 18)
        Me.lbHdrCreator.TabIndex = 0
        Me.lbHdrCreator.Text = "Owner"
        Me.lbHdrCreator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbItemMsg
        '
        Me.lbItemMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbItemMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbItemMsg.ForeColor = System.Drawing.Color.Black
        Me.lbItemMsg.Location = New System.Drawing.Point(3, 39)
        Me.lbItemMsg.Name = "lbItemMsg"
        Me.lbItemMsg.Size = New System.Drawing.Size(300, 47)
        Me.lbItemMsg.TabIndex = 2
        Me.lbItemMsg.Text = "Change:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dee"
        '
        'lbTableNo
        '
        Me.lbTableNo.AutoSize = True
        Me.lbTableNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTableNo.ForeColor = System.Drawing.Color.Black
        Me.lbTableNo.Location = New System.Drawing.Point(169, 0)
        Me.lbTableNo.Name = "lbTableNo"
        Me.lbTableNo.Size = New System.Drawing.Size(72, 18)
        Me.lbTableNo.TabIndex = 4
        Me.lbTableNo.Text = "Table No."
        '
        'dgOrder
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Thistle
        Me.dgOrder.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgOrder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgOrder.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgOrder.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Thistle
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgOrder.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgOrder.Location = New System.Drawing.Point(0, 174)
        Me.dgOrder.Name = "dgOrder"
        Me.dgOrder.Size = New System.Drawing.Size(306, 465)
        Me.dgOrder.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.lbTblRefNo)
        Me.Panel2.Controls.Add(Me.lbHdrClosed)
        Me.Panel2.Controls.Add(Me.lbCst)
        Me.Panel2.Controls.Add(Me.lbTableNo)
        Me.Panel2.Controls.Add(Me.lbItemMsg)
        Me.Panel2.Controls.Add(Me.lbHdrCreator)
        Me.Panel2.Location = New System.Drawing.Point(0, 79)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(306, 89)
        Me.Panel2.TabIndex = 4
        '
        'lbTblRefNo
        '
        Me.lbTblRefNo.AutoSize = True
        Me.lbTblRefNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTblRefNo.ForeColor = System.Drawing.Color.Black
        Me.lbTblRefNo.Location = New System.Drawing.Point(169, 18)
        Me.lbTblRefNo.Name = "lbTblRefNo"
        Me.lbTblRefNo.Size = New System.Drawing.Size(99, 18)
        Me.lbTblRefNo.TabIndex = 5
        Me.lbTblRefNo.Text = "Table Ref No."
        '
        'lbCst
        '
        Me.lbCst.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCst.AutoSize = True
        Me.lbCst.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCst.ForeColor = System.Drawing.Color.Black
        Me.lbCst.Location = New System.Drawing.Point(3, 19)
        Me.lbCst.Name = "lbCst"
        Me.lbCst.Size = New System.Drawing.Size(39, 18)
        Me.lbCst.TabIndex = 1
        Me.lbCst.Text = "Cust"
        Me.lbCst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btDtlUp
        '
        Me.btDtlUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDtlUp.BackColor = System.Drawing.Color.MediumPurple
        Me.btDtlUp.Image = My.Resources.Resources.img_CatUp
        Me.btDtlUp.Location = New System.Drawing.Point(2, 628)
        Me.btDtlUp.Name = "btDtlUp"
        Me.btDtlUp.Size = New System.Drawing.Size(50, 50)
        Me.btDtlUp.TabIndex = 13
        Me.btDtlUp.UseVisualStyleBackColor = False
        '
        'btDtlDn
        '
        Me.btDtlDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDtlDn.BackColor = System.Drawing.Color.MediumPurple
        Me.btDtlDn.Image = My.Resources.Resources.img_CatDn
        Me.btDtlDn.Location = New System.Drawing.Point(2, 682)
        Me.btDtlDn.Name = "btDtlDn"
        Me.btDtlDn.Size = New System.Drawing.Size(50, 50)
        Me.btDtlDn.TabIndex = 14
        Me.btDtlDn.UseVisualStyleBackColor = False
        '
        'btFormReturn
        '
        Me.btFormReturn.Location = New System.Drawing.Point(218, 3)
        Me.btFormReturn.Name = "btFormReturn"
        Me.btFormReturn.Size = New System.Drawing.Size(75, 23)
        Me.btFormReturn.TabIndex = 1
        Me.btFormReturn.Text = "Return"
        Me.btFormReturn.UseVisualStyleBackColor = True
        '
        'btQtyX2
        '
        Me.btQtyX2.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX2.ForeColor = System.Drawing.Color.White
        Me.btQtyX2.Location = New System.Drawing.Point(2, 27)
        Me.btQtyX2.Name = "btQtyX2"
        Me.btQtyX2.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX2.TabIndex = 4
        Me.btQtyX2.Tag = "2"
        Me.btQtyX2.Text = "+ 2"
        Me.btQtyX2.UseVisualStyleBackColor = False
        '
        'btQtyX1
        '
        Me.btQtyX1.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX1.ForeColor = System.Drawing.Color.White
        Me.btQtyX1.Location = New System.Drawing.Point(2, 1)
        Me.btQtyX1.Name = "btQtyX1"
        Me.btQtyX1.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX1.TabIndex = 0
        Me.btQtyX1.Tag = "1"
        Me.btQtyX1.Text = "+ 1"
        Me.btQtyX1.UseVisualStyleBackColor = False
        '
        'btQtyX3
        '
        Me.btQtyX3.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX3.ForeColor = System.Drawing.Color.White
        Me.btQtyX3.Location = New System.Drawing.Point(3, 60)
        Me.btQtyX3.Name = "btQtyX3"
        Me.btQtyX3.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX3.TabIndex = 7
        Me.btQtyX3.Tag = "3"
        Me.btQtyX3.Text = "+ 3"
        Me.btQtyX3.UseVisualStyleBackColor = False
        '
        'pnlBarcode
        '
        Me.pnlBarcode.Controls.Add(Me.lbBarcodeError)
        Me.pnlBarcode.Controls.Add(Me.txtBarcode)
        Me.pnlBarcode.Location = New System.Drawing.Point(12, 35)
        Me.pnlBarcode.Name = "pnlBarcode"
        Me.pnlBarcode.Size = New System.Drawing.Size(281, 31)
        Me.pnlBarcode.TabIndex = 3
        '
        'lbBarcodeError
        '
        Me.lbBarcodeError.AutoSize = True
        Me.lbBarcodeError.BackColor = System.Drawing.Color.DarkRed
        Me.lbBarcodeError.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBarcodeError.ForeColor = System.Drawing.Color.White
        Me.lbBarcodeError.Location = New System.Drawing.Point(113, 15)
        Me.lbBarcodeError.Name = "lbBarcodeError"
        Me.lbBarcodeError.Size = New System.Drawing.Size(65, 20)
        Me.lbBarcodeError.TabIndex = 1
        Me.lbBarcodeError.Text = "No Item"
        '
        'txtBarcode
        '
        Me.txtBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBarcode.Location = New System.Drawing.Point(3, 12)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(104, 26)
        Me.txtBarcode.TabIndex = 0
        '
        'pnlOdrList
        '
        Me.pnlOdrList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOdrList.BackColor = System.Drawing.Color.DarkSlateGray
        Me.pnlOdrList.Controls.Add(Me.btDeposit)
        Me.pnlOdrList.Controls.Add(Me.btReplaceCard)
        Me.pnlOdrList.Controls.Add(Me.btPaidDebitCard)
        Me.pnlOdrList.Controls.Add(Me.btDepositPoint)
        Me.pnlOdrList.Controls.Add(Me.btCheckBalance)
        Me.pnlOdrList.Controls.Add(Me.btNewCust)
        Me.pnlOdrList.Controls.Add(Me.btCstList)
        Me.pnlOdrList.Controls.Add(Me.btKnockOff)
        Me.pnlOdrList.Controls.Add(Me.btInvoice)
        Me.pnlOdrList.Controls.Add(Me.lbStatus)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmdDel)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmdCash)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmdBill)
        Me.pnlOdrList.Controls.Add(Me.pnlCatMn)
        Me.pnlOdrList.Controls.Add(Me.pnlPLU)
        Me.pnlOdrList.Controls.Add(Me.btEdit)
        Me.pnlOdrList.Controls.Add(Me.btPLU)
        Me.pnlOdrList.Controls.Add(Me.btRpt)
        Me.pnlOdrList.Controls.Add(Me.btFinance)
        Me.pnlOdrList.Controls.Add(Me.btBill)
        Me.pnlOdrList.Controls.Add(Me.btCash)
        Me.pnlOdrList.Controls.Add(Me.btCst)
        Me.pnlOdrList.Controls.Add(Me.btMore)
        Me.pnlOdrList.Controls.Add(Me.btHoldBill)
        Me.pnlOdrList.Controls.Add(Me.btTblCtrl)
        Me.pnlOdrList.Controls.Add(Me.btItmSearch)
        Me.pnlOdrList.Controls.Add(Me.btQty)
        Me.pnlOdrList.Controls.Add(Me.btDelRow)
        Me.pnlOdrList.Controls.Add(Me.btAddDiscount)
        Me.pnlOdrList.Controls.Add(Me.btOpenDrawer)
        Me.pnlOdrList.Controls.Add(Me.btSendToKtn)
        Me.pnlOdrList.Controls.Add(Me.btExit)
        Me.pnlOdrList.Controls.Add(Me.btTableSel)
        Me.pnlOdrList.Controls.Add(Me.tblpnlCmd)
        Me.pnlOdrList.Controls.Add(Me.btDtlDn)
        Me.pnlOdrList.Controls.Add(Me.btDtlUp)
        Me.pnlOdrList.Controls.Add(Me.btSvcFeeReset)
        Me.pnlOdrList.Controls.Add(Me.btSvcFee01)
        Me.pnlOdrList.Controls.Add(Me.btQtyX1)
        Me.pnlOdrList.Controls.Add(Me.btQtyX2)
        Me.pnlOdrList.Controls.Add(Me.btQtyX3)
        Me.pnlOdrList.Controls.Add(Me.btQtyX4)
        Me.pnlOdrList.Controls.Add(Me.btQtyX5)
        Me.pnlOdrList.Controls.Add(Me.btQtyX6)
        Me.pnlOdrList.Controls.Add(Me.btQtyX7)
        Me.pnlOdrList.Controls.Add(Me.btQtyX8)
        Me.pnlOdrList.Controls.Add(Me.btQtyX9)
        Me.pnlOdrList.Controls.Add(Me.btQtyX10)
        Me.pnlOdrList.ForeColor = System.Drawing.Color.Black
        Me.pnlOdrList.Location = New System.Drawing.Point(307, 30)
        Me.pnlOdrList.Name = "pnlOdrList"
        Me.pnlOdrList.Size = New System.Drawing.Size(713, 735)
        Me.pnlOdrList.TabIndex = 7
        '
        'btQtyX10
        '
        Me.btQtyX10.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX10.ForeColor = System.Drawing.Color.White
        Me.btQtyX10.Location = New System.Drawing.Point(2, 270)
        Me.btQtyX10.Name = "btQtyX10"
        Me.btQtyX10.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX10.TabIndex = 11
        Me.btQtyX10.Tag = "10"
        Me.btQtyX10.Text = "+ 10"
        Me.btQtyX10.UseVisualStyleBackColor = False
        '
        'btQtyX9
        '
        Me.btQtyX9.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX9.ForeColor = System.Drawing.Color.White
        Me.btQtyX9.Location = New System.Drawing.Point(2, 240)
        Me.btQtyX9.Name = "btQtyX9"
        Me.btQtyX9.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX9.TabIndex = 9
        Me.btQtyX9.Tag = "9"
        Me.btQtyX9.Text = "+ 9"
        Me.btQtyX9.UseVisualStyleBackColor = False
        '
        'btQtyX8
        '
        Me.btQtyX8.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX8.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX8.ForeColor = System.Drawing.Color.White
        Me.btQtyX8.Location = New System.Drawing.Point(2, 208)
        Me.btQtyX8.Name = "btQtyX8"
        Me.btQtyX8.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX8.TabIndex = 6
        Me.btQtyX8.Tag = "8"
        Me.btQtyX8.Text = "+ 8"
        Me.btQtyX8.UseVisualStyleBackColor = False
        '
        'btQtyX7
        '
        Me.btQtyX7.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX7.ForeColor = System.Drawing.Color.White
        Me.btQtyX7.Location = New System.Drawing.Point(2, 184)
        Me.btQtyX7.Name = "btQtyX7"
        Me.btQtyX7.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX7.TabIndex = 2
        Me.btQtyX7.Tag = "7"
        Me.btQtyX7.Text = "+ 7"
        Me.btQtyX7.UseVisualStyleBackColor = False
        '
        'btQtyX6
        '
        Me.btQtyX6.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX6.ForeColor = System.Drawing.Color.White
        Me.btQtyX6.Location = New System.Drawing.Point(2, 152)
        Me.btQtyX6.Name = "btQtyX6"
        Me.btQtyX6.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX6.TabIndex = 8
        Me.btQtyX6.Tag = "6"
        Me.btQtyX6.Text = "+ 6"
        Me.btQtyX6.UseVisualStyleBackColor = False
        '
        'btQtyX5
        '
        Me.btQtyX5.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX5.ForeColor = System.Drawing.Color.White
        Me.btQtyX5.Location = New System.Drawing.Point(2, 126)
        Me.btQtyX5.Name = "btQtyX5"
        Me.btQtyX5.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX5.TabIndex = 5
        Me.btQtyX5.Tag = "5"
        Me.btQtyX5.Text = "+ 5"
        Me.btQtyX5.UseVisualStyleBackColor = False
        '
        'btQtyX4
        '
        Me.btQtyX4.BackColor = System.Drawing.Color.MediumPurple
        Me.btQtyX4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btQtyX4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyX4.ForeColor = System.Drawing.Color.White
        Me.btQtyX4.Location = New System.Drawing.Point(3, 96)
        Me.btQtyX4.Name = "btQtyX4"
        Me.btQtyX4.Size = New System.Drawing.Size(50, 50)
        Me.btQtyX4.TabIndex = 1
        Me.btQtyX4.TabStop = False
        Me.btQtyX4.Tag = "4"
        Me.btQtyX4.Text = "+ 4"
        Me.btQtyX4.UseVisualStyleBackColor = False
        '
        'btDeposit
        '
        Me.btDeposit.BackColor = System.Drawing.Color.Transparent
        Me.btDeposit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker59.IsActive = False
        DesignerRectTracker59.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker59.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeposit.CenterPtTracker = DesignerRectTracker59
        ColorFillBlend1.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend1.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btDeposit.ColorFillBlend = ColorFillBlend1
        Me.btDeposit.Corners.LowerLeft = 8
        Me.btDeposit.Corners.LowerRight = 10
        Me.btDeposit.Corners.UpperLeft = 50
        Me.btDeposit.Corners.UpperRight = 8
        Me.btDeposit.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btDeposit.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btDeposit.FocalPoints.FocusPtX = 0R
        Me.btDeposit.FocalPoints.FocusPtY = 0R
        DesignerRectTracker60.IsActive = False
        DesignerRectTracker60.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker60.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeposit.FocusPtTracker = DesignerRectTracker60
        Me.btDeposit.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDeposit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeposit.ImageIndex = 0
        Me.btDeposit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDeposit.Location = New System.Drawing.Point(488, 504)
        Me.btDeposit.Margin = New System.Windows.Forms.Padding(0)
        Me.btDeposit.Name = "btDeposit"
        Me.btDeposit.SideImage = My.Resources.Resources.invoice_48
        Me.btDeposit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeposit.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDeposit.Size = New System.Drawing.Size(109, 58)
        Me.btDeposit.TabIndex = 22
        Me.btDeposit.Text = "Deposit"
        Me.btDeposit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDeposit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDeposit.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btDeposit.TextShadow = System.Drawing.Color.Black
        Me.btDeposit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btReplaceCard
        '
        Me.btReplaceCard.BackColor = System.Drawing.Color.Transparent
        Me.btReplaceCard.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReplaceCard.CenterPtTracker = DesignerRectTracker1
        ColorFillBlend2.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend2.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btReplaceCard.ColorFillBlend = ColorFillBlend2
        Me.btReplaceCard.Corners.LowerLeft = 8
        Me.btReplaceCard.Corners.LowerRight = 10
        Me.btReplaceCard.Corners.UpperLeft = 50
        Me.btReplaceCard.Corners.UpperRight = 8
        Me.btReplaceCard.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btReplaceCard.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btReplaceCard.FocalPoints.FocusPtX = 0R
        Me.btReplaceCard.FocalPoints.FocusPtY = 0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReplaceCard.FocusPtTracker = DesignerRectTracker2
        Me.btReplaceCard.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReplaceCard.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReplaceCard.ImageIndex = 0
        Me.btReplaceCard.ImageSize = New System.Drawing.Size(32, 32)
        Me.btReplaceCard.Location = New System.Drawing.Point(379, 504)
        Me.btReplaceCard.Margin = New System.Windows.Forms.Padding(0)
        Me.btReplaceCard.Name = "btReplaceCard"
        Me.btReplaceCard.SideImage = CType(resources.GetObject("btReplaceCard.SideImage"), System.Drawing.Image)
        Me.btReplaceCard.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReplaceCard.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btReplaceCard.Size = New System.Drawing.Size(109, 58)
        Me.btReplaceCard.TabIndex = 28
        Me.btReplaceCard.Text = "New/Replace Card"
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
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPaidDebitCard.CenterPtTracker = DesignerRectTracker3
        ColorFillBlend3.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend3.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btPaidDebitCard.ColorFillBlend = ColorFillBlend3
        Me.btPaidDebitCard.Corners.LowerLeft = 8
        Me.btPaidDebitCard.Corners.LowerRight = 10
        Me.btPaidDebitCard.Corners.UpperLeft = 50
        Me.btPaidDebitCard.Corners.UpperRight = 8
        Me.btPaidDebitCard.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btPaidDebitCard.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btPaidDebitCard.FocalPoints.FocusPtX = 0R
        Me.btPaidDebitCard.FocalPoints.FocusPtY = 0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPaidDebitCard.FocusPtTracker = DesignerRectTracker4
        Me.btPaidDebitCard.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btPaidDebitCard.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPaidDebitCard.ImageIndex = 0
        Me.btPaidDebitCard.ImageSize = New System.Drawing.Size(32, 32)
        Me.btPaidDebitCard.Location = New System.Drawing.Point(53, 446)
        Me.btPaidDebitCard.Margin = New System.Windows.Forms.Padding(0)
        Me.btPaidDebitCard.Name = "btPaidDebitCard"
        Me.btPaidDebitCard.SideImage = My.Resources.Resources.abacus_48
        Me.btPaidDebitCard.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPaidDebitCard.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btPaidDebitCard.Size = New System.Drawing.Size(109, 58)
        Me.btPaidDebitCard.TabIndex = 17
        Me.btPaidDebitCard.Text = "Pay by Card"
        Me.btPaidDebitCard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPaidDebitCard.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPaidDebitCard.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btPaidDebitCard.TextShadow = System.Drawing.Color.Black
        Me.btPaidDebitCard.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDepositPoint
        '
        Me.btDepositPoint.BackColor = System.Drawing.Color.Transparent
        Me.btDepositPoint.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDepositPoint.CenterPtTracker = DesignerRectTracker5
        ColorFillBlend4.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend4.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btDepositPoint.ColorFillBlend = ColorFillBlend4
        Me.btDepositPoint.Corners.LowerLeft = 8
        Me.btDepositPoint.Corners.LowerRight = 10
        Me.btDepositPoint.Corners.UpperLeft = 50
        Me.btDepositPoint.Corners.UpperRight = 8
        Me.btDepositPoint.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btDepositPoint.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btDepositPoint.FocalPoints.FocusPtX = 0R
        Me.btDepositPoint.FocalPoints.FocusPtY = 0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDepositPoint.FocusPtTracker = DesignerRectTracker6
        Me.btDepositPoint.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDepositPoint.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDepositPoint.ImageIndex = 0
        Me.btDepositPoint.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDepositPoint.Location = New System.Drawing.Point(597, 504)
        Me.btDepositPoint.Margin = New System.Windows.Forms.Padding(0)
        Me.btDepositPoint.Name = "btDepositPoint"
        Me.btDepositPoint.SideImage = My.Resources.Resources.invoice_48
        Me.btDepositPoint.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDepositPoint.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDepositPoint.Size = New System.Drawing.Size(109, 58)
        Me.btDepositPoint.TabIndex = 25
        Me.btDepositPoint.Text = "Deposit Point"
        Me.btDepositPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDepositPoint.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDepositPoint.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btDepositPoint.TextShadow = System.Drawing.Color.Black
        Me.btDepositPoint.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCheckBalance
        '
        Me.btCheckBalance.BackColor = System.Drawing.Color.Transparent
        Me.btCheckBalance.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCheckBalance.CenterPtTracker = DesignerRectTracker7
        ColorFillBlend5.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend5.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btCheckBalance.ColorFillBlend = ColorFillBlend5
        Me.btCheckBalance.Corners.LowerLeft = 8
        Me.btCheckBalance.Corners.LowerRight = 10
        Me.btCheckBalance.Corners.UpperLeft = 50
        Me.btCheckBalance.Corners.UpperRight = 8
        Me.btCheckBalance.FocalPoints.CenterPtX = 0R
        Me.btCheckBalance.FocalPoints.CenterPtY = 0.51724141836166382R
        Me.btCheckBalance.FocalPoints.FocusPtX = 0R
        Me.btCheckBalance.FocalPoints.FocusPtY = 0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCheckBalance.FocusPtTracker = DesignerRectTracker8
        Me.btCheckBalance.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCheckBalance.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCheckBalance.ImageIndex = 0
        Me.btCheckBalance.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCheckBalance.Location = New System.Drawing.Point(488, 562)
        Me.btCheckBalance.Margin = New System.Windows.Forms.Padding(0)
        Me.btCheckBalance.Name = "btCheckBalance"
        Me.btCheckBalance.SideImage = My.Resources.Resources.Drawer_40
        Me.btCheckBalance.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCheckBalance.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btCheckBalance.Size = New System.Drawing.Size(109, 58)
        Me.btCheckBalance.TabIndex = 20
        Me.btCheckBalance.Text = "Check Balance"
        Me.btCheckBalance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCheckBalance.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCheckBalance.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btCheckBalance.TextShadow = System.Drawing.Color.Black
        Me.btCheckBalance.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btNewCust
        '
        Me.btNewCust.BackColor = System.Drawing.Color.Transparent
        Me.btNewCust.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNewCust.CenterPtTracker = DesignerRectTracker9
        ColorFillBlend6.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend6.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btNewCust.ColorFillBlend = ColorFillBlend6
        Me.btNewCust.Corners.LowerLeft = 8
        Me.btNewCust.Corners.LowerRight = 10
        Me.btNewCust.Corners.UpperLeft = 50
        Me.btNewCust.Corners.UpperRight = 8
        Me.btNewCust.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btNewCust.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btNewCust.FocalPoints.FocusPtX = 0R
        Me.btNewCust.FocalPoints.FocusPtY = 0R
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNewCust.FocusPtTracker = DesignerRectTracker10
        Me.btNewCust.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btNewCust.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNewCust.ImageIndex = 0
        Me.btNewCust.ImageSize = New System.Drawing.Size(32, 32)
        Me.btNewCust.Location = New System.Drawing.Point(597, 620)
        Me.btNewCust.Margin = New System.Windows.Forms.Padding(0)
        Me.btNewCust.Name = "btNewCust"
        Me.btNewCust.SideImage = My.Resources.Resources.customer_48
        Me.btNewCust.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNewCust.Size = New System.Drawing.Size(109, 58)
        Me.btNewCust.TabIndex = 34
        Me.btNewCust.Text = "New Customer"
        Me.btNewCust.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btNewCust.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btNewCust.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btNewCust.TextShadow = System.Drawing.Color.Black
        Me.btNewCust.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCstList
        '
        Me.btCstList.BackColor = System.Drawing.Color.Transparent
        Me.btCstList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCstList.CenterPtTracker = DesignerRectTracker11
        ColorFillBlend7.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend7.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btCstList.ColorFillBlend = ColorFillBlend7
        Me.btCstList.Corners.LowerLeft = 8
        Me.btCstList.Corners.LowerRight = 10
        Me.btCstList.Corners.UpperLeft = 50
        Me.btCstList.Corners.UpperRight = 8
        Me.btCstList.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btCstList.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btCstList.FocalPoints.FocusPtX = 0R
        Me.btCstList.FocalPoints.FocusPtY = 0R
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCstList.FocusPtTracker = DesignerRectTracker12
        Me.btCstList.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCstList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCstList.ImageIndex = 0
        Me.btCstList.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCstList.Location = New System.Drawing.Point(52, 504)
        Me.btCstList.Margin = New System.Windows.Forms.Padding(0)
        Me.btCstList.Name = "btCstList"
        Me.btCstList.SideImage = My.Resources.Resources.customer_48
        Me.btCstList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCstList.Size = New System.Drawing.Size(109, 58)
        Me.btCstList.TabIndex = 19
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
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btKnockOff.CenterPtTracker = DesignerRectTracker13
        ColorFillBlend8.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend8.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btKnockOff.ColorFillBlend = ColorFillBlend8
        Me.btKnockOff.Corners.LowerLeft = 8
        Me.btKnockOff.Corners.LowerRight = 10
        Me.btKnockOff.Corners.UpperLeft = 50
        Me.btKnockOff.Corners.UpperRight = 8
        Me.btKnockOff.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btKnockOff.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btKnockOff.FocalPoints.FocusPtX = 0R
        Me.btKnockOff.FocalPoints.FocusPtY = 0R
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btKnockOff.FocusPtTracker = DesignerRectTracker14
        Me.btKnockOff.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btKnockOff.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btKnockOff.ImageIndex = 0
        Me.btKnockOff.ImageSize = New System.Drawing.Size(32, 32)
        Me.btKnockOff.Location = New System.Drawing.Point(488, 446)
        Me.btKnockOff.Margin = New System.Windows.Forms.Padding(0)
        Me.btKnockOff.Name = "btKnockOff"
        Me.btKnockOff.SideImage = My.Resources.Resources.Drawer_40
        Me.btKnockOff.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btKnockOff.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btKnockOff.Size = New System.Drawing.Size(109, 58)
        Me.btKnockOff.TabIndex = 21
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
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btInvoice.CenterPtTracker = DesignerRectTracker15
        ColorFillBlend9.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend9.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btInvoice.ColorFillBlend = ColorFillBlend9
        Me.btInvoice.Corners.LowerLeft = 8
        Me.btInvoice.Corners.LowerRight = 10
        Me.btInvoice.Corners.UpperLeft = 50
        Me.btInvoice.Corners.UpperRight = 8
        Me.btInvoice.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btInvoice.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btInvoice.FocalPoints.FocusPtX = 0R
        Me.btInvoice.FocalPoints.FocusPtY = 0R
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btInvoice.FocusPtTracker = DesignerRectTracker16
        Me.btInvoice.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btInvoice.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btInvoice.ImageIndex = 0
        Me.btInvoice.ImageSize = New System.Drawing.Size(32, 32)
        Me.btInvoice.Location = New System.Drawing.Point(379, 446)
        Me.btInvoice.Margin = New System.Windows.Forms.Padding(0)
        Me.btInvoice.Name = "btInvoice"
        Me.btInvoice.SideImage = My.Resources.Resources.invoice_48
        Me.btInvoice.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btInvoice.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btInvoice.Size = New System.Drawing.Size(109, 58)
        Me.btInvoice.TabIndex = 24
        Me.btInvoice.Text = "Invoice"
        Me.btInvoice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btInvoice.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btInvoice.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btInvoice.TextShadow = System.Drawing.Color.Black
        Me.btInvoice.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'lbStatus
        '
        Me.lbStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbStatus.BackColor = System.Drawing.Color.LavenderBlush
        Me.lbStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStatus.ForeColor = System.Drawing.Color.DarkRed
        Me.lbStatus.Location = New System.Drawing.Point(1033, 717)
        Me.lbStatus.Name = "lbStatus"
        Me.lbStatus.Size = New System.Drawing.Size(174, 18)
        Me.lbStatus.TabIndex = 35
        Me.lbStatus.Text = "HQ Online"
        Me.lbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblpnlCmdDel
        '
        Me.tblpnlCmdDel.ColumnCount = 2
        Me.tblpnlCmdDel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.tblpnlCmdDel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblpnlCmdDel.Controls.Add(Me.btDelRowOpt, 1, 0)
        Me.tblpnlCmdDel.Location = New System.Drawing.Point(656, 434)
        Me.tblpnlCmdDel.Name = "tblpnlCmdDel"
        Me.tblpnlCmdDel.RowCount = 1
        Me.tblpnlCmdDel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlCmdDel.Size = New System.Drawing.Size(39, 22)
        Me.tblpnlCmdDel.TabIndex = 34
        Me.tblpnlCmdDel.Visible = False
        '
        'btDelRowOpt
        '
        Me.btDelRowOpt.BackColor = System.Drawing.Color.Transparent
        Me.btDelRowOpt.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRowOpt.CenterPtTracker = DesignerRectTracker17
        ColorFillBlend10.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend10.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btDelRowOpt.ColorFillBlend = ColorFillBlend10
        Me.btDelRowOpt.Corners.LowerRight = 10
        Me.btDelRowOpt.Corners.UpperRight = 10
        Me.btDelRowOpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btDelRowOpt.FocalPoints.CenterPtX = 0R
        Me.btDelRowOpt.FocalPoints.CenterPtY = 1.0R
        Me.btDelRowOpt.FocalPoints.FocusPtX = 0R
        Me.btDelRowOpt.FocalPoints.FocusPtY = 0R
        DesignerRectTracker18.IsActive = False
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRowOpt.FocusPtTracker = DesignerRectTracker18
        Me.btDelRowOpt.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btDelRowOpt.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRowOpt.ImageIndex = 0
        Me.btDelRowOpt.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDelRowOpt.Location = New System.Drawing.Point(31, 0)
        Me.btDelRowOpt.Margin = New System.Windows.Forms.Padding(0)
        Me.btDelRowOpt.Name = "btDelRowOpt"
        Me.btDelRowOpt.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRowOpt.SideImageSize = New System.Drawing.Size(42, 42)
        Me.btDelRowOpt.Size = New System.Drawing.Size(8, 22)
        Me.btDelRowOpt.TabIndex = 35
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
        Me.tblpnlCmdCash.Location = New System.Drawing.Point(647, 462)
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
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashOpt.CenterPtTracker = DesignerRectTracker19
        ColorFillBlend11.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend11.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btCashOpt.ColorFillBlend = ColorFillBlend11
        Me.btCashOpt.Corners.LowerRight = 10
        Me.btCashOpt.Corners.UpperRight = 10
        Me.btCashOpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btCashOpt.FocalPoints.CenterPtX = 0R
        Me.btCashOpt.FocalPoints.CenterPtY = 1.0R
        Me.btCashOpt.FocalPoints.FocusPtX = 0R
        Me.btCashOpt.FocalPoints.FocusPtY = 0R
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCashOpt.FocusPtTracker = DesignerRectTracker20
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
        Me.btCashOpt.TabIndex = 32
        Me.btCashOpt.Text = "~"
        Me.btCashOpt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCashOpt.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCashOpt.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btCashOpt.TextShadow = System.Drawing.Color.Black
        Me.btCashOpt.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'tblpnlCmdBill
        '
        Me.tblpnlCmdBill.ColumnCount = 1
        Me.tblpnlCmdBill.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.tblpnlCmdBill.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblpnlCmdBill.Location = New System.Drawing.Point(599, 434)
        Me.tblpnlCmdBill.Name = "tblpnlCmdBill"
        Me.tblpnlCmdBill.RowCount = 1
        Me.tblpnlCmdBill.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlCmdBill.Size = New System.Drawing.Size(39, 23)
        Me.tblpnlCmdBill.TabIndex = 35
        Me.tblpnlCmdBill.Visible = False
        '
        'pnlCatMn
        '
        Me.pnlCatMn.Controls.Add(Me.ctlBtnAryCat)
        Me.pnlCatMn.Controls.Add(Me.ctlBtnAryItm)
        Me.pnlCatMn.Location = New System.Drawing.Point(129, 11)
        Me.pnlCatMn.Name = "pnlCatMn"
        Me.pnlCatMn.Size = New System.Drawing.Size(163, 343)
        Me.pnlCatMn.TabIndex = 3
        '
        'ctlBtnAryCat
        '
        Me.ctlBtnAryCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlBtnAryCat.BackColor = System.Drawing.Color.CadetBlue
        Me.ctlBtnAryCat.ctlBackColor = System.Drawing.Color.CadetBlue
        Me.ctlBtnAryCat.Location = New System.Drawing.Point(3, 3)
        Me.ctlBtnAryCat.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ctlBtnAryCat.Name = "ctlBtnAryCat"
        Me.ctlBtnAryCat.Size = New System.Drawing.Size(157, 87)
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
        Me.ctlBtnAryItm.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ctlBtnAryItm.Name = "ctlBtnAryItm"
        Me.ctlBtnAryItm.Size = New System.Drawing.Size(157, 218)
        Me.ctlBtnAryItm.TabIndex = 1
        '
        'pnlPLU
        '
        Me.pnlPLU.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPLU.Controls.Add(Me.CtlPadNum1)
        Me.pnlPLU.Controls.Add(Me.lbPLUError)
        Me.pnlPLU.Controls.Add(Me.Label1)
        Me.pnlPLU.Controls.Add(Me.txtPLU)
        Me.pnlPLU.Location = New System.Drawing.Point(316, 20)
        Me.pnlPLU.Name = "pnlPLU"
        Me.pnlPLU.Size = New System.Drawing.Size(63, 415)
        Me.pnlPLU.TabIndex = 16
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.Location = New System.Drawing.Point(-286, 115)
        Me.CtlPadNum1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(641, 250)
        Me.CtlPadNum1.SizeSmall = True
        Me.CtlPadNum1.TabIndex = 0
        Me.CtlPadNum1.TextBoxControl = Nothing
        '
        'lbPLUError
        '
        Me.lbPLUError.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbPLUError.AutoSize = True
        Me.lbPLUError.BackColor = System.Drawing.Color.Transparent
        Me.lbPLUError.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPLUError.ForeColor = System.Drawing.Color.White
        Me.lbPLUError.Location = New System.Drawing.Point(-42, 3)
        Me.lbPLUError.Name = "lbPLUError"
        Me.lbPLUError.Size = New System.Drawing.Size(146, 42)
        Me.lbPLUError.TabIndex = 19
        Me.lbPLUError.Text = "No Item"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(-96, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 42)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PLU:"
        '
        'txtPLU
        '
        Me.txtPLU.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPLU.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLU.Location = New System.Drawing.Point(6, 52)
        Me.txtPLU.Name = "txtPLU"
        Me.txtPLU.Size = New System.Drawing.Size(153, 49)
        Me.txtPLU.TabIndex = 1
        '
        'btEdit
        '
        Me.btEdit.BackColor = System.Drawing.Color.Transparent
        Me.btEdit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker21.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEdit.CenterPtTracker = DesignerRectTracker21
        ColorFillBlend12.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend12.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btEdit.ColorFillBlend = ColorFillBlend12
        Me.btEdit.Corners.LowerLeft = 8
        Me.btEdit.Corners.LowerRight = 10
        Me.btEdit.Corners.UpperLeft = 50
        Me.btEdit.Corners.UpperRight = 8
        Me.btEdit.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btEdit.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btEdit.FocalPoints.FocusPtX = 0R
        Me.btEdit.FocalPoints.FocusPtY = 0R
        DesignerRectTracker22.IsActive = False
        DesignerRectTracker22.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker22.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEdit.FocusPtTracker = DesignerRectTracker22
        Me.btEdit.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btEdit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEdit.ImageIndex = 0
        Me.btEdit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btEdit.Location = New System.Drawing.Point(270, 446)
        Me.btEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.SideImage = CType(resources.GetObject("btEdit.SideImage"), System.Drawing.Image)
        Me.btEdit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEdit.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btEdit.Size = New System.Drawing.Size(109, 58)
        Me.btEdit.TabIndex = 23
        Me.btEdit.Text = "Property"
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
        DesignerRectTracker23.IsActive = False
        DesignerRectTracker23.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker23.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPLU.CenterPtTracker = DesignerRectTracker23
        ColorFillBlend13.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend13.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btPLU.ColorFillBlend = ColorFillBlend13
        Me.btPLU.Corners.LowerLeft = 8
        Me.btPLU.Corners.LowerRight = 10
        Me.btPLU.Corners.UpperLeft = 50
        Me.btPLU.Corners.UpperRight = 8
        Me.btPLU.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btPLU.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btPLU.FocalPoints.FocusPtX = 0R
        Me.btPLU.FocalPoints.FocusPtY = 0R
        DesignerRectTracker24.IsActive = False
        DesignerRectTracker24.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker24.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPLU.FocusPtTracker = DesignerRectTracker24
        Me.btPLU.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btPLU.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPLU.ImageIndex = 0
        Me.btPLU.ImageSize = New System.Drawing.Size(32, 32)
        Me.btPLU.Location = New System.Drawing.Point(161, 677)
        Me.btPLU.Margin = New System.Windows.Forms.Padding(0)
        Me.btPLU.Name = "btPLU"
        Me.btPLU.SideImage = My.Resources.Resources.PLU
        Me.btPLU.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPLU.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btPLU.Size = New System.Drawing.Size(109, 58)
        Me.btPLU.TabIndex = 31
        Me.btPLU.Text = "PLU"
        Me.btPLU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPLU.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPLU.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btPLU.TextShadow = System.Drawing.Color.Black
        Me.btPLU.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btRpt
        '
        Me.btRpt.BackColor = System.Drawing.Color.Transparent
        Me.btRpt.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker25.IsActive = False
        DesignerRectTracker25.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker25.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRpt.CenterPtTracker = DesignerRectTracker25
        ColorFillBlend14.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend14.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btRpt.ColorFillBlend = ColorFillBlend14
        Me.btRpt.Corners.LowerLeft = 8
        Me.btRpt.Corners.LowerRight = 10
        Me.btRpt.Corners.UpperLeft = 50
        Me.btRpt.Corners.UpperRight = 8
        Me.btRpt.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btRpt.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btRpt.FocalPoints.FocusPtX = 0R
        Me.btRpt.FocalPoints.FocusPtY = 0R
        DesignerRectTracker26.IsActive = False
        DesignerRectTracker26.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker26.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRpt.FocusPtTracker = DesignerRectTracker26
        Me.btRpt.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btRpt.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRpt.ImageIndex = 0
        Me.btRpt.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRpt.Location = New System.Drawing.Point(161, 619)
        Me.btRpt.Margin = New System.Windows.Forms.Padding(0)
        Me.btRpt.Name = "btRpt"
        Me.btRpt.SideImage = My.Resources.Resources.chart_48
        Me.btRpt.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRpt.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRpt.Size = New System.Drawing.Size(109, 58)
        Me.btRpt.TabIndex = 31
        Me.btRpt.Text = "Report"
        Me.btRpt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btRpt.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRpt.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btRpt.TextShadow = System.Drawing.Color.Black
        Me.btRpt.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btFinance
        '
        Me.btFinance.BackColor = System.Drawing.Color.Transparent
        Me.btFinance.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker27.IsActive = False
        DesignerRectTracker27.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker27.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btFinance.CenterPtTracker = DesignerRectTracker27
        ColorFillBlend15.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend15.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btFinance.ColorFillBlend = ColorFillBlend15
        Me.btFinance.Corners.LowerLeft = 8
        Me.btFinance.Corners.LowerRight = 10
        Me.btFinance.Corners.UpperLeft = 50
        Me.btFinance.Corners.UpperRight = 8
        Me.btFinance.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btFinance.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btFinance.FocalPoints.FocusPtX = 0R
        Me.btFinance.FocalPoints.FocusPtY = 0R
        DesignerRectTracker28.IsActive = False
        DesignerRectTracker28.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker28.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btFinance.FocusPtTracker = DesignerRectTracker28
        Me.btFinance.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btFinance.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btFinance.ImageIndex = 0
        Me.btFinance.ImageSize = New System.Drawing.Size(32, 32)
        Me.btFinance.Location = New System.Drawing.Point(161, 562)
        Me.btFinance.Margin = New System.Windows.Forms.Padding(0)
        Me.btFinance.Name = "btFinance"
        Me.btFinance.SideImage = My.Resources.Resources.coinstack_48
        Me.btFinance.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btFinance.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btFinance.Size = New System.Drawing.Size(109, 58)
        Me.btFinance.TabIndex = 31
        Me.btFinance.Text = "Finance"
        Me.btFinance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFinance.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btFinance.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btFinance.TextShadow = System.Drawing.Color.Black
        Me.btFinance.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btBill
        '
        Me.btBill.BackColor = System.Drawing.Color.Transparent
        Me.btBill.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker29.IsActive = False
        DesignerRectTracker29.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker29.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btBill.CenterPtTracker = DesignerRectTracker29
        ColorFillBlend16.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend16.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btBill.ColorFillBlend = ColorFillBlend16
        Me.btBill.Corners.LowerLeft = 8
        Me.btBill.Corners.LowerRight = 10
        Me.btBill.Corners.UpperLeft = 50
        Me.btBill.Corners.UpperRight = 8
        Me.btBill.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btBill.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btBill.FocalPoints.FocusPtX = 0R
        Me.btBill.FocalPoints.FocusPtY = 0R
        DesignerRectTracker30.IsActive = False
        DesignerRectTracker30.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker30.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btBill.FocusPtTracker = DesignerRectTracker30
        Me.btBill.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btBill.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btBill.ImageIndex = 0
        Me.btBill.ImageSize = New System.Drawing.Size(32, 32)
        Me.btBill.Location = New System.Drawing.Point(270, 504)
        Me.btBill.Margin = New System.Windows.Forms.Padding(0)
        Me.btBill.Name = "btBill"
        Me.btBill.SideImage = CType(resources.GetObject("btBill.SideImage"), System.Drawing.Image)
        Me.btBill.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btBill.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btBill.Size = New System.Drawing.Size(109, 58)
        Me.btBill.TabIndex = 27
        Me.btBill.Text = "Bill"
        Me.btBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btBill.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btBill.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btBill.TextShadow = System.Drawing.Color.Black
        Me.btBill.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCash
        '
        Me.btCash.BackColor = System.Drawing.Color.Transparent
        Me.btCash.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker31.IsActive = False
        DesignerRectTracker31.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker31.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCash.CenterPtTracker = DesignerRectTracker31
        ColorFillBlend17.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend17.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btCash.ColorFillBlend = ColorFillBlend17
        Me.btCash.Corners.LowerLeft = 8
        Me.btCash.Corners.LowerRight = 10
        Me.btCash.Corners.UpperLeft = 50
        Me.btCash.Corners.UpperRight = 8
        Me.btCash.FocalPoints.CenterPtX = 0.2857142984867096R
        Me.btCash.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btCash.FocalPoints.FocusPtX = 0R
        Me.btCash.FocalPoints.FocusPtY = 0R
        DesignerRectTracker32.IsActive = False
        DesignerRectTracker32.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker32.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCash.FocusPtTracker = DesignerRectTracker32
        Me.btCash.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCash.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCash.ImageIndex = 0
        Me.btCash.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCash.Location = New System.Drawing.Point(161, 504)
        Me.btCash.Margin = New System.Windows.Forms.Padding(0)
        Me.btCash.Name = "btCash"
        Me.btCash.SideImage = My.Resources.Resources.payment_48
        Me.btCash.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCash.Size = New System.Drawing.Size(109, 58)
        Me.btCash.TabIndex = 30
        Me.btCash.Text = "Cash"
        Me.btCash.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCash.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCash.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btCash.TextShadow = System.Drawing.Color.Black
        Me.btCash.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCst
        '
        Me.btCst.BackColor = System.Drawing.Color.Transparent
        Me.btCst.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker33.IsActive = False
        DesignerRectTracker33.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker33.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCst.CenterPtTracker = DesignerRectTracker33
        ColorFillBlend18.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend18.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btCst.ColorFillBlend = ColorFillBlend18
        Me.btCst.Corners.LowerLeft = 8
        Me.btCst.Corners.LowerRight = 10
        Me.btCst.Corners.UpperLeft = 50
        Me.btCst.Corners.UpperRight = 8
        Me.btCst.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btCst.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btCst.FocalPoints.FocusPtX = 0R
        Me.btCst.FocalPoints.FocusPtY = 0R
        DesignerRectTracker34.IsActive = False
        DesignerRectTracker34.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker34.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCst.FocusPtTracker = DesignerRectTracker34
        Me.btCst.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btCst.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCst.ImageIndex = 0
        Me.btCst.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCst.Location = New System.Drawing.Point(488, 677)
        Me.btCst.Margin = New System.Windows.Forms.Padding(0)
        Me.btCst.Name = "btCst"
        Me.btCst.SideImage = My.Resources.Resources.customer_48
        Me.btCst.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCst.Size = New System.Drawing.Size(109, 58)
        Me.btCst.TabIndex = 31
        Me.btCst.Text = "Customer"
        Me.btCst.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCst.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCst.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btCst.TextShadow = System.Drawing.Color.Black
        Me.btCst.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btMore
        '
        Me.btMore.BackColor = System.Drawing.Color.Transparent
        Me.btMore.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker35.IsActive = False
        DesignerRectTracker35.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker35.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btMore.CenterPtTracker = DesignerRectTracker35
        ColorFillBlend19.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend19.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btMore.ColorFillBlend = ColorFillBlend19
        Me.btMore.Corners.LowerLeft = 8
        Me.btMore.Corners.LowerRight = 10
        Me.btMore.Corners.UpperLeft = 50
        Me.btMore.Corners.UpperRight = 8
        Me.btMore.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btMore.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btMore.FocalPoints.FocusPtX = 0R
        Me.btMore.FocalPoints.FocusPtY = 0R
        DesignerRectTracker36.IsActive = False
        DesignerRectTracker36.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker36.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btMore.FocusPtTracker = DesignerRectTracker36
        Me.btMore.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btMore.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btMore.ImageIndex = 0
        Me.btMore.ImageSize = New System.Drawing.Size(32, 32)
        Me.btMore.Location = New System.Drawing.Point(379, 677)
        Me.btMore.Margin = New System.Windows.Forms.Padding(0)
        Me.btMore.Name = "btMore"
        Me.btMore.SideImage = My.Resources.Resources.more_40
        Me.btMore.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btMore.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btMore.Size = New System.Drawing.Size(109, 58)
        Me.btMore.TabIndex = 31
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
        DesignerRectTracker37.IsActive = False
        DesignerRectTracker37.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker37.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHoldBill.CenterPtTracker = DesignerRectTracker37
        ColorFillBlend20.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend20.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btHoldBill.ColorFillBlend = ColorFillBlend20
        Me.btHoldBill.Corners.LowerLeft = 8
        Me.btHoldBill.Corners.LowerRight = 10
        Me.btHoldBill.Corners.UpperLeft = 50
        Me.btHoldBill.Corners.UpperRight = 8
        Me.btHoldBill.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btHoldBill.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btHoldBill.FocalPoints.FocusPtX = 0R
        Me.btHoldBill.FocalPoints.FocusPtY = 0R
        DesignerRectTracker38.IsActive = False
        DesignerRectTracker38.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker38.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHoldBill.FocusPtTracker = DesignerRectTracker38
        Me.btHoldBill.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btHoldBill.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHoldBill.ImageIndex = 0
        Me.btHoldBill.ImageSize = New System.Drawing.Size(32, 32)
        Me.btHoldBill.Location = New System.Drawing.Point(270, 677)
        Me.btHoldBill.Margin = New System.Windows.Forms.Padding(0)
        Me.btHoldBill.Name = "btHoldBill"
        Me.btHoldBill.SideImage = My.Resources.Resources.save_48
        Me.btHoldBill.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHoldBill.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btHoldBill.Size = New System.Drawing.Size(109, 58)
        Me.btHoldBill.TabIndex = 31
        Me.btHoldBill.Text = "Hold bill"
        Me.btHoldBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btHoldBill.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btHoldBill.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btHoldBill.TextShadow = System.Drawing.Color.Black
        Me.btHoldBill.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.btHoldBill.Visible = False
        '
        'btTblCtrl
        '
        Me.btTblCtrl.BackColor = System.Drawing.Color.Transparent
        Me.btTblCtrl.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker39.IsActive = False
        DesignerRectTracker39.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker39.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblCtrl.CenterPtTracker = DesignerRectTracker39
        ColorFillBlend21.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend21.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btTblCtrl.ColorFillBlend = ColorFillBlend21
        Me.btTblCtrl.Corners.LowerLeft = 8
        Me.btTblCtrl.Corners.LowerRight = 10
        Me.btTblCtrl.Corners.UpperLeft = 50
        Me.btTblCtrl.Corners.UpperRight = 8
        Me.btTblCtrl.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btTblCtrl.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btTblCtrl.FocalPoints.FocusPtX = 0R
        Me.btTblCtrl.FocalPoints.FocusPtY = 0R
        DesignerRectTracker40.IsActive = False
        DesignerRectTracker40.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker40.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblCtrl.FocusPtTracker = DesignerRectTracker40
        Me.btTblCtrl.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btTblCtrl.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblCtrl.ImageIndex = 0
        Me.btTblCtrl.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblCtrl.Location = New System.Drawing.Point(270, 620)
        Me.btTblCtrl.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblCtrl.Name = "btTblCtrl"
        Me.btTblCtrl.SideImage = My.Resources.Resources.Tbl_Ctrl_40
        Me.btTblCtrl.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblCtrl.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblCtrl.Size = New System.Drawing.Size(109, 58)
        Me.btTblCtrl.TabIndex = 31
        Me.btTblCtrl.Text = "Table control"
        Me.btTblCtrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btTblCtrl.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblCtrl.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btTblCtrl.TextShadow = System.Drawing.Color.Black
        Me.btTblCtrl.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btItmSearch
        '
        Me.btItmSearch.BackColor = System.Drawing.Color.Transparent
        Me.btItmSearch.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker41.IsActive = False
        DesignerRectTracker41.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker41.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btItmSearch.CenterPtTracker = DesignerRectTracker41
        ColorFillBlend22.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend22.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btItmSearch.ColorFillBlend = ColorFillBlend22
        Me.btItmSearch.Corners.LowerLeft = 8
        Me.btItmSearch.Corners.LowerRight = 10
        Me.btItmSearch.Corners.UpperLeft = 50
        Me.btItmSearch.Corners.UpperRight = 8
        Me.btItmSearch.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btItmSearch.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btItmSearch.FocalPoints.FocusPtX = 0R
        Me.btItmSearch.FocalPoints.FocusPtY = 0R
        DesignerRectTracker42.IsActive = False
        DesignerRectTracker42.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker42.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btItmSearch.FocusPtTracker = DesignerRectTracker42
        Me.btItmSearch.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btItmSearch.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btItmSearch.ImageIndex = 0
        Me.btItmSearch.ImageSize = New System.Drawing.Size(32, 32)
        Me.btItmSearch.Location = New System.Drawing.Point(379, 558)
        Me.btItmSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btItmSearch.Name = "btItmSearch"
        Me.btItmSearch.SideImage = My.Resources.Resources.abacus_48
        Me.btItmSearch.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btItmSearch.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btItmSearch.Size = New System.Drawing.Size(109, 58)
        Me.btItmSearch.TabIndex = 32
        Me.btItmSearch.Text = "Find"
        Me.btItmSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btItmSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btItmSearch.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btItmSearch.TextShadow = System.Drawing.Color.Black
        Me.btItmSearch.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btQty
        '
        Me.btQty.BackColor = System.Drawing.Color.Transparent
        Me.btQty.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker43.IsActive = False
        DesignerRectTracker43.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker43.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btQty.CenterPtTracker = DesignerRectTracker43
        ColorFillBlend23.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend23.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btQty.ColorFillBlend = ColorFillBlend23
        Me.btQty.Corners.LowerLeft = 8
        Me.btQty.Corners.LowerRight = 10
        Me.btQty.Corners.UpperLeft = 50
        Me.btQty.Corners.UpperRight = 8
        Me.btQty.FocalPoints.CenterPtX = 0.29670330882072449R
        Me.btQty.FocalPoints.CenterPtY = 0.56896549463272095R
        Me.btQty.FocalPoints.FocusPtX = 0R
        Me.btQty.FocalPoints.FocusPtY = 0R
        DesignerRectTracker44.IsActive = False
        DesignerRectTracker44.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker44.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btQty.FocusPtTracker = DesignerRectTracker44
        Me.btQty.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btQty.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btQty.ImageIndex = 0
        Me.btQty.ImageSize = New System.Drawing.Size(32, 32)
        Me.btQty.Location = New System.Drawing.Point(379, 616)
        Me.btQty.Margin = New System.Windows.Forms.Padding(0)
        Me.btQty.Name = "btQty"
        Me.btQty.SideImage = My.Resources.Resources.abacus_48
        Me.btQty.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btQty.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btQty.Size = New System.Drawing.Size(109, 58)
        Me.btQty.TabIndex = 31
        Me.btQty.Text = "Qty"
        Me.btQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btQty.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btQty.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btQty.TextShadow = System.Drawing.Color.Black
        Me.btQty.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDelRow
        '
        Me.btDelRow.BackColor = System.Drawing.Color.Transparent
        Me.btDelRow.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker45.IsActive = False
        DesignerRectTracker45.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker45.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRow.CenterPtTracker = DesignerRectTracker45
        ColorFillBlend24.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend24.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btDelRow.ColorFillBlend = ColorFillBlend24
        Me.btDelRow.Corners.LowerLeft = 8
        Me.btDelRow.Corners.LowerRight = 10
        Me.btDelRow.Corners.UpperLeft = 50
        Me.btDelRow.Corners.UpperRight = 8
        Me.btDelRow.FocalPoints.CenterPtX = 0.5384616255760193R
        Me.btDelRow.FocalPoints.CenterPtY = 0.62068957090377808R
        Me.btDelRow.FocalPoints.FocusPtX = 0R
        Me.btDelRow.FocalPoints.FocusPtY = 0R
        DesignerRectTracker46.IsActive = False
        DesignerRectTracker46.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker46.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRow.FocusPtTracker = DesignerRectTracker46
        Me.btDelRow.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btDelRow.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRow.ImageIndex = 0
        Me.btDelRow.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDelRow.Location = New System.Drawing.Point(270, 562)
        Me.btDelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.btDelRow.Name = "btDelRow"
        Me.btDelRow.SideImage = My.Resources.Resources.delete_40
        Me.btDelRow.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRow.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDelRow.Size = New System.Drawing.Size(109, 58)
        Me.btDelRow.TabIndex = 31
        Me.btDelRow.Text = "Delete"
        Me.btDelRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDelRow.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDelRow.TextMargin = New System.Windows.Forms.Padding(32, 0, 0, 0)
        Me.btDelRow.TextShadow = System.Drawing.Color.Black
        Me.btDelRow.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btAddDiscount
        '
        Me.btAddDiscount.BackColor = System.Drawing.Color.Transparent
        Me.btAddDiscount.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker47.IsActive = False
        DesignerRectTracker47.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker47.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btAddDiscount.CenterPtTracker = DesignerRectTracker47
        ColorFillBlend25.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend25.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btAddDiscount.ColorFillBlend = ColorFillBlend25
        Me.btAddDiscount.Corners.LowerLeft = 8
        Me.btAddDiscount.Corners.LowerRight = 10
        Me.btAddDiscount.Corners.UpperLeft = 50
        Me.btAddDiscount.Corners.UpperRight = 8
        Me.btAddDiscount.FocalPoints.CenterPtX = 0R
        Me.btAddDiscount.FocalPoints.CenterPtY = 0.29310348629951477R
        Me.btAddDiscount.FocalPoints.FocusPtX = 0R
        Me.btAddDiscount.FocalPoints.FocusPtY = 0R
        DesignerRectTracker48.IsActive = True
        DesignerRectTracker48.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker48.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btAddDiscount.FocusPtTracker = DesignerRectTracker48
        Me.btAddDiscount.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btAddDiscount.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btAddDiscount.ImageIndex = 0
        Me.btAddDiscount.ImageSize = New System.Drawing.Size(32, 32)
        Me.btAddDiscount.Location = New System.Drawing.Point(161, 446)
        Me.btAddDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.btAddDiscount.Name = "btAddDiscount"
        Me.btAddDiscount.SideImage = My.Resources.Resources.sign_percentage_48
        Me.btAddDiscount.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btAddDiscount.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btAddDiscount.Size = New System.Drawing.Size(109, 58)
        Me.btAddDiscount.TabIndex = 26
        Me.btAddDiscount.Text = "Discount"
        Me.btAddDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAddDiscount.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btAddDiscount.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btAddDiscount.TextShadow = System.Drawing.Color.Black
        Me.btAddDiscount.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOpenDrawer
        '
        Me.btOpenDrawer.BackColor = System.Drawing.Color.Transparent
        Me.btOpenDrawer.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker49.IsActive = False
        DesignerRectTracker49.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker49.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOpenDrawer.CenterPtTracker = DesignerRectTracker49
        ColorFillBlend26.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend26.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btOpenDrawer.ColorFillBlend = ColorFillBlend26
        Me.btOpenDrawer.Corners.LowerLeft = 8
        Me.btOpenDrawer.Corners.LowerRight = 10
        Me.btOpenDrawer.Corners.UpperLeft = 50
        Me.btOpenDrawer.Corners.UpperRight = 8
        Me.btOpenDrawer.FocalPoints.CenterPtX = 0R
        Me.btOpenDrawer.FocalPoints.CenterPtY = 0.51724141836166382R
        Me.btOpenDrawer.FocalPoints.FocusPtX = 0R
        Me.btOpenDrawer.FocalPoints.FocusPtY = 0R
        DesignerRectTracker50.IsActive = False
        DesignerRectTracker50.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker50.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOpenDrawer.FocusPtTracker = DesignerRectTracker50
        Me.btOpenDrawer.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOpenDrawer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOpenDrawer.ImageIndex = 0
        Me.btOpenDrawer.ImageSize = New System.Drawing.Size(32, 32)
        Me.btOpenDrawer.Location = New System.Drawing.Point(597, 677)
        Me.btOpenDrawer.Margin = New System.Windows.Forms.Padding(0)
        Me.btOpenDrawer.Name = "btOpenDrawer"
        Me.btOpenDrawer.SideImage = My.Resources.Resources.Drawer_40
        Me.btOpenDrawer.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOpenDrawer.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btOpenDrawer.Size = New System.Drawing.Size(109, 58)
        Me.btOpenDrawer.TabIndex = 31
        Me.btOpenDrawer.Text = "Open drawer"
        Me.btOpenDrawer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOpenDrawer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOpenDrawer.TextMargin = New System.Windows.Forms.Padding(38, 0, 0, 0)
        Me.btOpenDrawer.TextShadow = System.Drawing.Color.Black
        Me.btOpenDrawer.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btSendToKtn
        '
        Me.btSendToKtn.BackColor = System.Drawing.Color.Transparent
        Me.btSendToKtn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker51.IsActive = False
        DesignerRectTracker51.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker51.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSendToKtn.CenterPtTracker = DesignerRectTracker51
        ColorFillBlend27.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Blue, System.Drawing.Color.Black}
        ColorFillBlend27.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btSendToKtn.ColorFillBlend = ColorFillBlend27
        Me.btSendToKtn.Corners.LowerLeft = 8
        Me.btSendToKtn.Corners.LowerRight = 10
        Me.btSendToKtn.Corners.UpperLeft = 50
        Me.btSendToKtn.Corners.UpperRight = 8
        Me.btSendToKtn.FocalPoints.CenterPtX = 0.17582419514656067R
        Me.btSendToKtn.FocalPoints.CenterPtY = 0R
        Me.btSendToKtn.FocalPoints.FocusPtX = 0R
        Me.btSendToKtn.FocalPoints.FocusPtY = 0R
        DesignerRectTracker52.IsActive = False
        DesignerRectTracker52.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker52.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSendToKtn.FocusPtTracker = DesignerRectTracker52
        Me.btSendToKtn.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btSendToKtn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSendToKtn.ImageIndex = 0
        Me.btSendToKtn.ImageSize = New System.Drawing.Size(32, 32)
        Me.btSendToKtn.Location = New System.Drawing.Point(488, 615)
        Me.btSendToKtn.Margin = New System.Windows.Forms.Padding(0)
        Me.btSendToKtn.Name = "btSendToKtn"
        Me.btSendToKtn.SideImage = My.Resources.Resources.sendtoktn_40
        Me.btSendToKtn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSendToKtn.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btSendToKtn.Size = New System.Drawing.Size(109, 58)
        Me.btSendToKtn.TabIndex = 33
        Me.btSendToKtn.Text = "Send"
        Me.btSendToKtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btSendToKtn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btSendToKtn.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btSendToKtn.TextShadow = System.Drawing.Color.Black
        Me.btSendToKtn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btExit
        '
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker53.IsActive = False
        DesignerRectTracker53.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker53.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker53
        ColorFillBlend28.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend28.iPoint = New Single() {0!, 0.366548!, 1!}
        Me.btExit.ColorFillBlend = ColorFillBlend28
        Me.btExit.Corners.LowerLeft = 8
        Me.btExit.Corners.LowerRight = 10
        Me.btExit.Corners.UpperLeft = 50
        Me.btExit.Corners.UpperRight = 8
        Me.btExit.FocalPoints.CenterPtX = 0.5412843823432922R
        Me.btExit.FocalPoints.CenterPtY = 0.3965516984462738R
        Me.btExit.FocalPoints.FocusPtX = 0R
        Me.btExit.FocalPoints.FocusPtY = 0R
        DesignerRectTracker54.IsActive = False
        DesignerRectTracker54.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker54.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker54
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 16.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btExit.Location = New System.Drawing.Point(567, 294)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = My.Resources.Resources.exit_48
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.Size = New System.Drawing.Size(109, 58)
        Me.btExit.TabIndex = 29
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btTableSel
        '
        Me.btTableSel.BackColor = System.Drawing.Color.Transparent
        Me.btTableSel.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker55.IsActive = False
        DesignerRectTracker55.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker55.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTableSel.CenterPtTracker = DesignerRectTracker55
        ColorFillBlend29.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        ColorFillBlend29.iPoint = New Single() {0!, 0.3772242!, 1!}
        Me.btTableSel.ColorFillBlend = ColorFillBlend29
        Me.btTableSel.Corners.LowerLeft = 8
        Me.btTableSel.Corners.LowerRight = 10
        Me.btTableSel.Corners.UpperLeft = 50
        Me.btTableSel.Corners.UpperRight = 8
        Me.btTableSel.FocalPoints.CenterPtX = 0.49450549483299255R
        Me.btTableSel.FocalPoints.CenterPtY = 0.44827589392662048R
        Me.btTableSel.FocalPoints.FocusPtX = 0R
        Me.btTableSel.FocalPoints.FocusPtY = 0R
        DesignerRectTracker56.IsActive = False
        DesignerRectTracker56.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker56.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTableSel.FocusPtTracker = DesignerRectTracker56
        Me.btTableSel.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btTableSel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTableSel.ImageIndex = 0
        Me.btTableSel.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTableSel.Location = New System.Drawing.Point(597, 562)
        Me.btTableSel.Margin = New System.Windows.Forms.Padding(0)
        Me.btTableSel.Name = "btTableSel"
        Me.btTableSel.SideImage = My.Resources.Resources.table_40
        Me.btTableSel.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTableSel.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTableSel.Size = New System.Drawing.Size(109, 58)
        Me.btTableSel.TabIndex = 18
        Me.btTableSel.Text = "Table"
        Me.btTableSel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btTableSel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTableSel.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btTableSel.TextShadow = System.Drawing.Color.Black
        Me.btTableSel.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'tblpnlCmd
        '
        Me.tblpnlCmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tblpnlCmd.ColumnCount = 1
        Me.tblpnlCmd.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlCmd.Location = New System.Drawing.Point(53, 584)
        Me.tblpnlCmd.Margin = New System.Windows.Forms.Padding(0)
        Me.tblpnlCmd.Name = "tblpnlCmd"
        Me.tblpnlCmd.RowCount = 3
        Me.tblpnlCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblpnlCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblpnlCmd.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblpnlCmd.Size = New System.Drawing.Size(91, 147)
        Me.tblpnlCmd.TabIndex = 15
        '
        'btSvcFeeReset
        '
        Me.btSvcFeeReset.BackColor = System.Drawing.Color.MediumPurple
        Me.btSvcFeeReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btSvcFeeReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSvcFeeReset.ForeColor = System.Drawing.Color.White
        Me.btSvcFeeReset.Location = New System.Drawing.Point(2, 385)
        Me.btSvcFeeReset.Name = "btSvcFeeReset"
        Me.btSvcFeeReset.Size = New System.Drawing.Size(50, 50)
        Me.btSvcFeeReset.TabIndex = 12
        Me.btSvcFeeReset.Text = "+ 3"
        Me.btSvcFeeReset.UseVisualStyleBackColor = False
        '
        'btSvcFee01
        '
        Me.btSvcFee01.BackColor = System.Drawing.Color.MediumPurple
        Me.btSvcFee01.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btSvcFee01.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSvcFee01.ForeColor = System.Drawing.Color.White
        Me.btSvcFee01.Location = New System.Drawing.Point(2, 335)
        Me.btSvcFee01.Name = "btSvcFee01"
        Me.btSvcFee01.Size = New System.Drawing.Size(50, 50)
        Me.btSvcFee01.TabIndex = 10
        Me.btSvcFee01.Text = "+ 3"
        Me.btSvcFee01.UseVisualStyleBackColor = False
        '
        'tmLogout
        '
        Me.tmLogout.Interval = 15000
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.lbHdrTaxFee)
        Me.Panel1.Controls.Add(Me.lbTotalTitle)
        Me.Panel1.Controls.Add(Me.lbBalTitle)
        Me.Panel1.Controls.Add(Me.lbDpstTitle)
        Me.Panel1.Controls.Add(Me.lbDpstAmt)
        Me.Panel1.Controls.Add(Me.lbBalAmt)
        Me.Panel1.Controls.Add(Me.lbTotalPrice)
        Me.Panel1.Location = New System.Drawing.Point(0, 645)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(306, 101)
        Me.Panel1.TabIndex = 6
        '
        'lbTotalTitle
        '
        Me.lbTotalTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalTitle.BackColor = System.Drawing.Color.Black
        Me.lbTotalTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbTotalTitle.Location = New System.Drawing.Point(168, 2)
        Me.lbTotalTitle.Name = "lbTotalTitle"
        Me.lbTotalTitle.Size = New System.Drawing.Size(132, 20)
        Me.lbTotalTitle.TabIndex = 3
        Me.lbTotalTitle.Text = "Total (RM)"
        Me.lbTotalTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbBalTitle
        '
        Me.lbBalTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbBalTitle.BackColor = System.Drawing.Color.Black
        Me.lbBalTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBalTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbBalTitle.Location = New System.Drawing.Point(166, 52)
        Me.lbBalTitle.Name = "lbBalTitle"
        Me.lbBalTitle.Size = New System.Drawing.Size(133, 20)
        Me.lbBalTitle.TabIndex = 5
        Me.lbBalTitle.Text = "Balances (RM)"
        Me.lbBalTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDpstTitle
        '
        Me.lbDpstTitle.BackColor = System.Drawing.Color.Black
        Me.lbDpstTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDpstTitle.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbDpstTitle.Location = New System.Drawing.Point(6, 1)
        Me.lbDpstTitle.Name = "lbDpstTitle"
        Me.lbDpstTitle.Size = New System.Drawing.Size(156, 17)
        Me.lbDpstTitle.TabIndex = 0
        Me.lbDpstTitle.Text = "Deposit (RM)"
        Me.lbDpstTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDpstAmt
        '
        Me.lbDpstAmt.BackColor = System.Drawing.Color.Black
        Me.lbDpstAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDpstAmt.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbDpstAmt.Location = New System.Drawing.Point(7, 22)
        Me.lbDpstAmt.Name = "lbDpstAmt"
        Me.lbDpstAmt.Size = New System.Drawing.Size(155, 20)
        Me.lbDpstAmt.TabIndex = 1
        Me.lbDpstAmt.Text = "1,000.00"
        Me.lbDpstAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbBalAmt
        '
        Me.lbBalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbBalAmt.BackColor = System.Drawing.Color.Black
        Me.lbBalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBalAmt.ForeColor = System.Drawing.Color.Aquamarine
        Me.lbBalAmt.Location = New System.Drawing.Point(166, 71)
        Me.lbBalAmt.Name = "lbBalAmt"
        Me.lbBalAmt.Size = New System.Drawing.Size(133, 27)
        Me.lbBalAmt.TabIndex = 6
        Me.lbBalAmt.Text = "1,000.00"
        Me.lbBalAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(52, -66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 42)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "No Item"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(-77, -6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 42)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "PLU:"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(52, -17)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(171, 49)
        Me.TextBox1.TabIndex = 1
        '
        'lbLoginUser
        '
        Me.lbLoginUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLoginUser.ForeColor = System.Drawing.Color.White
        Me.lbLoginUser.Location = New System.Drawing.Point(7, 1)
        Me.lbLoginUser.Name = "lbLoginUser"
        Me.lbLoginUser.Size = New System.Drawing.Size(180, 23)
        Me.lbLoginUser.TabIndex = 0
        Me.lbLoginUser.Text = "lbLoginUser"
        '
        'lbTime
        '
        Me.lbTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTime.ForeColor = System.Drawing.Color.White
        Me.lbTime.Location = New System.Drawing.Point(849, 4)
        Me.lbTime.Name = "lbTime"
        Me.lbTime.Size = New System.Drawing.Size(171, 23)
        Me.lbTime.TabIndex = 2
        Me.lbTime.Text = "lbTime"
        Me.lbTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmClock
        '
        Me.tmClock.Interval = 1000
        '
        'tmAlterRcp
        '
        Me.tmAlterRcp.Interval = 500
        '
        'tmMenu
        '
        Me.tmMenu.Interval = 200
        '
        'tmSignalR
        '
        Me.tmSignalR.Interval = 2000
        '
        'lbSignalrStatus
        '
        Me.lbSignalrStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSignalrStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSignalrStatus.ForeColor = System.Drawing.Color.Lime
        Me.lbSignalrStatus.Location = New System.Drawing.Point(672, 4)
        Me.lbSignalrStatus.Name = "lbSignalrStatus"
        Me.lbSignalrStatus.Size = New System.Drawing.Size(171, 23)
        Me.lbSignalrStatus.TabIndex = 8
        Me.lbSignalrStatus.Text = "SignalR Status"
        Me.lbSignalrStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmOrder_Main_1
        '
        Me.AcceptButton = Me.btFormReturn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.lbSignalrStatus)
        Me.Controls.Add(Me.lbTime)
        Me.Controls.Add(Me.lbLoginUser)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlOdrList)
        Me.Controls.Add(Me.dgOrder)
        Me.Controls.Add(Me.btFormReturn)
        Me.Controls.Add(Me.pnlBarcode)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmOrder_Main_1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmOrder_Main"
        CType(Me.dgOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlBarcode.ResumeLayout(False)
        Me.pnlBarcode.PerformLayout()
        Me.pnlOdrList.ResumeLayout(False)
        Me.tblpnlCmdDel.ResumeLayout(False)
        Me.tblpnlCmdCash.ResumeLayout(False)
        Me.pnlCatMn.ResumeLayout(False)
        Me.pnlPLU.ResumeLayout(False)
        Me.pnlPLU.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
