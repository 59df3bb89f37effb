' Gives the rest of the suite one place for its numeric codes, its session state and its machine
' settings. Many enums give one number several member names, so code in different contexts can use
' its own word for the same stored value. The Flags enums are bit masks that gModuleType and the
' Long user-level globals carry and test with And. The globals start from defaults and feed the
' functions below: gbRunHQMode and gszDBName steer which server and database the connection
' strings name, and gdtServerTimeSpan shifts mdGetTime, so they need their values before those
' calls. The settings functions read machine registry values through mdRegistry, each with a
' fallback. The name functions turn enum member names into display text through mdSplitName.
Imports System.Text.RegularExpressions

''' <summary>
''' Constants, settings and session globals shared by every program of the suite. Enum values are
''' the numbers the code stores in and compares with the database (TCommon comid, trnhdrType,
''' trndtlLineType, StoTransType, chrtrnType, ...).
''' </summary>
Public Module mdConst

#Region "Enums"

    ''' <summary>
    ''' gStartUpType starts at Non (0) until a layout from 1 to 11 is assigned.
    ''' </summary>
    Public Enum enumStartUpType
        Non = 0
        POS_Rtl_PLU = 1
        POS_Barcode = 2
        POS_Retail = 3
        POS_WithProp = 4
        POS_RetailBarcode = 5
        POS_MSSG = 6
        POS_RetailNoInventory = 7
        POS_Eyewear = 8
        POS_RetailTouchScreen = 9
        POS_MSSGWithBarcode = 10
        POS_RetailTouchScreenNoInventory = 11
    End Enum

    ''' <summary>
    ''' Each member is a single bit, so several can be set at once in gModuleType. For example,
    ''' &amp;H880 holds both DepositPoint (&amp;H80) and CustomerCentralized (&amp;H800), which
    ''' mdUseDepositPoint and mdUseSyncMember test with And. No members use &amp;H40000 or
    ''' &amp;H80000; the package bits start at &amp;H100000.
    ''' </summary>
    <Flags()> Public Enum enumModuleType
        DepositNoItem = &H1
        DebitCard = &H2
        UOM = &H4
        CustomerPoint = &H8
        Invoicing = &H10
        DepositSelectItem = &H20
        StockDeposit = &H40
        DepositPoint = &H80
        MemberPromotion = &H100
        AdvancePromotion = &H200
        MultiPricing = &H400
        CustomerCentralized = &H800
        SST = &H1000
        AdvanceRestaurantFeature = &H2000
        GSTReturnO3 = &H4000
        AdvanceComboItem = &H8000
        BOM = &H10000
        Adjustment = &H20000
        PkgCloudStarter = &H100000
        PkgCloudLite = &H200000
        PkgCloudStandard = &H400000
        PkgCloudPro = &H800000
        PkgOfflineLite = &H1000000
        PkgOfflineStandard = &H2000000
        PkgOfflinePro = &H4000000
    End Enum

    ''' <summary>
    ''' There are no explicit values, so members count from 0 in the order written: StockNoInventory
    ''' is 0 and RptCashingCashier is 33. Inserting or moving a member renumbers every member after
    ''' it.
    ''' </summary>
    Public Enum enumSubPkg
        StockNoInventory
        StockWithInventory
        StockTransfer
        Voucher
        StockAdjust
        Purchasing
        Debtor
        Creditor
        AccountingReportAndPeriod
        AccountingPrintVoucher
        AccountingCheque
        AccountingInterfaceOuter
        EmpCommission
        EmpFingerPrintSupport
        ItmInclusiveTax
        ItmCustomizeSKUNo
        ItmBarcode
        POSHotkey
        FnbDualScreen
        FnbKanbanDisplayScreen
        FnbKitchenDisplayScreen
        FnbTablePlanLayout
        FnbWaiterOrCashierCommission
        FnbSplitOrMergeBills
        FnbOpenAndCloseCashAndEOD
        CRMFollowUp
        FnbCashierExpensesSkimControl
        RptWaiterOrCashierCommisssion
        InventoryFeature
        CstInfo
        FnbAutoSwitchPrice
        FnbCondiment
        FnbPromotionSchedule
        RptCashingCashier
    End Enum

    ''' <summary>
    ''' This enum is declared As Long so bits past 31 fit; the highest, RptLevelCanViewIBReport, is
    ''' bit 58. The L suffix matters: without it &amp;H80000000 would be an Integer literal equal to
    ''' -2147483648, but with it the value is 2147483648. mdUsrLevelStr uses this enum for the
    ''' "usrrptlevel" field.
    ''' </summary>
    <Flags()> Public Enum enumUsrRptLevel As Long
        RptLevelCanManageReport = &H1L
        RptLevelCanDesignReport = &H2L
        RptLevelCanExportReport = &H4L
        RptLevelUserAccounts = &H8L
        RptLevelUnitSetup = &H10L
        RptLevelDepartmentSetup = &H20L
        RptLevelPaymentTypeList = &H40L
        RptLevelAdvanceSetting = &H80L
        RptLevelCustomerInfo = &H100L
        RptLevelTimeAttandance = &H200L
        RptLevelPromotion = &H400L
        RptLevelSalesTarget = &H800L
        RptLevelUserLevelPermission = &H1000L
        RptLevelDiscountSetting = &H2000L
        RptLevelSalesReportWithDetail = &H4000L
        RptLevelSalesTransactionReport = &H8000L
        RptLevelSalesItemReport = &H10000L
        RptLevelSalesPaymentReport = &H20000L
        RptLevelAxisDepositReport = &H40000L
        RptLevelCommissionReport = &H80000L
        RptLevelClosingReport = &H100000L
        RptLevelDailyClosingReport = &H200000L
        RptLevelEODReport = &H400000L
        RptLevelDailySalesSummaryReport = &H800000L
        RptLevelSalesSummaryReportByCustomer = &H1000000L
        RptLevelSalesClosingReport = &H2000000L
        RptLevelMultidimensionalSales = &H4000000L
        RptLevelCashierStatusReport = &H8000000L
        RptLevelSalesSummaryByGSTCode = &H10000000L
        RptLevelPurchaseSummaryReportByGSTCode = &H20000000L
        RptLevelFinancialDetailReport = &H40000000L
        RptLevelStockItemsInfo = &H80000000L
        RptLevelStockCategories = &H100000000L
        RptLevelSupplier = &H200000000L
        RptLevelStockAdjustment = &H400000000L
        RptLevelPhysicalStockWorksheet = &H800000000L
        RptLevelStockAdjustmentList = &H1000000000L
        RptLevelStockTransactionList = &H2000000000L
        RptLevelPurchaseInOutTransaction = &H4000000000L
        RptLevelPrintBarcode = &H8000000000L
        RptLevelImportMenu = &H10000000000L
        RptLevelGenerateLens = &H20000000000L
        RptLevelStockIssue = &H40000000000L
        RptLevelStockGroup = &H80000000000L
        RptLevelStockType = &H100000000000L
        RptLevelStockPriceAdj = &H200000000000L
        RptLevelStockItemReport = &H400000000000L
        RptLevelStockItemWithQuantity = &H800000000000L
        RptLevelStockCardsTransaction = &H1000000000000L
        RptLevelStockBalanceReport = &H2000000000000L
        RptLevelNegativeStockReport = &H4000000000000L
        RptLevelPurchaseHistoryReport = &H8000000000000L
        RptLevelInvocing = &H10000000000000L
        RptLevelGSTCodeListing = &H20000000000000L
        RptLevelGSTAuditFile = &H40000000000000L
        RptLevelGSTTaxReturn = &H80000000000000L
        RptLevelExportToAccount = &H100000000000000L
        RptLevelExpensesListing = &H200000000000000L
        RptLevelCanViewIBReport = &H400000000000000L
    End Enum
    ''' <summary>
    ''' Bit &amp;H80000000 has no member: LevelTrnAllUser (&amp;H40000000) is followed by
    ''' &amp;H100000000. For that gap, mdUsrLevelStr returns "" rather than "(End)", because a
    ''' larger member still exists.
    ''' </summary>
    <Flags()> Public Enum enumUsrLevel As Long
        LevelOrderInput = &H1L
        LevelCanEditItemAfterSend = &H2L
        LevelCanDeleteItemAfterSend = &H4L
        LevelCanPrintBill = &H8L
        LevelCanVoidBill = &H10L
        LevelCanPrintKitchenReceipt = &H20L
        LevelCanOpenDrawer = &H40L
        LevelCanPayCash = &H80L
        LevelCanDoDiscountOverride = &H100L
        LevelCanModifySellingPrice = &H200L
        LevelCanViewSalesReport = &H400L
        LevelCanDoSalesInvoice = &H800L
        LevelCanClosingCashier = &H1000L
        LevelCanViewTransactionList = &H2000L
        LevelCanViewCashierStatus = &H4000L
        LevelCanRefundBill = &H8000L
        LevelCanSplitAndMoveTable = &H10000L
        LevelCanDoDiscountSelection = &H20000L
        LevelCanEditKitchen = &H40000L
        LevelCanDeleteBeforeSend = &H80000L
        LevelCanEditItemPrice = &H100000L
        LevelCanDeleteAllItemAfterSend = &H200000L
        LevelCanEditItemName = &H400000L
        LevelCanViewCustomerList = &H800000L
        LevelCanVoidNewBill = &H1000000L
        LevelCanViewCommissionReport = &H2000000L
        LevelCanDisplayTotalSales = &H4000000L
        LevelCanUsePassword = &H8000000L
        LevelCanViewPurchaseCost = &H10000000L
        LevelCanViewOtherStaffCommission = &H20000000L
        LevelTrnAllUser = &H40000000L
        LevelCanLockPurchaseInOut = &H100000000L
        LevelCanUnlockPurchaseInOut = &H200000000L
        LevelCanEditStockItemMvAvgPrice = &H400000000L
        LevelCanChangeCompanySetting = &H800000000L
        LevelCanBackupAndRestoreDatabase = &H1000000000L
        LevelCanTransferStock = &H2000000000L
        LevelCanViewSalesCost = &H4000000000L
        LevelCanEditMenuItemDeductFromStock = &H8000000000L
        LevelCanVoidStockAdj = &H10000000000L
        LevelCanEditTimeAtt = &H20000000000L
        LevelCanDoCustomerPointAdjustment = &H40000000000L
        LevelCanDoIBInfo = &H80000000000L
        LevelCanGenerateIBBonus = &H100000000000L
        LevelCanRefundDeposit = &H200000000000L
        LevelCanTopUpDeposit = &H400000000000L
        LevelCanVoidDepositTransferCashSales = &H800000000000L
        LevelCanDeleteKnockOffInvoice = &H1000000000000L
    End Enum

    ''' <summary>
    ''' This is a second permission field for bits beyond enumUsrLevel. mdUsrLevelStr reads it for
    ''' the "usrlevel2" field, and glUsrLevel2 holds its bits.
    ''' </summary>
    <Flags()> Public Enum enumUsrLevel2 As Long
        LevelCanChangeTransactionPaymentType = &H1L
        LevelCanChangeTransactionOrderUser = &H2L
        LevelCanDoOpenItem = &H4L
        LevelCanDoEorderTableQRCode = &H8L
    End Enum

    ''' <summary>
    ''' mdUsrLevelStr falls back to this enum for any unrecognised field name. With no bits defined,
    ''' every nonzero value there maps to "(End)".
    ''' </summary>
    Public Enum enumUsrRptLevel2 As Long
        Non = 0
    End Enum

    Public Enum enumLoginType
        TypeMain = 1
    End Enum

    ' trnhdrType
    Public Enum enumTrnHdrLineType
        ''' <summary>
        ''' No member has the value 3.
        ''' </summary>
        HdrLineSales = 1
        HdrLineDpstRecv = 2
        ' A void is written as a refund receipt: its number runs in the type-7 sequence (RefundVoidTrans).
        HdrLineSalesVoid = 7
        HdrLineInvoice = 4
        HdrLineOutstanding = 5
        HdrLineDpstRefund = 6
        HdrLineRefund = 7
        HdrLineCreditNote = 8
        HdrCapBill = 9
    End Enum

    ''' <summary>
    ''' Members sharing a number are equal when compared, so S, TypeConversion and InvCash all match
    ''' a stored 1, and VoidDeposit and R both match 6.
    ''' </summary>
    Public Enum enumTrnHdrType
        S = 1
        Deposit = 2
        TypeConversion = 1 ' Convert to Sales (VoidDeposit) closes a deposit by a sales header (HdrLineSales)
        InvCash = 1
        InvInvoice = 4
        VoidDeposit = 6
        R = 6 ' VoidDeposit numbers the refund and top-up headers it writes (HdrLineDpstRefund) by it
        InvCreditNote = 7
        InvDebitNote = 8
    End Enum

    Public Enum enumPosTrnType
        trnTypeSales = 1
        trnTypeSalesINV = 4
        trnTypePOSRetOth = 7
        trnTypeSalesRetInv = 8
    End Enum

    ''' <summary>
    ''' These are aliases: trnIN and TakeBackDepositTxn are both 4, and TypePendingSales and
    ''' DepositTxn are both 5.
    ''' </summary>
    Public Enum enumTrnType
        TypeSales = 1
        trnCS = 1
        Deposit = 2
        trnIN = 4
        TakeBackDepositTxn = 4
        TypePendingSales = 5
        DepositTxn = 5
        TakeBackDeposit = 6
        trnCM = 7
        trnDM = 8
    End Enum

    ' trndtlLineType / odrdtlLineType
    Public Enum enumTrnDtlLineType
        ''' <summary>
        ''' Several numbers have two names: 1 (LineMn, Normal), 4 (LineCmbChild, Complimentary) and
        ''' 8 (LineItemRefund, LineRefund). mdGetTrnDtlLineTypeStr strips "Line" only from names
        ''' that start with it, so 9 gives "Discount" while 16 gives "Promotion Item".
        ''' </summary>
        LineNon = 0
        LineMn = 1
        Normal = 1
        LineSto = 2
        LineOpenItem = 3
        LineCmbChild = 4
        Complimentary = 4
        LineCmbParent = 5
        LineDpstRecv = 6
        LineDpstRefund = 7
        LineItemRefund = 8
        LineRefund = 8
        LineDiscount = 9
        LineIBPayDiscount = 10
        LineAutoDiscount = 11
        LineExtraCharges = 12
        LineMnCustomPrice = 13
        ChargesServiceLine = 14
        LineExcludeCalculate = 15
        PromotionItem = 16
    End Enum

    ''' <summary>
    ''' These numbers continue the detail line codes after 16, the last member of
    ''' enumTrnDtlLineType.
    ''' </summary>
    Public Enum enumTrnDtlType
        TypeItemOptionDescription = 17
        TypeItemLinkDescription = 18
        TOL = 19
    End Enum

    ''' <summary>
    ''' 14 is the same number as enumTrnDtlLineType.ChargesServiceLine, and 17 the same as
    ''' enumTrnDtlType.TypeItemOptionDescription.
    ''' </summary>
    Public Enum enumLnTyp
        ServiceCharge = 14
        AddOnMod = 17
    End Enum

    Public Enum enumTrnLineType
        ''' <summary>
        ''' 9 is also enumTrnDtlLineType.LineDiscount and enumOdrDtlLineType.LineDiscount, so any of
        ''' the three compares equal to a stored 9.
        ''' </summary>
        TrnLnOrderDisc = 9
    End Enum

    Public Enum enumOdrDtlLineType
        LineDiscount = 9
    End Enum

    Public Enum enumTrnDtlDesp2Format
        Discount = 1
        Empty = 2
    End Enum

    ''' <summary>
    ''' Members are implicit, running 0 (Discount) to 4 (OneItem) in the order written.
    ''' </summary>
    Public Enum enumDiscountType
        Discount
        ExtraCharges
        DeliveryCharges
        IBPayDisc
        OneItem
    End Enum

    ' TPymType.pymtypeid
    Public Enum enumPymType
        ''' <summary>
        ''' Cash and TypeCash are both 1, Cheque and TypeCheque are both 8, and PymType_Inv and
        ''' CreditSales_Invoice_19 are both 19.
        ''' </summary>
        Cash = 1
        TypeCash = 1
        TypeCreditcard = 2
        MasterCard = 3
        VisaCard = 4
        DinersClub = 5
        JCB = 6
        AMEX = 7
        Cheque = 8
        TypeCheque = 8
        Mix = 9
        Voucher = 10
        Outlet = 11
        StaffMeal = 12
        ManagerMeal = 13
        ATM = 14
        RM20 = 15
        RM50 = 16
        EntertainmentMeal = 17
        Deposit = 18
        PymType_Inv = 19
        CreditSales_Invoice_19 = 19
        MemberCard = 20
    End Enum

    Public Enum enumStartUpPayment
        Cash = 1
    End Enum

    Public Enum enumRefundVoidOptionStr
        None = 0
        Cash = 1
    End Enum

    ''' <summary>
    ''' Members are implicit, running 0 (Non) to 6 (DepositPoint).
    ''' </summary>
    Public Enum enumBillType
        Non
        SplitBill
        MultiTableBill
        Invoice
        IBPay
        PointRedeem
        DepositPoint
    End Enum

    ' TChrTrn.chrtrnType
    Public Enum enumChrType
        ''' <summary>
        ''' mdGetChrType strips the "Type" prefix, so 7 reads "Pending Close". A number with no
        ''' member, such as 8, reads "".
        ''' </summary>
        TypeNon = 0
        TypeOpen = 1
        TypeClose = 2
        TypeExpenses = 3
        TypeBankIn = 4
        TypeAdditionalCash = 5
        TypeEOD = 6
        TypePendingClose = 7
    End Enum

    Public Enum enumChrTransType
        CashierOpen = 1
    End Enum

    Public Enum enumPostAccCashierDateType
        OpeningDate = 0
        ClosingDate = 1
    End Enum

    Public Enum enumVoidReason
        ''' <summary>
        ''' Each reason's value is its position, from 0 (ReasonWrongOrder) to 9 (ReasonOthers).
        ''' mdGetVoidReasonName turns ReasonCustomerCancel into "Customer Cancel".
        ''' </summary>
        ReasonWrongOrder
        ReasonCustomerCancel
        ReasonWrongPrice
        ReasonWrongPayment
        ReasonDuplicateBill
        ReasonItemNotAvailable
        ReasonCustomerComplaint
        ReasonStaffMistake
        ReasonTesting
        ReasonOthers
    End Enum

    ' TCstPoint.cstpointType; 7 to 9 are internal rows left out of the balance
    Public Enum enumCustomerPointType
        Sales = 1
        SalesVoid = 2
        Redeem = 3
        RedeemVoid = 4
        SalesAdj = 5
        RedeemAdj = 6
        TransferPoint = 10
        RefundBill = 11
    End Enum

    Public Enum enumCustPointType
        NonExpired = 0
        WithExpired = 1
    End Enum

    Public Enum enumIBPayType
        Bonus = 1
        Redeem = 2
        RedeemVoid = 3
        Adjustment = 4
        BOSPosManual = 5
    End Enum

    Public Enum enumCstPymType
        Payment = 1
        Deposit = 2
    End Enum

    Public Enum enumReceiptPaperType
        ''' <summary>
        ''' UseDefault (-1) is what mdReceiptPaperType returns for text it cannot read.
        ''' gReceiptPaperType itself starts at ThermalPaper (0).
        ''' </summary>
        UseDefault = -1
        ThermalPaper = 0
        A4PaperDirectPrint = 1
        A4PaperShowPreview = 2
        noPrint = 3
        In80mm = 4
        A4Size = 5
        mPOSStarBasic = 6
        Mobile_58mm = 7
        Mobile_80mm = 8
        Mobile_SunmiV2 = 9
    End Enum

    Public Enum enumSendPostchatType
        ''' <summary>
        ''' SendPostchat and PostchatAndPrint are the same value, 1.
        ''' </summary>
        NoSendPostchat = 0
        SendPostchat = 1
        PostchatAndPrint = 1
        PostchatOnly = 2
    End Enum

    Public Enum enumPostchatMsgType
        Text
        HTML
    End Enum

    ' TGdRcvHdr.gdRcvhdrLineType
    Public Enum enumRcvhdrLineType
        Non = 0
        RcvhdrLineRecv = 1
        RcvhdrLineReturn = 2
        RcvhdrLineExpenses = 3
    End Enum

    ' TStoTrans.StoTransType; the other spellings of a type stand beside it
    Public Enum enumStoTransType
        ''' <summary>
        ''' The values do not rise in the order written: the StoIssueVoid group is 27 but is listed
        ''' before 17, and 16 has no member.
        ''' </summary>
        TransInvSto = 1
        Sales = 1
        StoPosSales = 1
        SalesInvoice = 1
        TransInvMn = 2
        StoPosSalesCons = 2
        DineOutSales = 2
        RecvItem = 3
        StoPosRecv = 3
        GoodRecv = 3
        ReturnItem = 4
        SellToSupplierNET = 4
        PurchaseReturn = 4
        StoAdj = 5
        StoTransAdjustment = 5
        ItemSeverance = 5
        StoAdjVoid = 6
        StoTransSrc = 7
        StoTransferFrom = 7
        StoreTransferred = 7
        StoTransDst = 8
        StoTransferTo = 8
        StoreTransferIn = 8
        TransVoidInvSto = 9
        StoPosVoid = 9
        Void = 9
        TransVoidInvMn = 10
        StoPosVoidCons = 10
        DineOutVoid = 10
        StoIssue = 11
        StoRecv = 12
        StoPosRecvVoidOnV = 12
        CheckDespatchAdd = 12
        TransRestaurant = 13
        ReturnItemRefundSto = 14
        StoPosRefund = 14
        RefundSales = 14
        ReturnItemRefundMn = 15
        SellToSupplierFromPosRefund = 15
        DineOutRefund = 15
        ' 16 is the opening stock a new item is given (dlgStoItmInfo), which clearing the transactions
        ' keeps (dlgDBManage): no void.
        StoIssueVoid = 27
        StoPosRecvVoidOnVSeller = 27
        PurchVoid = 27
        StoRecvVoid = 17
        StoPosRecvVoidOnVBuyer = 17
        SalesTakeInAdd = 17
        SellToSupplierFromPos = 18
        SellToSupplierFromPosVoid = 19
        SellToSupplierFromPosCons = 20
        StoDeposit = 21
        StockDeposit = 21
        StockRelease = 22
        StoreDepositIn = 23
        StoreReleaseOut = 24
        StoDpstExpired = 25
        SellToSupplierFromPosConsVoid = 26
    End Enum

    Public Enum enumSType
        SType_Sale = 1
    End Enum

    ' TStoDpstTrn.stodpsttrnType
    Public Enum enumStoDpstTrnType
        StockDeposit = 1
        StockRelease = 2
        StockDepositVoid = 3
        StoclReleaseVoid = 4
        StockDateExpired = 5
    End Enum

    ' TStoItmAcc.stoitmType
    Public Enum enumStoItmType
        ''' <summary>
        ''' 0 has four names and 3 has four names, so a stored 0 matches StoItmSto, Purchase, Good
        ''' and Def alike.
        ''' </summary>
        StoItmSto = 0
        Purchase = 0
        Good = 0
        Def = 0
        StoItmSvc = 1
        StoItmExp = 2
        StoItmBOM = 3
        bom = 3
        Composite = 3
        FixDef = 3
    End Enum

    Public Enum enumCalCostType
        ''' <summary>
        ''' gCalCostType starts at MovingAverage (0).
        ''' </summary>
        MovingAverage = 0
        SimpleCost = 1
        LastCost = 2
    End Enum

    ' TDOTrnHdr.dotrnhdrType
    Public Enum enumDOType
        ''' <summary>
        ''' Only odd numbers are used, and 1, 3 and 5 carry over to enumTDOTransferType with the
        ''' same values.
        ''' </summary>
        HQTransfer = 1
        HQRMA = 3
        BranchTransfer = 5
        StockCount = 7
    End Enum

    Public Enum enumTDOTransferType
        Non = 0
        HQStockIssueToBranch = 1
        BranchStockIssueToHQ = 3
        BranchToBranchStockIssue = 5
        SalesInvoice = 9
    End Enum

    ' TMapItmPrice.mapItmPriceType: the index of the price type list of Menu Items (dlgMnItmInfo)
    Public Enum enumMnItmPriceType
        UseRate = 1
        CustomPrice = 2
        MultiplePrice = 0
    End Enum

    ' pmtschdItmPricingType (1 Simple Price, 2 Price Book, dlgPmtSchdDtl) and the buy and free types
    ' of TPmtSchdRef (frmPmtSchdSetupList.GetPromotionType, the touch screen's buy/free promotion).
    Public Enum enumPmtPricingType
        SinglePrice = 1
        Quantity = 5
        TotalPrice = 4
        DiscountPrice = 6
        DiscountPercentage = 7
        FixedPrice = 8
    End Enum

    ' pmtschdrefFreeType as the touch screen's buy/free promotion reads it: 5 the bought items' free
    ' lines, 6 and 7 an amount or a percent off the cheapest line, 8 the set at a price.
    Public Enum enumItemPromoType
        Discount_RM_Amount = 5
        Discount_Percentage = 8
        Percentage_Discount_Of_Minimum_Price_Item = 7
        Price_Discount_Of_Minimum_Price_Item = 6
    End Enum

    ' pmtschdrefBuyType: 5 a quantity, 4 a price.
    Public Enum enumPromotionType
        Buy = 5
        Spend = 4
    End Enum

    Public Enum enumKnockOffType
        Payment = 0
        CNKnockOff = 1
        Refund = 2
    End Enum

    Public Enum enumCC_Type
        ''' <summary>
        ''' These values are single bits, so both options together are 3 and each can be tested with
        ''' And.
        ''' </summary>
        ShowQr = &H1
        ShowBank = &H2
    End Enum

    Public Enum enumSpCat
        NonItem = 0
        RootItem = 1
        SubItem = 2
    End Enum

    Public Enum enumQueueNoType
        Non = 0
        Auto = 1
        Manual = 2
    End Enum

    Public Enum enumAskPrintReceipt
        Print = 0
        AskBeforPrint = 1
    End Enum

    Public Enum enumRcpPrintType
        AutoPrint = 1
    End Enum

    Public Enum enumNegativeTotalAmout
        PromptWarning = 1
        NotAllow = 2
    End Enum

    Public Enum enumPropListType
        Comma = 0
        NewLine = 1
    End Enum

    Public Enum enumMultiCashierType
        MachineName = 0
    End Enum

    Public Enum enumOrderListType
        ReceiptName = 0
        KitchenName = 1
        ItemName = 2
    End Enum

    ''' <summary>
    ''' Bits 1 and 16 have no member. A style such as 10 means FontSizeDtlBig1 (2) plus
    ''' FontSizeDtlBig2 (8).
    ''' </summary>
    <Flags()> Public Enum enumPrintKtnStyle
        FontSizeDtlBig1 = 2
        FontSizeDtlSml1 = 4
        FontSizeDtlBig2 = 8
        StyleD = 32
    End Enum

    <Flags()> Public Enum enumPrintKtnFormat
        ''' <summary>
        ''' All five low bits are used, so 31 turns every option on and 9 means ShowTotalPrice plus
        ''' RowOneRow.
        ''' </summary>
        ShowTotalPrice = 1
        RowNoLine = 2
        HideAtt = 4
        RowOneRow = 8
        TakeAwayNoSplit = 16
    End Enum

    Public Enum enumPNTStyle1
        City_DorneRa = 1
    End Enum

    ' TPntInfo.piType
    Public Enum enumPntDrw
        RcpPnt = 1
        Drw = 2
        KtnPnt = 3
        ''' <summary>
        ''' Members without a value count on from the one before, so KtnStickerPnt is 4 and
        ''' KtnStickerPnt_2 is 5. After BillPnt (7) the count runs from 8 for PCKtnPrint to 36 for
        ''' BillByUser.
        ''' </summary>
        KtnStickerPnt
        KtnStickerPnt_2
        RcpPnt2 = 7
        BillPnt = 7
        PCKtnPrint
        KitchenList
        MoveTablePrint
        EOrderNewOrderList
        EOrderNewOrderNotify
        CashOpen
        CashClose
        CashBankIn
        CashExpenses
        CashAdditionalCash
        EodTillOut
        VoidAudit
        DeleteItemAfterSendAudit
        TrnWorkerPrint
        StockTransaction
        StockTransactionWithCost
        StockTransactionTotalSellingPrice
        StockPhyWorksheet
        StockMovingReport
        RptFinancial
        RptLog
        RptCaptainDesp1List
        RptCaptainCategory
        RptGoodRecv
        RptTableBill
        ZCommission
        CommissionByCaptainDetail
        CommissionByCaptainSum
        BillByUser
        ''' <summary>
        ''' The count restarts here: FinancialEODSalesM is 2 and FinancialDateSalesM is 12, the same
        ''' numbers as Drw and EOrderNewOrderNotify.
        ''' </summary>
        FinancialEODSalesS = 1
        FinancialEODSalesM
        FinancialDateSalesS = 11
        FinancialDateSalesM
    End Enum

    Public Enum enumPntType
        ''' <summary>
        ''' POS and Rcp are both 1.
        ''' </summary>
        POS = 1
        Rcp = 1
        Drw = 2
    End Enum

    Public Enum enumPntInfoType
        Receipt = 1
    End Enum

    Public Enum enumKeyPlace
        POSKitchen = 3
    End Enum

    ' TPntHdr type
    Public Enum enumPntHdrType
        NewItem = 1
        ''' <summary>
        ''' AddOn is 6 even though it is listed first, and 2 has no member.
        ''' </summary>
        AddOn = 6
        ChangeItem = 3
        RemoveItem = 4
        MoveTable = 5
    End Enum

    ' TLog.LogTypeid
    Public Enum enumDBLog
        ''' <summary>
        ''' mdGetDBLogName strips "Log", so 6 reads "Open Drawer". The unnamed value 4 reads "".
        ''' </summary>
        LogOrderDeleteItem = 1
        LogOrderModifyItem = 2
        LogOrderDeleteTable = 3
        LogTrnVoid = 5
        LogOpenDrawer = 6
        LogWeightButNoOrder = 7
        LogReprintDepartment = 8
    End Enum

    Public Enum enumSQLLogSalesInvoiceMsg
        Vvoid = 1
    End Enum

    Public Enum enumTmAttLogType
        TypeClockIn = 1
        TypeClockOut = 2
    End Enum

    Public Enum enumTmAttLogPunchType
        TypePassword = 0
        TypeFingerPrint = 1
        TypeCustomize = 2
    End Enum

    Public Enum enumVerifyMethod
        Password
        FingerPrint
    End Enum

    Public Enum enumTCstSchType
        Non = 0
        CardNum = 1
        IBPay = 2
        PhoneNum = 3
    End Enum

    Public Enum enumTCstViewType
        Cst
        StoDpst
    End Enum

    Public Enum enumTCstType
        Personal = 0
        Company = 1
    End Enum

    Public Enum enumColType
        ''' <summary>
        ''' Members are implicit, running 0 (TypeString) to 5 (TypeComboBox); TypeEditType follows
        ''' the same pattern, 0 to 2.
        ''' </summary>
        TypeString
        TypeInt
        TypeMoney
        TypeBool
        TypeDate
        TypeComboBox
    End Enum

    Public Enum enumEditType
        TypeView
        TypeNew
        TypeModify
    End Enum

    Public Enum enumRpt
        ''' <summary>
        ''' Only the first member is explicit, so the rest run 12 to 15 in the order written.
        ''' </summary>
        RptTotalSalesSummary = 11
        RptSalesItemGroupByTransDate
        RptSalesItemGroupByCategory
        RptSalesItemGroupByCategoryNoPrice
        RptSalesItemGroupByCategoryNoPriceGrp
    End Enum

    ''' <summary>
    ''' trnhdrType values of the close-cash and end-of-day reports: the deposit received (2) and
    ''' refunded (6), which their Deposit section sums apart from sales, and the invoice (4) and
    ''' credit note (8), which their Invoice section takes off the sales as not paid in cash.
    ''' </summary>
    Public Enum enumTrnhdrTerminateOrder
        TypeUnBilled = 2
        TypeTerminate = 6
        TypeMixed = 8
        TypeOthers = 4
    End Enum

    <Flags()> Public Enum enumBrowse
        ''' <summary>
        ''' These are single bits: 4096 is &amp;H1000 and 65536 is &amp;H10000.
        ''' </summary>
        gcAllowDepositHoldBack = 4096
        gcAllowDepositRefundPoint = 65536
    End Enum

    Public Enum enumUseDispenseMachine
        msDispenseUSD = 8
    End Enum

    Public Enum enumSQLConnType
        ''' <summary>
        ''' Local (0) or Cloud (1) picks which registry value names mdGetSQLTcpPort and mdGetSQLSaPw
        ''' read.
        ''' </summary>
        Local
        Cloud
    End Enum

    ' Numbered as the e-order lists name them (frmEOrder_OrderListing, the POS e-order list's filter).
    Public Enum enumEOrder_SchdType
        Non = 0
        DineIn = 1
        TakeAway = 2
        Delivery = 3
        ScanAndOrder = 4
    End Enum

    Public Enum enumEOrder_TranHdrSchType
        ViewOrder = 0
        ScheduleDate = 1
    End Enum

    Public Enum enumEOrder_SetTransDate
        ReadDate = 1
        EndDate = 2
        DeleteDate = 3
        RefundDate = 4
    End Enum

    <Flags()> Public Enum enumEOrder_Setting
        ''' <summary>
        ''' These are single bits, so 3 means both settings are on.
        ''' </summary>
        ScanAndOrderSentToKtn = &H1
        OrderReceiveDoNotShowAmount = &H2
    End Enum

    <Flags()> Public Enum enumEOrder_MchOption
        Non = 0
        NoReservation = &H1
    End Enum

    ' TCommon.comid
    Public Enum enumCommon
        ''' <summary>
        ''' Several names share one comid: 43 is comShowCrRcpNo, comStartUpType and SystemKeyCode,
        ''' and 188 and 189 each have three names. Members are not in numeric order;
        ''' OpenCheckNoBatch (14) comes last.
        ''' </summary>
        AutoSvcFee = 0
        FNBGovName = 2
        TaxFee = 2
        comSvcChgPercent = 3
        FNBSvcName = 3
        SvcChgFee = 3
        comTimeDayShift = 4
        TimeDayShift = 4
        ModifiedAndroidMenu = 6
        MoveToRootMenuAfterOrder = 9
        comPosNumber = 10
        comTModule = 10
        Shop_Code = 10
        comBackupDataBase = 12
        TableCode = 12
        MobileDontShowTrans = 15
        SwapMenuMobile = 30
        TableSortBy = 31
        comShowCrRcpNo = 43
        comStartUpType = 43
        SystemKeyCode = 43
        Common44_CloseCashPntRptType = 44
        comUseDispenseMachine = 53
        UseMultiCashier = 54
        RoundAmtType = 55
        MustEnterPax = 66
        comCombineOrderItem = 70
        comRcpPrefixSales = 80
        comPrefixCodeForDocumentNumber = 80
        DocPrefix = 80
        comRefundPrefix = 89
        Prefix_Refund = 81
        comRcpPrefixDpst = 84
        Prefix_Deposit = 84
        comGstCalMode = 85
        comUseGST = 85
        GST = 85
        Refund_deposit_Prefix = 89
        Common97_ChrIncludeSvcCharge = 97
        comAllowRepayment = 99
        comIsGstInclusive = 100
        GSTInclusive = 100
        comCalCostType = 103
        comInvPrefix = 106
        comRcpPrefixInvoice = 106
        Prefix_Invoice = 106
        Prefix_Credit_Note = 107
        comCurrencySymbol = 118
        comShowDuplicateCopyOnRcp = 123
        Common127_EODPntRptType = 127
        comPrintPropListByType = 132
        comAllowRefund = 133
        comUseAdvanceSearch = 150
        comSstCodeRateFlag = 155
        UseSSTCode = 155
        com_nQueueNoType = 158
        MultiCashierType = 170
        comPrintOrLiPriceAmt = 172
        Common178_ShowLastCashOutRange = 178
        Common179_PrintEODRptDoorCharToPostchat = 179
        comMaxTrnHdrid = 188
        comTrnHdrid = 188
        LastTrnHdrId = 188
        comMaxTrnDtlid = 189
        comTrnDtlid = 189
        LastTrnDtlId = 189
        PrintRecptAfterEdit = 200
        LastPrevTotalUpdDiscCash = 201
        comSSTPercent = 202
        DfltTax = 202
        comTaxPercent = 204
        comSutAmaunGTPercent = 205
        SysPkgModule = 206
        comLicFunc = 207
        comUseEmail = 208
        comShowCustPhoto = 209
        comAllowAccess = 210
        comPrintTableOrderList = 214
        PrintTblOrderList = 214
        AlwaysSaveSST = 215
        TakeAwayHidden = 216
        PropPriceInGrid = 217
        ShowNoKtn = 218
        AlwayCheckKtnBeforePay = 219
        OpenCheckNoBatch = 14
    End Enum

    Public Enum enumComID
        ''' <summary>
        ''' This enum names the same comid space as enumCommon with its own words. For example, 202
        ''' is comidPstPercent here and comSSTPercent there, so both compare equal to a stored 202.
        ''' </summary>
        comID_InclServiceCharge = 0
        TakeAwayNum = 1
        comID_Tax_Caption = 2
        GSTTax = 2
        comID_Svc_Caption = 3
        ComTouch_MenuButton = 3
        SvcChgFee = 3
        comidDayShift = 4
        DBLastUpdate = 6
        MasterDBRefreshDateTime = 6
        ComId41_OCCash = 41
        comidCashDrwPos = 41
        ComId43_POSStartupType = 43
        comidStartUpType = 43
        MasterDBRevision = 45
        RefreshCnt = 45
        ComId53_StkWithoutInventory = 53
        comidMultiCashier = 54
        AmtRound = 55
        comidMchtCode = 62
        ComId69_FNBShowCommission = 69
        comID_InclGST = 100
        RetailShowCustDlg = 105
        UIShowCustDlg = 105
        ItmMasItmPriceType = 109
        ItmPriceType = 109
        NegativeTotalAmt = 110
        SetRetailTrnDetailDispFormat = 114
        TrnDtlFormat = 114
        comidPSTIncl = 155
        comidMultiCashierType = 170
        comidPstPercent = 202
        comidPkgModule = 206
        RetailShowTotalItem = 222
        UIShowTotalItem = 222
        comidPrintLogo = 223
        GstTxShow = 224
        comidQNo = 225
        comidSignalrSvc = 226
        ShowUpdateReminder = 227
    End Enum

    Public Enum enumCommColumn
        commSVRPercentage = 3
        commSVREnableMultiUserPerTable = 10
        commSVRGSTEnable = 85
        commSVRGSTInclusive = 100
        commSYSTrnInvPrefix = 106
        commSYSSSTEnable = 155
        commSVRLastTrnHdrid = 188
        commSVRLastTrndtlid = 189
        commSYSSSTPercentage = 202
        commSYSCreditCardPymtypeid = 204
        commSYSQRPymtypeid = 205
    End Enum

    Public Enum enumTCommon
        ''' <summary>
        ''' Here each comid has exactly one name.
        ''' </summary>
        ShowPrintKtnName = 7
        MobileMenuGotoRootAfterOrder = 9
        TableCodeEnable = 12
        AllowChrPendingClose = 14
        MobileDontShowTrans = 15
        PrintKtnFormat = 17
        PrintKtnStyle = 18
        RcpCompAddrFontSize = 19
        PrintRcpStyle = 21
        TakeAwayNoTax = 25
        PrintSendOnly = 27
        SwapMenu = 30
        MobileDirtyTableSorting = 31
        MenuStockQtyNotAllowNegativeOnRcp = 32
        DepositTopUpFreePercent = 34
        MenuCatColNum = 35
        MenuCatRowNum = 36
        MenuMnColNum = 37
        MenuRowHeight = 38
        MenuFontSize = 39
        PropFontSize = 40
        MustOpenCash = 41
        CloseCashPntRptType = 44
        PrintOutVoidAudit = 46
        MustSendKitchen = 47
        ReceiptEndOfReceipt = 48
        CashSendToKtn = 49
        PrintOutDeleteItemAfterSendAudit = 50
        PrintTableReceipt = 51
        VoidAndDeleteOrder = 52
        UseMultiCashier = 54
        RoundAmtType = 55
        EmailRptMachineServer = 56
        EmailRptPOP3Server = 57
        EmailRptSMTPServer = 58
        EmailRptUserName = 59
        EmailRptPassword = 60
        ShowPrintPax = 61
        MerchantCode = 62
        MustEnterPax = 66
        PCKtnFlag = 67
        PropDlgDefaultOpen = 68
        MustEnterCaptain = 69
        CombineOrderItem = 70
        WhatsApp = 77
        ScaleWeight = 78
        DocPrefixReceipt = 80
        DocPrefixVoidReceipt = 81
        DocPrefixDeposit = 84
        GSTTaxCode = 85
        GSTNonTaxCode = 86
        DocPrefixStockBchIssue = 87
        DocPrefixStockHQIssue = 88
        DocPrefixDepositRefund = 89
        AttendanceTimeIn = 90
        AttendanceTimeOut = 91
        DocPrefixStockAdjustment = 92
        DocPrefixSupplierGoodReceive = 93
        DocPrefixSupplierGoodReturn = 94
        DocPrefixStockBchRecv = 95
        DocPrefixStockHQRecv = 96
        DisplayTotalCashSalesInClosingCash = 97
        BranchesStockTransactionShowCost = 98
        AllowRepayment = 99
        TaxInclusive = 100
        ReceiptPaperType = 101
        DocPrefixSupplierExpenses = 102
        CalculateCostType = 103
        UIShowCustDlg = 105
        DocPrefixInvoice = 106
        DocPrefixCreditNote = 107
        DocPrefixKnockOffInv = 108
        ItemMenuPriceType = 109
        NegativTotalAmount = 110
        PurchaseInOutShowCost = 111
        FindShowCommissionField = 112
        ReceiptFormat = 113
        TrnDtlDesp2Format = 114
        CurrencySymbol = 118
        AutoLogoutInterval = 120
        ShowClockOnLoginUI = 121
        NegativeItemAmount = 122
        ShowDuplicateCopyOnReceipt = 123
        ReportMaxRoll = 124
        ShowWeightOnReceipt = 125
        CalculateCostOnStockAdjustment = 126
        EODPntRptType = 127
        CombineItemAfterCash = 128
        ShowPaxOnReceipt = 130
        ShowPropOnOrderList = 131
        PropListType = 132
        ReceiptRefundPaymentType = 133
        TableProperty = 134
        RcpItemHideIfLineAmountZero = 135
        RcpItemCombine = 136
        ShowICNoOnRcp = 137
        PrintKtnShowItemPriceStyle = 138
        TransDateLock = 141
        OrderListNameType = 142
        DeptPrintModifyItem = 143
        DeptPrintDeleteItem = 144
        DeptPrintMoveTable = 145
        PrintDuplicateReceipt = 146
        PCMenuGotoRootAfterOrder = 147
        ShowTakeAwayOnRcp = 148
        DailyAmountGiveForAutoGenCustPoint = 149
        AdvanceSearch = 150
        TimeAttReportShowAllDate = 151
        CustomerDialogSearchType = 152
        OpenDrawerNeedPermission = 154
        ShowZeroAmtPropOnReceipt = 156
        AllowStockOutWhenNegativeBalance = 157
        QueueNoType = 158
        AllowScanBarcodeOnNoTableWithProp = 160
        CombineUICategory = 161
        MustEnterTableRefNo = 162
        PostchatChatAccHdrTokenForEOD = 163
        PostchatSenderTokenForEOD = 164
        PostchatTokenForRcp = 166
        QtyDlgDefaultOpen = 169
        MultiCashierType = 170
        DefaultItemLoyaltyPoint = 171
        OrderListShowLineAmt = 172
        AskPrintReceipt = 173
        PrintKtnHeaderStyle = 174
        EODPntRptTypeForPostchat = 178
        CloseCashPntRptTypeForPostchat = 179
        KitchenListPrinterName = 180
        KitchenListDeptName = 181
        KitchenListNameType = 182
        KitchenListShowProp = 183
        KitchenListFontSizePoint = 184
        StockDepositDefaultDayOfExpired = 186
        TableButtonDisplayInfo = 187
        DepositTopUpPaymentVerify = 190
        MenuStockQtyNotAllowNegativeOnOrder = 191
        RetailImageSize = 193
        ScheduleBackup = 194
        CanUseNewLineInMenuItem = 195
    End Enum

    Public Enum enumCommonInfo
        ''' <summary>
        ''' These are the same numbers as enumTCommon's Postchat entries (163, 164, 166).
        ''' </summary>
        ChatAccTokenForEOD = 163
        SenderTokenForEOD = 164
        ChatAccSenderTokenForRcp = 166
    End Enum

    ' TSyncCommon.comid
    Public Enum enumTSyncCommon
        MultiPricingGroup = 1
        RetailMenuButton = 3
        TimeAttPromptInputBox = 4
        CutomerPointRedeemRate = 6
        MinRedeemPoint = 7
        RedeemGivenPoint = 11
        CustomerPointType = 12
        CustomerPointEarnWording = 13
        CustomerPointRedeemWording = 14
        CustomerPointBalanceWording = 15
    End Enum

    Public Enum enumSyncCommon
        ''' <summary>
        ''' 3 and 6 are the same values as enumTSyncCommon.RetailMenuButton and
        ''' CutomerPointRedeemRate.
        ''' </summary>
        RetailMenuButton = 3
        PointRate = 6
    End Enum

    ' gnDepositTopUpPaymentVerify (TCommon 190): the index in mPosBack's list "Non", "By SMS"
    Public Enum DepositTopUpPaymentVerify
        Non = 0
        BySMS = 1
    End Enum

#End Region

#Region "Globals"

    ''' <summary>
    ''' 0 means no branch id, which mdUseSyncMember checks for.
    ''' </summary>
    Public gnBchid As Integer = 0
    Public gszBchName As String = ""
    ''' <summary>
    ''' While this is "", mdGetSQLDBName falls back to the DBName registry value.
    ''' </summary>
    Public gszDBName As String = ""
    Public gszProgramArgs As String = ""
    Public gszProjName As String = "mPos"
    Public gStartUpType As enumStartUpType = enumStartUpType.Non
    ''' <summary>
    ''' Holds enumModuleType bits and starts at 0, so every module test is False until it is set.
    ''' </summary>
    Public gModuleType As enumModuleType = 0
    Public gLicenseNumMobile As Integer = 0
    Public gszKeyCode As String = ""
    Public gszSyncMchtCode As String = ""
    Public gszEOderMchtCode As String = ""
    Public gszSMSKeyCode As String = ""
    ''' <summary>
    ''' When True, mdGetSQLInst reads ServerHQ instead of Server.
    ''' </summary>
    Public gbRunHQMode As Boolean = False
    Public gbDebug As Boolean = False
    Public gbNotShowConnMsg As Boolean = False
    ''' <summary>
    ''' mdGetTime adds this offset to the local clock. While it is Zero, server time equals local
    ''' time.
    ''' </summary>
    Public gdtServerTimeSpan As TimeSpan = TimeSpan.Zero

    Public gLoginType As enumLoginType
    Public gszInitUsrid As String = ""
    Public gszInitUsrName As String = ""
    Public glUsrid As String = ""
    Public glUsrName As String = ""
    ''' <summary>
    ''' These Long fields carry the enumUsrLevel, enumUsrLevel2, enumUsrRptLevel and
    ''' enumUsrRptLevel2 bits of the user who is logged in. They start at 0, meaning no permission
    ''' is set.
    ''' </summary>
    Public glUsrLevel As Long = 0
    Public glUsrLevel2 As Long = 0
    Public glUsrRptLevel As Long = 0
    Public glUsrRptLevel2 As Long = 0

    ''' <summary>
    ''' These are .NET custom format strings: HH is a 24-hour clock and dd/MM puts the day first, so
    ''' 5 March at 14:07 shows as "05/03/yyyy 14:07" in the short format.
    ''' </summary>
    Public gszTimeFormat As String = "HH:mm"
    Public gszTimeSecFormat As String = "HH:mm:ss"
    Public gszDateTimeShortFormat As String = "dd/MM/yyyy HH:mm"
    Public gszDateTimeShortSecondFormat As String = "dd/MM/yyyy HH:mm:ss"
    Public gszDateTimeShortSimpleFormat As String = "dd/MM HH:mm"
    Public gszCurrencySymbol As String = "RM"
    ''' <summary>
    ''' The two sections cover positive and negative numbers, so 1234.5 shows as "RM1,234.50" and
    ''' -12.5 as "-RM12.50". The symbol is written into the pattern itself, so changing
    ''' gszCurrencySymbol alone does not change it.
    ''' </summary>
    Public gszCurrencyFormat As String = "RM#,##0.00;-RM#,##0.00"
    Public gszFontName As String = "Arial"
    ''' <summary>
    ''' This stays at MinValue until a day-shift time is assigned.
    ''' </summary>
    Public gdtTimeDayShift As DateTime = DateTime.MinValue

    Public gbUseGST As Boolean = False
    Public gbUseSST As Boolean = False
    Public gbTaxInclusive As Boolean = False
    Public gdecTaxFee As Decimal = 0
    Public gdecSvcChgFee As Decimal = 0
    Public gszTaxDisplayName As String = ""
    Public gszSvcChgDisplayName As String = ""
    Public gbAutoSvcFee As Boolean = False
    Public gnRoundAmtType As Integer = 0
    Public gCalCostType As enumCalCostType = enumCalCostType.MovingAverage
    Public gReceiptPaperType As enumReceiptPaperType = enumReceiptPaperType.ThermalPaper

    Public gbAlternateRcp As Boolean = False
    Public gnAlternateRcpCount As Integer = 0
    Public gnAlternateRcpSkip As Integer = 0
    Public gszRcpPrefix As String = ""
    Public gbShowDuplicateCopyOnRcp As Boolean = False
    Public gbRcpItemHideIfLineAmountZero As Boolean = False
    ''' <summary>
    ''' This Integer holds an enumAskPrintReceipt value and starts at Print (0).
    ''' </summary>
    Public gnAskPrintReceipt As Integer = enumAskPrintReceipt.Print
    Public gbPrintTableReceipt As Boolean = False
    Public gbBillNumberOnSticker As Boolean = False
    Public gnReportMaxRoll As Integer = 0

    Public gbMustOpenCash As Boolean = False
    Public gbAllowChrPendingClose As Boolean = False
    Public gbOpenDrawerNeedPermission As Boolean = False
    Public gbSalesItemTransEOD As Boolean = False
    Public gnMustEnterCaptain As Integer = 0
    Public gbMustEnterPax As Boolean = False
    Public gbMustEnterTblRefNo As Boolean = False
    Public gbCombineOrderItem As Boolean = False
    Public gbCombineItemAfterCash As Boolean = False
    Public gbCashSendToKtn As Boolean = False
    Public gbVoidAndDeleteOrder As Boolean = False
    Public gbHideTotalAmount As Boolean = False
    Public gbNoKitchen As Boolean = False
    Public gbAutoTakeAway As Boolean = False
    Public gbAllowRepayment As Boolean = False
    Public gnQueueNoType As Integer = enumQueueNoType.Non
    Public gnNegativeItemAmount As Integer = 0
    Public gbOrderDefault_NonPLUBarcode As Integer = 0
    Public gbAllowScanBarcodeOnNoTableWithProp As Boolean = False
    Public gbPropDlgDefaultOpen As Boolean = True
    Public gbQtyDlgDefaultOpen As Boolean = False
    Public gbTimeAttPromptInputBox As Boolean = False
    Public gnpymidIPay88 As Integer = 0
    Public gnDepositTopUpPaymentVerify As Integer = 0

    Public gnAutoLogoutInterval As Integer = 0
    Public gnScreenPos As Integer = 0
    Public gptScreenPoint As Point
    Public gbFingetPnt As Boolean = False
    Public gbcatItmSwap As Boolean = False
    Public gnOrderListFontSize As Integer = 10
    Public gnOrderListNameType As Integer = enumOrderListType.ReceiptName
    Public gnMenuCatColNum As Integer = 0
    Public gnMenuCatRowNum As Integer = 0
    Public gnMenuMnColNum As Integer = 0
    Public gnMenuMnRowHeight As Integer = 0
    Public gnMenuFontSize As Integer = 0
    Public gnPropFontSize As Integer = 12
    Public gnRetailImageExpandSize As Integer = 0
    ''' <summary>
    ''' This stays Nothing until a table is assigned, so readers must expect it to be missing.
    ''' </summary>
    Public gdtScaleWeight As DataTable = Nothing

    Public gbHasMultiGroupEdit As Boolean = False
    ''' <summary>
    ''' The list is created empty, so it is never Nothing and can be added to straight away.
    ''' </summary>
    Public glstFranchisePriceGroup As New List(Of Integer)
    Public gbUseAdvanceSearch As Boolean = False
    Public gbUseStock As Boolean = True
    Public gnCustPointType As Integer = enumCustPointType.NonExpired
    Public gnCustPointExpMonth As Integer = 0
    Public gbCustPointRedeemGivenPoint As Boolean = False
    Public gszCustPointEarnWording As String = ""
    Public gszCustPointRedeemWording As String = ""
    Public gszCustPointBalanceWording As String = ""

    ' Colour palette of the menu import sheet: a colour index picks the back and fore colour.
    Public gaBackColor() As Integer = {Color.White.ToArgb, Color.LightPink.ToArgb, Color.LightSalmon.ToArgb, Color.Khaki.ToArgb, Color.LightGreen.ToArgb, _
                                       Color.PaleTurquoise.ToArgb, Color.LightSkyBlue.ToArgb, Color.Plum.ToArgb, Color.LightGray.ToArgb, Color.Tan.ToArgb}
    ''' <summary>
    ''' This has ten entries, one per gaBackColor entry, so one index picks a matching pair; every
    ''' fore colour is black. Both arrays hold ARGB integers from ToArgb.
    ''' </summary>
    Public gaForeColor() As Integer = {Color.Black.ToArgb, Color.Black.ToArgb, Color.Black.ToArgb, Color.Black.ToArgb, Color.Black.ToArgb, _
                                       Color.Black.ToArgb, Color.Black.ToArgb, Color.Black.ToArgb, Color.Black.ToArgb, Color.Black.ToArgb}

#End Region

#Region "Settings"

    ' Server, or Server\SQLInst when an instance is named. HQ mode reads ServerHQ.
    Public Function mdGetSQLInst() As String
        ' With no Server value the default is "(local)". For example, Server "POS1" with SQLInst
        ' "INST1" gives "POS1\INST1".
        Dim szServer As String = mdRegistry.mdRegGetLocalMachineString(If(gbRunHQMode, "ServerHQ", "Server"), "(local)")
        Dim szInst As String = mdRegistry.mdRegGetLocalMachineString("SQLInst", "")
        If szInst <> "" Then szServer = szServer & "\" & szInst
        Return szServer
    End Function

    ''' <summary>
    ''' Returns "" when no port is set, in which case mdSQLConnStr leaves the server name as it is.
    ''' </summary>
    Public Function mdGetSQLTcpPort(ByVal nType As enumSQLConnType) As String
        Return mdRegistry.mdRegGetLocalMachineString(If(nType = enumSQLConnType.Cloud, "CloudSQLTcpPort", "SQLTcpPort"), "")
    End Function

    Public Function mdGetSQLSaPw(ByVal nType As enumSQLConnType) As String
        Return mdRegistry.mdRegGetLocalMachineString(If(nType = enumSQLConnType.Cloud, "CloudSQLSaPw", "SQLSaPw"), "")
    End Function

    ' The -dbname: argument wins over the DBName setting.
    Public Function mdGetSQLDBName() As String
        If gszDBName <> "" Then Return gszDBName
        ' With neither the argument nor the setting present, the database is "mPos".
        Return mdRegistry.mdRegGetLocalMachineString("DBName", "mPos")
    End Function

    Private Function mdSQLConnStr(ByVal szServer As String, ByVal szDBName As String, ByVal nType As enumSQLConnType) As String
        Dim szPort As String = mdGetSQLTcpPort(nType)
        ' The port follows the server after a comma, so "POS1\INST1" with port 1433 becomes
        ' "POS1\INST1,1433". The string always logs in as sa, with the password read for the same
        ' connection type.
        If szPort <> "" Then szServer = szServer & "," & szPort
        Return String.Format("Server={0};Database={1};User ID=sa;Password={2}", szServer, szDBName, mdGetSQLSaPw(nType))
    End Function

    Public Function mdGetSQLConnectString() As String
        Return mdSQLConnStr(mdGetSQLInst(), mdGetSQLDBName(), enumSQLConnType.Local)
    End Function

    Public Function mdGetMasterSQLConnectString() As String
        ' This uses the same local server and port as mdGetSQLConnectString, but connects to the
        ' master database instead of the shop database.
        Return mdSQLConnStr(mdGetSQLInst(), "master", enumSQLConnType.Local)
    End Function

    Public Function mdGetCloudSvrSQLConnectString() As String
        ' CloudServer falls back to the local instance name, but the port and password come from
        ' the Cloud registry values.
        Return mdSQLConnStr(mdRegistry.mdRegGetLocalMachineString("CloudServer", mdGetSQLInst()), mdGetSQLDBName(), enumSQLConnType.Cloud)
    End Function

    Public Function mdGetHQWebSvcURL(ByVal szDefault As String) As String
        ' Returns the caller's szDefault when HQWebSvcURL is not set; mdGetMemberWebSvcURL below
        ' works the same way.
        Return mdRegistry.mdRegGetLocalMachineString("HQWebSvcURL", szDefault)
    End Function

    Public Function mdGetMemberWebSvcURL(ByVal szDefault As String) As String
        Return mdRegistry.mdRegGetLocalMachineString("MemberWebSvcURL", szDefault)
    End Function

    Public Function mdGetEOrderURL() As String
        Return mdRegistry.mdRegGetLocalMachineString("EOrderURL", "")
    End Function

    ' The e-order server's own databases, which its screens read directly: on EOrderSQLServer, or
    ' by default on this shop's server, where the e-order stand-in keeps them.
    Public Function mdGetEOrderSQLConnectString(ByVal szDBName As String) As String
        Return mdSQLConnStr(mdRegistry.mdRegGetLocalMachineString("EOrderSQLServer", mdGetSQLInst()), szDBName, enumSQLConnType.Local)
    End Function

    Public Function mdGetImageURL() As String
        Return mdRegistry.mdRegGetLocalMachineString("ImageURL", "")
    End Function

    Public Function mdGetReportPath() As String
        ' With WorkFolder unset, Path.Combine("", "Report") gives the relative path "Report".
        Return IO.Path.Combine(mdRegistry.mdRegGetLocalMachineString("WorkFolder", ""), "Report")
    End Function

    ' The server clock: local time plus the offset read at start-up.
    Public Function mdGetTime() As DateTime
        Return Now.Add(gdtServerTimeSpan)
    End Function

    Public Function mdUseDepositPoint() As Boolean
        ' For example, gModuleType &H880 gives True because bit &H80 is set, and &H800 alone gives
        ' False.
        Return (gModuleType And enumModuleType.DepositPoint) <> 0
    End Function

    ' A shop without a branch id whose members are kept on the cloud server.
    Public Function mdUseSyncMember() As Boolean
        Return gnBchid = 0 AndAlso (gModuleType And enumModuleType.CustomerCentralized) <> 0
    End Function

