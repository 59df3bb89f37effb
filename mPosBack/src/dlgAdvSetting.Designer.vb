Partial Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtSvcChg = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dpDayShiftedTime = New System.Windows.Forms.DateTimePicker()
        Me.TabMain = New System.Windows.Forms.TabControl()
        Me.tbGeneral = New System.Windows.Forms.TabPage()
        Me.txtImgExpandSize = New System.Windows.Forms.TextBox()
        Me.lbImgExpandSize = New System.Windows.Forms.Label()
        Me.ckMenuStockQtyNotAllowNegativeOnOrder = New System.Windows.Forms.CheckBox()
        Me.ckMenuStockQtyNotAllowNegativeOnRcp = New System.Windows.Forms.CheckBox()
        Me.ckQtyDlgDefaultOpen = New System.Windows.Forms.CheckBox()
        Me.ckMobileDontShowTrans = New System.Windows.Forms.CheckBox()
        Me.txtGovTax = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ckAllowScanBarcode = New System.Windows.Forms.CheckBox()
        Me.ckAllowStockOutWhenNegativeBal = New System.Windows.Forms.CheckBox()
        Me.ckOpenDrawerNeedPermission = New System.Windows.Forms.CheckBox()
        Me.cbCustDlgSchType = New System.Windows.Forms.ComboBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.ckUseAdvanceSch = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.dpTransDateLock = New System.Windows.Forms.DateTimePicker()
        Me.ckCombineItemAfterCash = New System.Windows.Forms.CheckBox()
        Me.ckCalCostStockAdj = New System.Windows.Forms.CheckBox()
        Me.cbNegativeItemAmt = New System.Windows.Forms.ComboBox()
        Me.lbNegativeItemAmt = New System.Windows.Forms.Label()
        Me.ckShowClockOnLogin = New System.Windows.Forms.CheckBox()
        Me.lbAutoLogoutMsg = New System.Windows.Forms.Label()
        Me.txtAutoLogout = New System.Windows.Forms.TextBox()
        Me.lbAutoLogout = New System.Windows.Forms.Label()
        Me.txtCurrencySymbol = New System.Windows.Forms.TextBox()
        Me.lbCurrencySymbol = New System.Windows.Forms.Label()
        Me.ckFindShowComm = New System.Windows.Forms.CheckBox()
        Me.ckPurInOutShowCost = New System.Windows.Forms.CheckBox()
        Me.cbNegativeTtlAmt = New System.Windows.Forms.ComboBox()
        Me.lbNegaTtlAmt = New System.Windows.Forms.Label()
        Me.cbPriceSel = New System.Windows.Forms.ComboBox()
        Me.lbPriceSelection = New System.Windows.Forms.Label()
        Me.ckUIShowCstDlg = New System.Windows.Forms.CheckBox()
        Me.ckBchStoTransShowCost = New System.Windows.Forms.CheckBox()
        Me.ckPropDlgDefaultOpen = New System.Windows.Forms.CheckBox()
        Me.ckCombineOrderItem = New System.Windows.Forms.CheckBox()
        Me.ckRetail = New System.Windows.Forms.CheckBox()
        Me.ckMustEnterPax = New System.Windows.Forms.CheckBox()
        Me.ckTakeAwayNoTax = New System.Windows.Forms.CheckBox()
        Me.ckMobileShowTableCode = New System.Windows.Forms.CheckBox()
        Me.cbMustEnterSalePerson = New System.Windows.Forms.ComboBox()
        Me.cbTimeFormat = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtGovTaxDisplay = New System.Windows.Forms.TextBox()
        Me.txtGSTNonTaxCode = New System.Windows.Forms.TextBox()
        Me.txtGSTTaxCode = New System.Windows.Forms.TextBox()
        Me.txtSvcChgDisplay = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbPrinter = New System.Windows.Forms.TabPage()
        Me.btPntDel = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgRcpPnt = New System.Windows.Forms.DataGridView()
        Me.tbDrawer = New System.Windows.Forms.TabPage()
        Me.btDrwDel = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dgDrw = New System.Windows.Forms.DataGridView()
        Me.tbMenuBtn = New System.Windows.Forms.TabPage()
        Me.ckCombineUICategory = New System.Windows.Forms.CheckBox()
        Me.ckPCMenuGotoRootAfterOrder = New System.Windows.Forms.CheckBox()
        Me.updnPropFontSize = New System.Windows.Forms.NumericUpDown()
        Me.updnMnFontSize = New System.Windows.Forms.NumericUpDown()
        Me.updnRowHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.updnMnColNum = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.updnCatColNum = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.updnCatRowNum = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ckMobileMenuGotoRootAfterOrder = New System.Windows.Forms.CheckBox()
        Me.ckSwapMenu = New System.Windows.Forms.CheckBox()
        Me.tbReport = New System.Windows.Forms.TabPage()
        Me.ckTimeAttShowAllDate = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.cbRptEOD = New System.Windows.Forms.ComboBox()
        Me.txtReportMaxRoll = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbRptCloseCash = New System.Windows.Forms.ComboBox()
        Me.tbReceipt = New System.Windows.Forms.TabPage()
        Me.cbRcpPaperType = New System.Windows.Forms.ComboBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.cbPntRcp = New System.Windows.Forms.ComboBox()
        Me.lbPntRcp = New System.Windows.Forms.Label()
        Me.ckOrderListShowLineAmt = New System.Windows.Forms.CheckBox()
        Me.cbQueueNoType = New System.Windows.Forms.ComboBox()
        Me.lbQueueNoType = New System.Windows.Forms.Label()
        Me.ckShowZeroAmtPropOnRcp = New System.Windows.Forms.CheckBox()
        Me.ckShowTakeAwayOnRcp = New System.Windows.Forms.CheckBox()
        Me.ckPrintDuplicateRcp = New System.Windows.Forms.CheckBox()
        Me.cbOrderListType = New System.Windows.Forms.ComboBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.ckShowICNoOnRcp = New System.Windows.Forms.CheckBox()
        Me.ckRcpItemCombine = New System.Windows.Forms.CheckBox()
        Me.ckRcpItemHideIfLineAmtZero = New System.Windows.Forms.CheckBox()
        Me.cbRcpRefundType = New System.Windows.Forms.ComboBox()
        Me.lbRcpRefundType = New System.Windows.Forms.Label()
        Me.cbPropListType = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.ckShowPropOnOrderList = New System.Windows.Forms.CheckBox()
        Me.ckShowPaxOnRcp = New System.Windows.Forms.CheckBox()
        Me.ckShowWeightOnReceipt = New System.Windows.Forms.CheckBox()
        Me.ckDuplicateCopyOnRcp = New System.Windows.Forms.CheckBox()
        Me.cbTrnDtlDesp2 = New System.Windows.Forms.ComboBox()
        Me.lbTrnDtlDesp2 = New System.Windows.Forms.Label()
        Me.cbReceiptFormat = New System.Windows.Forms.ComboBox()
        Me.lbReceiptFormat = New System.Windows.Forms.Label()
        Me.txtRcpAddrFontSize = New System.Windows.Forms.TextBox()
        Me.ckPrintTableReceipt = New System.Windows.Forms.CheckBox()
        Me.btRcpRoundingType = New System.Windows.Forms.Button()
        Me.ckPrintOutVoidAudit = New System.Windows.Forms.CheckBox()
        Me.cbRcpStyle = New System.Windows.Forms.ComboBox()
        Me.cbRoundAmtType = New System.Windows.Forms.ComboBox()
        Me.txtEndOfReceipt = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbDept = New System.Windows.Forms.TabPage()
        Me.gbxKtnList = New System.Windows.Forms.GroupBox()
        Me.updnKtnListFontSize = New System.Windows.Forms.NumericUpDown()
        Me.lbKtnListFontSizePoint = New System.Windows.Forms.Label()
        Me.cbKtnListNameType = New System.Windows.Forms.ComboBox()
        Me.lbKtnListNameType = New System.Windows.Forms.Label()
        Me.ckKtnListShowProp = New System.Windows.Forms.CheckBox()
        Me.txtKtnListDeptName = New System.Windows.Forms.TextBox()
        Me.lbKtnListDeptName = New System.Windows.Forms.Label()
        Me.txtKtnListPntName = New System.Windows.Forms.TextBox()
        Me.lbKtnListPntName = New System.Windows.Forms.Label()
        Me.cbKitchenHeaderStyle = New System.Windows.Forms.ComboBox()
        Me.lbKitchenHeaderStyle = New System.Windows.Forms.Label()
        Me.ckSendToDeptAfterPayment = New System.Windows.Forms.CheckBox()
        Me.ckTakeAwayNoSplit = New System.Windows.Forms.CheckBox()
        Me.ckPrintMoveTable = New System.Windows.Forms.CheckBox()
        Me.ckPrintModifyItem = New System.Windows.Forms.CheckBox()
        Me.ckPrintDeleteItem = New System.Windows.Forms.CheckBox()
        Me.cbKitchenPriceStyle = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cbKitchenStyle = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtHeaderProp = New System.Windows.Forms.TextBox()
        Me.lbHeaderProp = New System.Windows.Forms.Label()
        Me.ckKtnPntKtnName = New System.Windows.Forms.CheckBox()
        Me.ckKtnPntPax = New System.Windows.Forms.CheckBox()
        Me.ckMustSendKitchen = New System.Windows.Forms.CheckBox()
        Me.ckPrintOutDeleteItemAfterSendAudit = New System.Windows.Forms.CheckBox()
        Me.ckHideAtt = New System.Windows.Forms.CheckBox()
        Me.ckItemRowOneLine = New System.Windows.Forms.CheckBox()
        Me.ckItemRowNoLine = New System.Windows.Forms.CheckBox()
        Me.ckPrintTotalAmount = New System.Windows.Forms.CheckBox()
        Me.ckPrintSendOnly = New System.Windows.Forms.CheckBox()
        Me.tpTblCtrl = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.updnTblFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.btTblDispAdd = New System.Windows.Forms.Button()
        Me.btTblDispDel = New System.Windows.Forms.Button()
        Me.lstTblHide = New System.Windows.Forms.ListBox()
        Me.lstTblShow = New System.Windows.Forms.ListBox()
        Me.cbTblSort = New System.Windows.Forms.ComboBox()
        Me.lblTblSort = New System.Windows.Forms.Label()
        Me.ckMustEnterTblRefNo = New System.Windows.Forms.CheckBox()
        Me.ckTableShowTotal = New System.Windows.Forms.CheckBox()
        Me.tpCashier = New System.Windows.Forms.TabPage()
        Me.ckAllowChrPendingClose = New System.Windows.Forms.CheckBox()
        Me.ckMustOpenCash = New System.Windows.Forms.CheckBox()
        Me.ckDisplayTotalCashSales = New System.Windows.Forms.CheckBox()
        Me.tbEmail = New System.Windows.Forms.TabPage()
        Me.btRetreveMachineName = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtEmailMachine = New System.Windows.Forms.TextBox()
        Me.txtEmailVerPassword = New System.Windows.Forms.TextBox()
        Me.txtEmailPassword = New System.Windows.Forms.TextBox()
        Me.txtEmailUserName = New System.Windows.Forms.TextBox()
        Me.txtSMTPServer = New System.Windows.Forms.TextBox()
        Me.txtSMTPPort = New System.Windows.Forms.TextBox()
        Me.txtPOP3Port = New System.Windows.Forms.TextBox()
        Me.txtPOP3Server = New System.Windows.Forms.TextBox()
        Me.tbLoyalty = New System.Windows.Forms.TabPage()
        Me.ckLoyaltyAllowWebRegister = New System.Windows.Forms.CheckBox()
        Me.ckLoyaltyAllowSMS = New System.Windows.Forms.CheckBox()
        Me.ckLoyaltyActive = New System.Windows.Forms.CheckBox()
        Me.txtLoyaltyConvRate = New System.Windows.Forms.TextBox()
        Me.txtLoyaltyMerchantCode = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.tbPCKtn = New System.Windows.Forms.TabPage()
        Me.ckPCKtnShowDept = New System.Windows.Forms.CheckBox()
        Me.ckPCKtnShowWeight = New System.Windows.Forms.CheckBox()
        Me.btPCKtnDel = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.dgPCKtnPnt = New System.Windows.Forms.DataGridView()
        Me.tpCstPoint = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbTypePointPricePercent = New System.Windows.Forms.ComboBox()
        Me.lbPoint = New System.Windows.Forms.Label()
        Me.txtPointPrice = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtPointEarnWording = New System.Windows.Forms.TextBox()
        Me.lbPointBalanceWording = New System.Windows.Forms.Label()
        Me.txtPointRedeemWording = New System.Windows.Forms.TextBox()
        Me.lbPointRedeemWording = New System.Windows.Forms.Label()
        Me.txtPointBalanceWording = New System.Windows.Forms.TextBox()
        Me.lbPointEarnWording = New System.Windows.Forms.Label()
        Me.cbCustPointType = New System.Windows.Forms.ComboBox()
        Me.lbCustPointType = New System.Windows.Forms.Label()
        Me.lbRedeemGivenPoint2 = New System.Windows.Forms.Label()
        Me.lbRedeemGivenPoint1 = New System.Windows.Forms.Label()
        Me.ckRedeemGivenPoint = New System.Windows.Forms.CheckBox()
        Me.txtDailyAmt = New System.Windows.Forms.TextBox()
        Me.lbDailyAmt = New System.Windows.Forms.Label()
        Me.txtMinRedeemPoint = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtCstRedeemRate = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.tpWhatsApp = New System.Windows.Forms.TabPage()
        Me.ckWhatsAppChrClose = New System.Windows.Forms.CheckBox()
        Me.ckWhatsAppEOD = New System.Windows.Forms.CheckBox()
        Me.ckWhatsAppTrans = New System.Windows.Forms.CheckBox()
        Me.ckWhatsAppActive = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtWhatsAppPhoneNumber = New System.Windows.Forms.TextBox()
        Me.tpWeighingScale = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtScaleFlagDigit = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtScaleQtyDecimal = New System.Windows.Forms.NumericUpDown()
        Me.txtScaleItemCodeStart = New System.Windows.Forms.NumericUpDown()
        Me.txtScaleQtyLen = New System.Windows.Forms.NumericUpDown()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtScaleQtyStart = New System.Windows.Forms.NumericUpDown()
        Me.txtScaleItemCodeLen = New System.Windows.Forms.NumericUpDown()
        Me.txtScalePriceDecimal = New System.Windows.Forms.NumericUpDown()
        Me.txtScalePriceStart = New System.Windows.Forms.NumericUpDown()
        Me.txtScalePriceLen = New System.Windows.Forms.NumericUpDown()
        Me.ckScaleActive = New System.Windows.Forms.CheckBox()
        Me.tpDocPrefix = New System.Windows.Forms.TabPage()
        Me.lbDocPrefixKnockOff = New System.Windows.Forms.Label()
        Me.txtDocPrefixKnockOff = New System.Windows.Forms.TextBox()
        Me.lbDocPrefixCN = New System.Windows.Forms.Label()
        Me.txtDocPrefixCN = New System.Windows.Forms.TextBox()
        Me.lbDocPrefixInvoice = New System.Windows.Forms.Label()
        Me.txtDocPrefixInvoice = New System.Windows.Forms.TextBox()
        Me.lbDocPrefixStoAdj = New System.Windows.Forms.Label()
        Me.lbDocPrefixBchRcvBch = New System.Windows.Forms.Label()
        Me.lbDocPrefixBchIssBch = New System.Windows.Forms.Label()
        Me.lbDocPrefixBchRcvHQ = New System.Windows.Forms.Label()
        Me.lbDocPrefixBchIssHQ = New System.Windows.Forms.Label()
        Me.txtDocPrefixStoAdj = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixBchRcvBch = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixBchIssBch = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixBchRcvHQ = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixBchIssHQ = New System.Windows.Forms.TextBox()
        Me.lbDocPrefixExpenses = New System.Windows.Forms.Label()
        Me.txtDocPrefixExpenses = New System.Windows.Forms.TextBox()
        Me.lbDocPrefixRefundDpst = New System.Windows.Forms.Label()
        Me.txtDocPrefixRefundDpst = New System.Windows.Forms.TextBox()
        Me.lbDocPrefixDpst = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtDocPrefixDeposit = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixSprCN = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixSprDO = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixReturnSales = New System.Windows.Forms.TextBox()
        Me.txtDocPrefixRcp = New System.Windows.Forms.TextBox()
        Me.tpTimeAtt = New System.Windows.Forms.TabPage()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.dpTimeOut = New System.Windows.Forms.DateTimePicker()
        Me.dpTimeIn = New System.Windows.Forms.DateTimePicker()
        Me.tpMultiPricing = New System.Windows.Forms.TabPage()
        Me.lbPriceGroup5 = New System.Windows.Forms.Label()
        Me.lbPriceGroup4 = New System.Windows.Forms.Label()
        Me.lbPriceGroup3 = New System.Windows.Forms.Label()
        Me.lbPriceGroup2 = New System.Windows.Forms.Label()
        Me.lbPriceGroup1 = New System.Windows.Forms.Label()
        Me.txtPriceGroup5 = New System.Windows.Forms.TextBox()
        Me.txtPriceGroup4 = New System.Windows.Forms.TextBox()
        Me.txtPriceGroup3 = New System.Windows.Forms.TextBox()
        Me.txtPriceGroup2 = New System.Windows.Forms.TextBox()
        Me.txtPriceGroup1 = New System.Windows.Forms.TextBox()
        Me.tpStkDpst = New System.Windows.Forms.TabPage()
        Me.updnStkDpstDayOfExp = New System.Windows.Forms.NumericUpDown()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.tpDpstTopup = New System.Windows.Forms.TabPage()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.cbTopupPymMth = New System.Windows.Forms.ComboBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtTopupFreePercent = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.txtTopupMinAmt = New System.Windows.Forms.TextBox()
        Me.tpHidden = New System.Windows.Forms.TabPage()
        Me.cbMultiCashierType = New System.Windows.Forms.ComboBox()
        Me.lbMultiCashierType = New System.Windows.Forms.Label()
        Me.ckTimeAttPromptInputBox = New System.Windows.Forms.CheckBox()
        Me.cbCostType = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.ckAllowRepayment = New System.Windows.Forms.CheckBox()
        Me.ckUseGST = New System.Windows.Forms.CheckBox()
        Me.ckMultiCashier = New System.Windows.Forms.CheckBox()
        Me.ckGSTInclusive = New System.Windows.Forms.CheckBox()
        Me.tpRtlBtn = New System.Windows.Forms.TabPage()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.lstBtnSel = New System.Windows.Forms.ListBox()
        Me.lstBtnList = New System.Windows.Forms.ListBox()
        Me.tpPostchat = New System.Windows.Forms.TabPage()
        Me.gbxPostchatRcp = New System.Windows.Forms.GroupBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtSenderTokenRcp = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtChatAccTokenRcp = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.cbRptEODPostchat = New System.Windows.Forms.ComboBox()
        Me.txtSenderTokenEOD = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cbRptCloseCashPostchat = New System.Windows.Forms.ComboBox()
        Me.txtChatAccTokenEOD = New System.Windows.Forms.TextBox()
        Me.ckCanUseNewLineInItemName = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabMain.SuspendLayout()
        Me.tbGeneral.SuspendLayout()
        Me.tbPrinter.SuspendLayout()
        CType(Me.dgRcpPnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbDrawer.SuspendLayout()
        CType(Me.dgDrw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMenuBtn.SuspendLayout()
        CType(Me.updnPropFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnMnFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnMnColNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnCatColNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnCatRowNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbReport.SuspendLayout()
        Me.tbReceipt.SuspendLayout()
        Me.tbDept.SuspendLayout()
        Me.gbxKtnList.SuspendLayout()
        CType(Me.updnKtnListFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTblCtrl.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.updnTblFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCashier.SuspendLayout()
        Me.tbEmail.SuspendLayout()
        Me.tbLoyalty.SuspendLayout()
        Me.tbPCKtn.SuspendLayout()
        CType(Me.dgPCKtnPnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCstPoint.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpWhatsApp.SuspendLayout()
        Me.tpWeighingScale.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtScaleQtyDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScaleItemCodeStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScaleQtyLen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScaleQtyStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScaleItemCodeLen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScalePriceDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScalePriceStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScalePriceLen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDocPrefix.SuspendLayout()
        Me.tpTimeAtt.SuspendLayout()
        Me.tpMultiPricing.SuspendLayout()
        Me.tpStkDpst.SuspendLayout()
        CType(Me.updnStkDpstDayOfExp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDpstTopup.SuspendLayout()
        Me.tpHidden.SuspendLayout()
        Me.tpRtlBtn.SuspendLayout()
        Me.tpPostchat.SuspendLayout()
        Me.gbxPostchatRcp.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(635, 530)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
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
        'txtSvcChg
        '
        Me.txtSvcChg.Location = New System.Drawing.Point(138, 65)
        Me.txtSvcChg.Name = "txtSvcChg"
        Me.txtSvcChg.Size = New System.Drawing.Size(110, 20)
        Me.txtSvcChg.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Service Charge %"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(326, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Day shifted time"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dpDayShiftedTime
        '
        Me.dpDayShiftedTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpDayShiftedTime.Location = New System.Drawing.Point(460, 13)
        Me.dpDayShiftedTime.Name = "dpDayShiftedTime"
        Me.dpDayShiftedTime.ShowUpDown = True
        Me.dpDayShiftedTime.Size = New System.Drawing.Size(173, 20)
        Me.dpDayShiftedTime.TabIndex = 18
        '
        'TabMain
        '
        Me.TabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabMain.Controls.Add(Me.tbGeneral)
        Me.TabMain.Controls.Add(Me.tbPrinter)
        Me.TabMain.Controls.Add(Me.tbDrawer)
        Me.TabMain.Controls.Add(Me.tbMenuBtn)
        Me.TabMain.Controls.Add(Me.tbReport)
        Me.TabMain.Controls.Add(Me.tbReceipt)
        Me.TabMain.Controls.Add(Me.tbDept)
        Me.TabMain.Controls.Add(Me.tpTblCtrl)
        Me.TabMain.Controls.Add(Me.tpCashier)
        Me.TabMain.Controls.Add(Me.tbEmail)
        Me.TabMain.Controls.Add(Me.tbLoyalty)
        Me.TabMain.Controls.Add(Me.tbPCKtn)
        Me.TabMain.Controls.Add(Me.tpCstPoint)
        Me.TabMain.Controls.Add(Me.tpWhatsApp)
        Me.TabMain.Controls.Add(Me.tpWeighingScale)
        Me.TabMain.Controls.Add(Me.tpDocPrefix)
        Me.TabMain.Controls.Add(Me.tpTimeAtt)
        Me.TabMain.Controls.Add(Me.tpMultiPricing)
        Me.TabMain.Controls.Add(Me.tpStkDpst)
        Me.TabMain.Controls.Add(Me.tpDpstTopup)
        Me.TabMain.Controls.Add(Me.tpHidden)
        Me.TabMain.Controls.Add(Me.tpRtlBtn)
        Me.TabMain.Controls.Add(Me.tpPostchat)
        Me.TabMain.Location = New System.Drawing.Point(14, 6)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        Me.TabMain.Size = New System.Drawing.Size(769, 518)
        Me.TabMain.TabIndex = 0
        '
        'tbGeneral
        '
        Me.tbGeneral.Controls.Add(Me.ckCanUseNewLineInItemName)
        Me.tbGeneral.Controls.Add(Me.txtImgExpandSize)
        Me.tbGeneral.Controls.Add(Me.lbImgExpandSize)
        Me.tbGeneral.Controls.Add(Me.ckMenuStockQtyNotAllowNegativeOnOrder)
        Me.tbGeneral.Controls.Add(Me.ckMenuStockQtyNotAllowNegativeOnRcp)
        Me.tbGeneral.Controls.Add(Me.ckQtyDlgDefaultOpen)
        Me.tbGeneral.Controls.Add(Me.ckMobileDontShowTrans)
        Me.tbGeneral.Controls.Add(Me.txtGovTax)
        Me.tbGeneral.Controls.Add(Me.Label1)
        Me.tbGeneral.Controls.Add(Me.ckAllowScanBarcode)
        Me.tbGeneral.Controls.Add(Me.ckAllowStockOutWhenNegativeBal)
        Me.tbGeneral.Controls.Add(Me.ckOpenDrawerNeedPermission)
        Me.tbGeneral.Controls.Add(Me.cbCustDlgSchType)
        Me.tbGeneral.Controls.Add(Me.Label64)
        Me.tbGeneral.Controls.Add(Me.ckUseAdvanceSch)
        Me.tbGeneral.Controls.Add(Me.Label58)
        Me.tbGeneral.Controls.Add(Me.dpTransDateLock)
        Me.tbGeneral.Controls.Add(Me.ckCombineItemAfterCash)
        Me.tbGeneral.Controls.Add(Me.ckCalCostStockAdj)
        Me.tbGeneral.Controls.Add(Me.cbNegativeItemAmt)
        Me.tbGeneral.Controls.Add(Me.lbNegativeItemAmt)
        Me.tbGeneral.Controls.Add(Me.ckShowClockOnLogin)
        Me.tbGeneral.Controls.Add(Me.lbAutoLogoutMsg)
        Me.tbGeneral.Controls.Add(Me.txtAutoLogout)
        Me.tbGeneral.Controls.Add(Me.lbAutoLogout)
        Me.tbGeneral.Controls.Add(Me.txtCurrencySymbol)
        Me.tbGeneral.Controls.Add(Me.lbCurrencySymbol)
        Me.tbGeneral.Controls.Add(Me.ckFindShowComm)
        Me.tbGeneral.Controls.Add(Me.ckPurInOutShowCost)
        Me.tbGeneral.Controls.Add(Me.cbNegativeTtlAmt)
        Me.tbGeneral.Controls.Add(Me.lbNegaTtlAmt)
        Me.tbGeneral.Controls.Add(Me.cbPriceSel)
        Me.tbGeneral.Controls.Add(Me.lbPriceSelection)
        Me.tbGeneral.Controls.Add(Me.ckUIShowCstDlg)
        Me.tbGeneral.Controls.Add(Me.ckBchStoTransShowCost)
        Me.tbGeneral.Controls.Add(Me.ckPropDlgDefaultOpen)
        Me.tbGeneral.Controls.Add(Me.ckCombineOrderItem)
        Me.tbGeneral.Controls.Add(Me.ckRetail)
        Me.tbGeneral.Controls.Add(Me.ckMustEnterPax)
        Me.tbGeneral.Controls.Add(Me.ckTakeAwayNoTax)
        Me.tbGeneral.Controls.Add(Me.ckMobileShowTableCode)
        Me.tbGeneral.Controls.Add(Me.cbMustEnterSalePerson)
        Me.tbGeneral.Controls.Add(Me.cbTimeFormat)
        Me.tbGeneral.Controls.Add(Me.Label7)
        Me.tbGeneral.Controls.Add(Me.Label10)
        Me.tbGeneral.Controls.Add(Me.dpDayShiftedTime)
        Me.tbGeneral.Controls.Add(Me.txtGovTaxDisplay)
        Me.tbGeneral.Controls.Add(Me.txtGSTNonTaxCode)
        Me.tbGeneral.Controls.Add(Me.txtGSTTaxCode)
        Me.tbGeneral.Controls.Add(Me.txtSvcChgDisplay)
        Me.tbGeneral.Controls.Add(Me.txtSvcChg)
        Me.tbGeneral.Controls.Add(Me.Label46)
        Me.tbGeneral.Controls.Add(Me.Label3)
        Me.tbGeneral.Controls.Add(Me.Label45)
        Me.tbGeneral.Controls.Add(Me.Label31)
        Me.tbGeneral.Controls.Add(Me.Label14)
        Me.tbGeneral.Controls.Add(Me.Label2)
        Me.tbGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tbGeneral.Name = "tbGeneral"
        Me.tbGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGeneral.Size = New System.Drawing.Size(761, 492)
        Me.tbGeneral.TabIndex = 0
        Me.tbGeneral.Text = "General"
        Me.tbGeneral.UseVisualStyleBackColor = True
        '
        'txtImgExpandSize
        '
        Me.txtImgExpandSize.Location = New System.Drawing.Point(138, 169)
        Me.txtImgExpandSize.MaxLength = 12
        Me.txtImgExpandSize.Name = "txtImgExpandSize"
        Me.txtImgExpandSize.Size = New System.Drawing.Size(110, 20)
        Me.txtImgExpandSize.TabIndex = 60
        '
        'lbImgExpandSize
        '
        Me.lbImgExpandSize.Location = New System.Drawing.Point(6, 173)
        Me.lbImgExpandSize.Name = "lbImgExpandSize"
        Me.lbImgExpandSize.Size = New System.Drawing.Size(126, 13)
        Me.lbImgExpandSize.TabIndex = 59
        Me.lbImgExpandSize.Text = "Image Display Size"
        Me.lbImgExpandSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbImgExpandSize.Visible = False
        '
        'ckMenuStockQtyNotAllowNegativeOnOrder
        '
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.AutoSize = True
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.Location = New System.Drawing.Point(358, 256)
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.Name = "ckMenuStockQtyNotAllowNegativeOnOrder"
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.Size = New System.Drawing.Size(312, 17)
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.TabIndex = 58
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.Text = "Menu Stock Not Allow Take Order When Negative Balance "
        Me.ckMenuStockQtyNotAllowNegativeOnOrder.UseVisualStyleBackColor = True
        '
        'ckMenuStockQtyNotAllowNegativeOnRcp
        '
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.AutoSize = True
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.Location = New System.Drawing.Point(26, 256)
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.Name = "ckMenuStockQtyNotAllowNegativeOnRcp"
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.Size = New System.Drawing.Size(323, 17)
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.TabIndex = 57
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.Text = "Menu Stock Not Allow Issue Receipt When Negative Balance "
        Me.ckMenuStockQtyNotAllowNegativeOnRcp.UseVisualStyleBackColor = True
        '
        'ckQtyDlgDefaultOpen
        '
        Me.ckQtyDlgDefaultOpen.AutoSize = True
        Me.ckQtyDlgDefaultOpen.Location = New System.Drawing.Point(275, 417)
        Me.ckQtyDlgDefaultOpen.Name = "ckQtyDlgDefaultOpen"
        Me.ckQtyDlgDefaultOpen.Size = New System.Drawing.Size(131, 17)
        Me.ckQtyDlgDefaultOpen.TabIndex = 51
        Me.ckQtyDlgDefaultOpen.Text = "Quantity Default Open"
        Me.ckQtyDlgDefaultOpen.UseVisualStyleBackColor = True
        '
        'ckMobileDontShowTrans
        '
        Me.ckMobileDontShowTrans.AutoSize = True
        Me.ckMobileDontShowTrans.Location = New System.Drawing.Point(499, 325)
        Me.ckMobileDontShowTrans.Name = "ckMobileDontShowTrans"
        Me.ckMobileDontShowTrans.Size = New System.Drawing.Size(174, 17)
        Me.ckMobileDontShowTrans.TabIndex = 56
        Me.ckMobileDontShowTrans.Text = "Mobile Don't Show Transaction"
        Me.ckMobileDontShowTrans.UseVisualStyleBackColor = True
        '
        'txtGovTax
        '
        Me.txtGovTax.Location = New System.Drawing.Point(138, 13)
        Me.txtGovTax.Name = "txtGovTax"
        Me.txtGovTax.Size = New System.Drawing.Size(110, 20)
        Me.txtGovTax.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Gov Tax Charge %"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckAllowScanBarcode
        '
        Me.ckAllowScanBarcode.AutoSize = True
        Me.ckAllowScanBarcode.Location = New System.Drawing.Point(499, 302)
        Me.ckAllowScanBarcode.Name = "ckAllowScanBarcode"
        Me.ckAllowScanBarcode.Size = New System.Drawing.Size(122, 17)
        Me.ckAllowScanBarcode.TabIndex = 54
        Me.ckAllowScanBarcode.Text = "Allow Scan Barcode"
        Me.ckAllowScanBarcode.UseVisualStyleBackColor = True
        '
        'ckAllowStockOutWhenNegativeBal
        '
        Me.ckAllowStockOutWhenNegativeBal.AutoSize = True
        Me.ckAllowStockOutWhenNegativeBal.Location = New System.Drawing.Point(26, 417)
        Me.ckAllowStockOutWhenNegativeBal.Name = "ckAllowStockOutWhenNegativeBal"
        Me.ckAllowStockOutWhenNegativeBal.Size = New System.Drawing.Size(222, 17)
        Me.ckAllowStockOutWhenNegativeBal.TabIndex = 42
        Me.ckAllowStockOutWhenNegativeBal.Text = "Allow Stock Out When Negative Balance"
        Me.ckAllowStockOutWhenNegativeBal.UseVisualStyleBackColor = True
        '
        'ckOpenDrawerNeedPermission
        '
        Me.ckOpenDrawerNeedPermission.AutoSize = True
        Me.ckOpenDrawerNeedPermission.Location = New System.Drawing.Point(499, 279)
        Me.ckOpenDrawerNeedPermission.Name = "ckOpenDrawerNeedPermission"
        Me.ckOpenDrawerNeedPermission.Size = New System.Drawing.Size(171, 17)
        Me.ckOpenDrawerNeedPermission.TabIndex = 53
        Me.ckOpenDrawerNeedPermission.Text = "Open Drawer Need Permission"
        Me.ckOpenDrawerNeedPermission.UseVisualStyleBackColor = True
        '
        'cbCustDlgSchType
        '
        Me.cbCustDlgSchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCustDlgSchType.FormattingEnabled = True
        Me.cbCustDlgSchType.Location = New System.Drawing.Point(460, 196)
        Me.cbCustDlgSchType.Name = "cbCustDlgSchType"
        Me.cbCustDlgSchType.Size = New System.Drawing.Size(173, 21)
        Me.cbCustDlgSchType.TabIndex = 34
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(276, 199)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(176, 13)
        Me.Label64.TabIndex = 33
        Me.Label64.Text = "Customer Dialog Search Type"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckUseAdvanceSch
        '
        Me.ckUseAdvanceSch.AutoSize = True
        Me.ckUseAdvanceSch.Location = New System.Drawing.Point(26, 440)
        Me.ckUseAdvanceSch.Name = "ckUseAdvanceSch"
        Me.ckUseAdvanceSch.Size = New System.Drawing.Size(128, 17)
        Me.ckUseAdvanceSch.TabIndex = 43
        Me.ckUseAdvanceSch.Text = "Use Advance Search"
        Me.ckUseAdvanceSch.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(326, 176)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(126, 13)
        Me.Label58.TabIndex = 29
        Me.Label58.Text = "Transaction Date Lock"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dpTransDateLock
        '
        Me.dpTransDateLock.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpTransDateLock.Location = New System.Drawing.Point(460, 173)
        Me.dpTransDateLock.Name = "dpTransDateLock"
        Me.dpTransDateLock.Size = New System.Drawing.Size(173, 20)
        Me.dpTransDateLock.TabIndex = 30
        '
        'ckCombineItemAfterCash
        '
        Me.ckCombineItemAfterCash.AutoSize = True
        Me.ckCombineItemAfterCash.Location = New System.Drawing.Point(289, 371)
        Me.ckCombineItemAfterCash.Name = "ckCombineItemAfterCash"
        Me.ckCombineItemAfterCash.Size = New System.Drawing.Size(142, 17)
        Me.ckCombineItemAfterCash.TabIndex = 49
        Me.ckCombineItemAfterCash.Text = "Combine Item After Cash"
        Me.ckCombineItemAfterCash.UseVisualStyleBackColor = True
        '
        'ckCalCostStockAdj
        '
        Me.ckCalCostStockAdj.AutoSize = True
        Me.ckCalCostStockAdj.Location = New System.Drawing.Point(26, 394)
        Me.ckCalCostStockAdj.Name = "ckCalCostStockAdj"
        Me.ckCalCostStockAdj.Size = New System.Drawing.Size(197, 17)
        Me.ckCalCostStockAdj.TabIndex = 41
        Me.ckCalCostStockAdj.Text = "Calculate Cost On Stock Adjustment"
        Me.ckCalCostStockAdj.UseVisualStyleBackColor = True
        '
        'cbNegativeItemAmt
        '
        Me.cbNegativeItemAmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNegativeItemAmt.FormattingEnabled = True
        Me.cbNegativeItemAmt.Location = New System.Drawing.Point(460, 145)
        Me.cbNegativeItemAmt.Name = "cbNegativeItemAmt"
        Me.cbNegativeItemAmt.Size = New System.Drawing.Size(173, 21)
        Me.cbNegativeItemAmt.TabIndex = 28
        '
        'lbNegativeItemAmt
        '
        Me.lbNegativeItemAmt.Location = New System.Drawing.Point(326, 148)
        Me.lbNegativeItemAmt.Name = "lbNegativeItemAmt"
        Me.lbNegativeItemAmt.Size = New System.Drawing.Size(126, 13)
        Me.lbNegativeItemAmt.TabIndex = 27
        Me.lbNegativeItemAmt.Text = "Negative Item Amount"
        Me.lbNegativeItemAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckShowClockOnLogin
        '
        Me.ckShowClockOnLogin.AutoSize = True
        Me.ckShowClockOnLogin.Location = New System.Drawing.Point(275, 279)
        Me.ckShowClockOnLogin.Name = "ckShowClockOnLogin"
        Me.ckShowClockOnLogin.Size = New System.Drawing.Size(129, 17)
        Me.ckShowClockOnLogin.TabIndex = 44
        Me.ckShowClockOnLogin.Text = "Show Clock On Login"
        Me.ckShowClockOnLogin.UseVisualStyleBackColor = True
        '
        'lbAutoLogoutMsg
        '
        Me.lbAutoLogoutMsg.Location = New System.Drawing.Point(255, 147)
        Me.lbAutoLogoutMsg.Name = "lbAutoLogoutMsg"
        Me.lbAutoLogoutMsg.Size = New System.Drawing.Size(52, 13)
        Me.lbAutoLogoutMsg.TabIndex = 12
        Me.lbAutoLogoutMsg.Text = "0=Off"
        Me.lbAutoLogoutMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAutoLogout
        '
        Me.txtAutoLogout.Location = New System.Drawing.Point(138, 143)
        Me.txtAutoLogout.MaxLength = 12
        Me.txtAutoLogout.Name = "txtAutoLogout"
        Me.txtAutoLogout.Size = New System.Drawing.Size(110, 20)
        Me.txtAutoLogout.TabIndex = 11
        '
        'lbAutoLogout
        '
        Me.lbAutoLogout.Location = New System.Drawing.Point(6, 147)
        Me.lbAutoLogout.Name = "lbAutoLogout"
        Me.lbAutoLogout.Size = New System.Drawing.Size(126, 13)
        Me.lbAutoLogout.TabIndex = 10
        Me.lbAutoLogout.Text = "Auto Logout (Second)"
        Me.lbAutoLogout.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCurrencySymbol
        '
        Me.txtCurrencySymbol.Location = New System.Drawing.Point(138, 117)
        Me.txtCurrencySymbol.MaxLength = 12
        Me.txtCurrencySymbol.Name = "txtCurrencySymbol"
        Me.txtCurrencySymbol.Size = New System.Drawing.Size(110, 20)
        Me.txtCurrencySymbol.TabIndex = 9
        '
        'lbCurrencySymbol
        '
        Me.lbCurrencySymbol.Location = New System.Drawing.Point(6, 121)
        Me.lbCurrencySymbol.Name = "lbCurrencySymbol"
        Me.lbCurrencySymbol.Size = New System.Drawing.Size(126, 13)
        Me.lbCurrencySymbol.TabIndex = 8
        Me.lbCurrencySymbol.Text = "Currency Symbol"
        Me.lbCurrencySymbol.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckFindShowComm
        '
        Me.ckFindShowComm.AutoSize = True
        Me.ckFindShowComm.Location = New System.Drawing.Point(26, 371)
        Me.ckFindShowComm.Name = "ckFindShowComm"
        Me.ckFindShowComm.Size = New System.Drawing.Size(169, 17)
        Me.ckFindShowComm.TabIndex = 40
        Me.ckFindShowComm.Text = "Show Commission In Item Find"
        Me.ckFindShowComm.UseVisualStyleBackColor = True
        '
        'ckPurInOutShowCost
        '
        Me.ckPurInOutShowCost.AutoSize = True
        Me.ckPurInOutShowCost.Location = New System.Drawing.Point(26, 325)
        Me.ckPurInOutShowCost.Name = "ckPurInOutShowCost"
        Me.ckPurInOutShowCost.Size = New System.Drawing.Size(174, 17)
        Me.ckPurInOutShowCost.TabIndex = 38
        Me.ckPurInOutShowCost.Text = "Show Cost On Purchase In Out"
        Me.ckPurInOutShowCost.UseVisualStyleBackColor = True
        '
        'cbNegativeTtlAmt
        '
        Me.cbNegativeTtlAmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNegativeTtlAmt.FormattingEnabled = True
        Me.cbNegativeTtlAmt.Location = New System.Drawing.Point(460, 119)
        Me.cbNegativeTtlAmt.Name = "cbNegativeTtlAmt"
        Me.cbNegativeTtlAmt.Size = New System.Drawing.Size(173, 21)
        Me.cbNegativeTtlAmt.TabIndex = 26
        '
        'lbNegaTtlAmt
        '
        Me.lbNegaTtlAmt.Location = New System.Drawing.Point(326, 121)
        Me.lbNegaTtlAmt.Name = "lbNegaTtlAmt"
        Me.lbNegaTtlAmt.Size = New System.Drawing.Size(126, 13)
        Me.lbNegaTtlAmt.TabIndex = 25
        Me.lbNegaTtlAmt.Text = "Negative Total Amount"
        Me.lbNegaTtlAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbPriceSel
        '
        Me.cbPriceSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPriceSel.FormattingEnabled = True
        Me.cbPriceSel.Location = New System.Drawing.Point(460, 91)
        Me.cbPriceSel.Name = "cbPriceSel"
        Me.cbPriceSel.Size = New System.Drawing.Size(173, 21)
        Me.cbPriceSel.TabIndex = 24
        '
        'lbPriceSelection
        '
        Me.lbPriceSelection.Location = New System.Drawing.Point(326, 94)
        Me.lbPriceSelection.Name = "lbPriceSelection"
        Me.lbPriceSelection.Size = New System.Drawing.Size(126, 13)
        Me.lbPriceSelection.TabIndex = 23
        Me.lbPriceSelection.Text = "Price Selection"
        Me.lbPriceSelection.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckUIShowCstDlg
        '
        Me.ckUIShowCstDlg.AutoSize = True
        Me.ckUIShowCstDlg.Location = New System.Drawing.Point(275, 440)
        Me.ckUIShowCstDlg.Name = "ckUIShowCstDlg"
        Me.ckUIShowCstDlg.Size = New System.Drawing.Size(133, 17)
        Me.ckUIShowCstDlg.TabIndex = 52
        Me.ckUIShowCstDlg.Text = "Show Customer Dialog"
        Me.ckUIShowCstDlg.UseVisualStyleBackColor = True
        '
        'ckBchStoTransShowCost
        '
        Me.ckBchStoTransShowCost.AutoSize = True
        Me.ckBchStoTransShowCost.Location = New System.Drawing.Point(26, 348)
        Me.ckBchStoTransShowCost.Name = "ckBchStoTransShowCost"
        Me.ckBchStoTransShowCost.Size = New System.Drawing.Size(226, 17)
        Me.ckBchStoTransShowCost.TabIndex = 39
        Me.ckBchStoTransShowCost.Text = "Show Cost On Branch Stock Transactions"
        Me.ckBchStoTransShowCost.UseVisualStyleBackColor = True
        '
        'ckPropDlgDefaultOpen
        '
        Me.ckPropDlgDefaultOpen.AutoSize = True
        Me.ckPropDlgDefaultOpen.Location = New System.Drawing.Point(275, 394)
        Me.ckPropDlgDefaultOpen.Name = "ckPropDlgDefaultOpen"
        Me.ckPropDlgDefaultOpen.Size = New System.Drawing.Size(131, 17)
        Me.ckPropDlgDefaultOpen.TabIndex = 50
        Me.ckPropDlgDefaultOpen.Text = "Property Default Open"
        Me.ckPropDlgDefaultOpen.UseVisualStyleBackColor = True
        '
        'ckCombineOrderItem
        '
        Me.ckCombineOrderItem.AutoSize = True
        Me.ckCombineOrderItem.Location = New System.Drawing.Point(275, 348)
        Me.ckCombineOrderItem.Name = "ckCombineOrderItem"
        Me.ckCombineOrderItem.Size = New System.Drawing.Size(119, 17)
        Me.ckCombineOrderItem.TabIndex = 48
        Me.ckCombineOrderItem.Text = "Combine Order Item"
        Me.ckCombineOrderItem.UseVisualStyleBackColor = True
        '
        'ckRetail
        '
        Me.ckRetail.AutoSize = True
        Me.ckRetail.Location = New System.Drawing.Point(275, 325)
        Me.ckRetail.Name = "ckRetail"
        Me.ckRetail.Size = New System.Drawing.Size(71, 17)
        Me.ckRetail.TabIndex = 46
        Me.ckRetail.Text = "Void Only"
        Me.ckRetail.UseVisualStyleBackColor = True
        '
        'ckMustEnterPax
        '
        Me.ckMustEnterPax.AutoSize = True
        Me.ckMustEnterPax.Location = New System.Drawing.Point(26, 302)
        Me.ckMustEnterPax.Name = "ckMustEnterPax"
        Me.ckMustEnterPax.Size = New System.Drawing.Size(98, 17)
        Me.ckMustEnterPax.TabIndex = 36
        Me.ckMustEnterPax.Text = "Must Enter Pax"
        Me.ckMustEnterPax.UseVisualStyleBackColor = True
        '
        'ckTakeAwayNoTax
        '
        Me.ckTakeAwayNoTax.AutoSize = True
        Me.ckTakeAwayNoTax.Location = New System.Drawing.Point(26, 279)
        Me.ckTakeAwayNoTax.Name = "ckTakeAwayNoTax"
        Me.ckTakeAwayNoTax.Size = New System.Drawing.Size(173, 17)
        Me.ckTakeAwayNoTax.TabIndex = 35
        Me.ckTakeAwayNoTax.Text = "Take Away No Service Charge"
        Me.ckTakeAwayNoTax.UseVisualStyleBackColor = True
        '
        'ckMobileShowTableCode
        '
        Me.ckMobileShowTableCode.AutoSize = True
        Me.ckMobileShowTableCode.Location = New System.Drawing.Point(275, 302)
        Me.ckMobileShowTableCode.Name = "ckMobileShowTableCode"
        Me.ckMobileShowTableCode.Size = New System.Drawing.Size(145, 17)
        Me.ckMobileShowTableCode.TabIndex = 45
        Me.ckMobileShowTableCode.Text = "Mobile Show Table Code"
        Me.ckMobileShowTableCode.UseVisualStyleBackColor = True
        '
        'cbMustEnterSalePerson
        '
        Me.cbMustEnterSalePerson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMustEnterSalePerson.FormattingEnabled = True
        Me.cbMustEnterSalePerson.Location = New System.Drawing.Point(460, 63)
        Me.cbMustEnterSalePerson.Name = "cbMustEnterSalePerson"
        Me.cbMustEnterSalePerson.Size = New System.Drawing.Size(173, 21)
        Me.cbMustEnterSalePerson.TabIndex = 22
        '
        'cbTimeFormat
        '
        Me.cbTimeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTimeFormat.FormattingEnabled = True
        Me.cbTimeFormat.Location = New System.Drawing.Point(460, 37)
        Me.cbTimeFormat.Name = "cbTimeFormat"
        Me.cbTimeFormat.Size = New System.Drawing.Size(173, 21)
        Me.cbTimeFormat.TabIndex = 20
        Me.cbTimeFormat.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(326, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 13)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Enter Sales Person"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(326, 41)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(126, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Time format"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label10.Visible = False
        '
        'txtGovTaxDisplay
        '
        Me.txtGovTaxDisplay.Location = New System.Drawing.Point(138, 39)
        Me.txtGovTaxDisplay.Name = "txtGovTaxDisplay"
        Me.txtGovTaxDisplay.Size = New System.Drawing.Size(110, 20)
        Me.txtGovTaxDisplay.TabIndex = 3
        '
        'txtGSTNonTaxCode
        '
        Me.txtGSTNonTaxCode.Location = New System.Drawing.Point(138, 221)
        Me.txtGSTNonTaxCode.MaxLength = 12
        Me.txtGSTNonTaxCode.Name = "txtGSTNonTaxCode"
        Me.txtGSTNonTaxCode.Size = New System.Drawing.Size(110, 20)
        Me.txtGSTNonTaxCode.TabIndex = 16
        Me.txtGSTNonTaxCode.Visible = False
        '
        'txtGSTTaxCode
        '
        Me.txtGSTTaxCode.Location = New System.Drawing.Point(138, 195)
        Me.txtGSTTaxCode.MaxLength = 12
        Me.txtGSTTaxCode.Name = "txtGSTTaxCode"
        Me.txtGSTTaxCode.Size = New System.Drawing.Size(110, 20)
        Me.txtGSTTaxCode.TabIndex = 14
        Me.txtGSTTaxCode.Visible = False
        '
        'txtSvcChgDisplay
        '
        Me.txtSvcChgDisplay.Location = New System.Drawing.Point(138, 91)
        Me.txtSvcChgDisplay.Name = "txtSvcChgDisplay"
        Me.txtSvcChgDisplay.Size = New System.Drawing.Size(110, 20)
        Me.txtSvcChgDisplay.TabIndex = 7
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