#End Region

#Region "Names"

    ' "LogOpenDrawer" without the prefix "Log" gives "Open Drawer".
    Private Function mdSplitName(ByVal szName As String, ByVal szPrefix As String) As String
        If szName Is Nothing Then Return ""
        ' The prefix is removed only when it is non-empty and the name starts with it.
        If szPrefix <> "" AndAlso szName.StartsWith(szPrefix) Then szName = szName.Substring(szPrefix.Length)
        ' Underscores become spaces, then a space goes in wherever a lowercase letter or digit
        ' meets an uppercase one. So "ScanAndOrder" reads "Scan And Order", but runs of capitals
        ' are not split: "POSHotkey" stays "POSHotkey".
        Return Regex.Replace(szName.Replace("_", " "), "(?<=[a-z0-9])(?=[A-Z])", " ").Trim
    End Function

    Public Function mdGetVoidReasonName(ByVal nReason As enumVoidReason) As String
        Return mdSplitName([Enum].GetName(GetType(enumVoidReason), nReason), "Reason")
    End Function

    Public Function mdGetChrType(ByVal nType As Integer) As String
        ' A number with no member gives GetName Nothing, and mdSplitName turns that into "".
        Return mdSplitName([Enum].GetName(GetType(enumChrType), nType), "Type")
    End Function

    Public Function mdGetDBLogName(ByVal nLog As enumDBLog) As String
        Return mdSplitName([Enum].GetName(GetType(enumDBLog), nLog), "Log")
    End Function

    Public Function mdGetTrnDtlLineTypeStr(ByVal nType As Integer) As String
        Return mdSplitName([Enum].GetName(GetType(enumTrnDtlLineType), nType), "Line")
    End Function

    Public Function mdGetSchdType(ByVal nType As Object) As String
        ' DBNull and 0 both give "". Otherwise 2 reads "Take Away" and 4 reads "Scan And Order",
        ' while an unnamed number reads "".
        If IsDBNull(nType) OrElse CInt(nType) = enumEOrder_SchdType.Non Then Return ""
        Return mdSplitName([Enum].GetName(GetType(enumEOrder_SchdType), CInt(nType)), "")
    End Function

    ' The e-order line type is the order line type; 0 is a plain menu item.
    Public Function mdGetEOrderLineType(ByVal nType As Object) As Integer
        ' DBNull and 0 become 1 (LineMn). Any other number passes through unchanged, with no check
        ' against the enum.
        If IsDBNull(nType) OrElse CInt(nType) = 0 Then Return enumTrnDtlLineType.LineMn
        Return CInt(nType)
    End Function

    ' The waiter app names the printer type by number or by enum name.
    Public Function mdReceiptPaperType(ByVal szPrinterType As String) As enumReceiptPaperType
        Dim nType As enumReceiptPaperType
        ' Numeric text is cast without a range check, so "4" gives In80mm and "12" gives a value
        ' of 12 with no name. Other text is matched to member names ignoring case, so
        ' "thermalpaper" gives ThermalPaper.
        If IsNumeric(szPrinterType) Then Return CType(CInt(szPrinterType), enumReceiptPaperType)
        If [Enum].TryParse(szPrinterType, True, nType) Then Return nType
        Return enumReceiptPaperType.UseDefault
    End Function

    Public Function mdGetButtonName(ByVal szBtnName As String) As String
        ' Maps a button's control name to its caption; any name not listed comes back unchanged.
        Select Case szBtnName
            Case "btCash" : Return "Cash"
            Case "btInvoice" : Return "Invoice"
            Case "btDelRow" : Return "Delete"
            Case "btAddDiscount" : Return "Discount"
            Case "btOpenDrawer" : Return "Drawer"
            Case "btRpt" : Return "Report"
            Case "btFind" : Return "Find"
            Case "btOpenItem" : Return "Open item"
            Case "btCstDlg" : Return "Customer Dialog"
            Case "btCstList" : Return "Customer List"
            Case "btOther" : Return "Other"
            Case "btStoItmInfo" : Return "Purchase History"
        End Select
        Return szBtnName
    End Function

    ' Name of one permission bit of a TUser level field: "" for an unused bit, "(End)" past the
    ' last one.
    Public Function mdUsrLevelStr(ByVal nVal As Long, ByVal szField As String) As String
        Dim tEnum As Type
        ' The field name is matched ignoring case, and any unrecognised field uses
        ' enumUsrRptLevel2.
        Select Case szField.ToLower
            Case "usrlevel" : tEnum = GetType(enumUsrLevel)
            Case "usrrptlevel" : tEnum = GetType(enumUsrRptLevel)
            Case "usrlevel2" : tEnum = GetType(enumUsrLevel2)
            Case Else : tEnum = GetType(enumUsrRptLevel2)
        End Select
        ' GetName returns Nothing when nVal is not exactly one member, which covers a gap bit, a
        ' combination of bits, or a bit past the last member.
        Dim szName As String = [Enum].GetName(tEnum, [Enum].ToObject(tEnum, nVal))
        If szName Is Nothing OrElse nVal = 0 Then
            ' Members are returned in ascending order. If any member is at or above nVal, the
            ' value is a gap inside the range and gets "". Otherwise it is past the end and gets
            ' "(End)". For example, &H80000000 in "usrlevel" gives "", while 16 in "usrlevel2"
            ' gives "(End)". Because of the nVal > 0 test, 0 always gives "(End)".
            For Each nMember As Long In [Enum].GetValues(tEnum)
                If nMember >= nVal AndAlso nVal > 0 Then Return ""
            Next
            Return "(End)"
        End If
        ' "RptLevel" is first shortened to "Level" so one prefix strip serves every field:
        ' RptLevelCanExportReport reads "Can Export Report", and LevelCanDoOpenItem reads "Can Do
        ' Open Item".
        Return mdSplitName(szName.Replace("RptLevel", "Level"), "Level")
    End Function

    ' An Excel date serial as the e-order time stamp (milliseconds since 1970-01-01).
    Public Function mdConvertExcelDateToLong(ByVal decDate As Object) As Long
        If IsDBNull(decDate) OrElse decDate Is Nothing Then Return 0
        ' FromOADate turns the serial into a date, the 1970 epoch is subtracted, and CLng rounds
        ' the milliseconds. Serial 25569 is 1970-01-01, so it gives 0, and 25569.5 gives 43200000.
        ' No time-zone shift is applied, and DBNull or Nothing gives 0.
        Return CLng((DateTime.FromOADate(CDbl(decDate)) - New DateTime(1970, 1, 1)).TotalMilliseconds)
    End Function

#End Region

    ' Owner window handed to a preview form.
    Public Class clsParent
        Implements IWin32Window
        ''' <summary>
        ''' Stores a raw window handle so it can be passed wherever an IWin32Window owner is
        ''' expected, without wrapping a .NET control.
        ''' </summary>
        Private _hWnd As IntPtr

        Public Sub New(ByVal hWnd As IntPtr)
            _hWnd = hWnd
        End Sub

        Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
            Get
                ' Returns the handle given to the constructor, unchanged.
                Return _hWnd
            End Get
        End Property
    End Class

End Module
