' A Windows Forms dialog class, marked as designer generated and declared Partial, whose fields
' here are dozens of Friend WithEvents controls and six private values. The controls include
' buttons, list boxes, combo boxes, check boxes, text boxes, labels, numeric up-downs, a date
' picker, group boxes and tab pages. Because each control field is WithEvents, a Handles clause
' anywhere in the class binds to whichever control the field currently refers to. Assigning a
' different control to a field moves those handlers to the new instance. The six class-level Dim
' fields are private to the class and start as Nothing or 0 until assigned.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' btDel and btAdd are declared next to lstBtnSel and lstBtnList, and any Click handler for
    ''' them must be attached through Handles or AddHandler.
    ''' </summary>
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    ''' <summary>
    ''' On a ListBox, SelectedIndex is -1 and SelectedItem is Nothing while no row is selected, so
    ''' code that acts on a selection has to test for that case before indexing Items.
    ''' </summary>
    Friend WithEvents lstBtnSel As System.Windows.Forms.ListBox
    Friend WithEvents lstBtnList As System.Windows.Forms.ListBox
    ''' <summary>
    ''' On a ComboBox, SelectedIndex is -1 until an item is chosen, and any index assigned to it
    ''' must lie between -1 and Items.Count - 1, or ArgumentOutOfRangeException is thrown.
    ''' </summary>
    Friend WithEvents cbNegativeTtlAmt As System.Windows.Forms.ComboBox
    Friend WithEvents lbNegaTtlAmt As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    ''' <summary>
    ''' A CheckBox's Checked property is a Boolean that reads False until it is set, which is also
    ''' how an unloaded option appears.
    ''' </summary>
    Friend WithEvents ckFindShowComm As System.Windows.Forms.CheckBox
    Friend WithEvents ckPurInOutShowCost As System.Windows.Forms.CheckBox
    Friend WithEvents cbReceiptFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lbReceiptFormat As System.Windows.Forms.Label
    Friend WithEvents cbTrnDtlDesp2 As System.Windows.Forms.ComboBox
    Friend WithEvents lbTrnDtlDesp2 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox's Text is always a String, so a symbol typed here is kept exactly as entered,
    ''' including any surrounding spaces.
    ''' </summary>
    Friend WithEvents txtCurrencySymbol As System.Windows.Forms.TextBox
    Friend WithEvents lbCurrencySymbol As System.Windows.Forms.Label
    Friend WithEvents lbAutoLogoutMsg As System.Windows.Forms.Label
    ''' <summary>
    ''' The value here arrives as text, so a numeric conversion such as CInt fails with
    ''' InvalidCastException on blank or non-numeric input. For example, "15" converts to 15 but
    ''' "15m" throws.
    ''' </summary>
    Friend WithEvents txtAutoLogout As System.Windows.Forms.TextBox
    Friend WithEvents lbAutoLogout As System.Windows.Forms.Label
    Friend WithEvents ckShowClockOnLogin As System.Windows.Forms.CheckBox
    Friend WithEvents ckTimeAttPromptInputBox As System.Windows.Forms.CheckBox
    Friend WithEvents cbNegativeItemAmt As System.Windows.Forms.ComboBox
    Friend WithEvents lbNegativeItemAmt As System.Windows.Forms.Label
    ''' <summary>
    ''' Like the other numeric text boxes, this holds a String, and a value such as "1e3" would pass
    ''' Double.TryParse as 1000, so checks on the text and on the number are not the same.
    ''' </summary>
    Friend WithEvents txtReportMaxRoll As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents ckDuplicateCopyOnRcp As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowWeightOnReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents ckCalCostStockAdj As System.Windows.Forms.CheckBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents cbRptEOD As System.Windows.Forms.ComboBox
    Friend WithEvents ckCombineItemAfterCash As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowPaxOnRcp As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowPropOnOrderList As System.Windows.Forms.CheckBox
    Friend WithEvents cbPropListType As System.Windows.Forms.ComboBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents cbRcpRefundType As System.Windows.Forms.ComboBox
    Friend WithEvents lbRcpRefundType As System.Windows.Forms.Label
    Friend WithEvents txtHeaderProp As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderProp As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabPage's child controls keep their values whether or not the tab is showing, so settings
    ''' on pages the user never opened are still readable.
    ''' </summary>
    Friend WithEvents tpCstPoint As System.Windows.Forms.TabPage
    Friend WithEvents txtCstRedeemRate As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents cbKitchenStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents ckShowICNoOnRcp As System.Windows.Forms.CheckBox
    Friend WithEvents ckRcpItemCombine As System.Windows.Forms.CheckBox
    Friend WithEvents ckRcpItemHideIfLineAmtZero As System.Windows.Forms.CheckBox
    Friend WithEvents cbKitchenPriceStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    ''' <summary>
    ''' DateTimePicker.Value is a DateTime, and assigning one outside MinDate to MaxDate throws
    ''' ArgumentOutOfRangeException. With the default format, Value still carries a time part, so
    ''' comparisons on the date alone need Value.Date.
    ''' </summary>
    Friend WithEvents dpTransDateLock As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbOrderListType As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents ckPrintModifyItem As System.Windows.Forms.CheckBox
    Friend WithEvents ckPrintDeleteItem As System.Windows.Forms.CheckBox
    Friend WithEvents ckPrintDuplicateRcp As System.Windows.Forms.CheckBox
    Friend WithEvents ckPrintMoveTable As System.Windows.Forms.CheckBox
    Friend WithEvents ckPCMenuGotoRootAfterOrder As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowTakeAwayOnRcp As System.Windows.Forms.CheckBox
    Friend WithEvents txtMinRedeemPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents txtDailyAmt As System.Windows.Forms.TextBox
    Friend WithEvents lbDailyAmt As System.Windows.Forms.Label
    Friend WithEvents ckUseAdvanceSch As System.Windows.Forms.CheckBox
    Friend WithEvents cbCustDlgSchType As System.Windows.Forms.ComboBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents ckTimeAttShowAllDate As System.Windows.Forms.CheckBox
    Friend WithEvents ckOpenDrawerNeedPermission As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowZeroAmtPropOnRcp As System.Windows.Forms.CheckBox
    Friend WithEvents ckAllowStockOutWhenNegativeBal As System.Windows.Forms.CheckBox
    Friend WithEvents ckAllowScanBarcode As System.Windows.Forms.CheckBox
    Friend WithEvents ckCombineUICategory As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' tpPostchat groups the two token text boxes and the two Postchat report combo boxes declared
    ''' below.
    ''' </summary>
    Friend WithEvents tpPostchat As System.Windows.Forms.TabPage
    Friend WithEvents txtSenderTokenEOD As System.Windows.Forms.TextBox
    Friend WithEvents txtChatAccTokenEOD As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents txtGovTax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbxPostchatRcp As System.Windows.Forms.GroupBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents txtSenderTokenRcp As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents txtChatAccTokenRcp As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ckMobileDontShowTrans As System.Windows.Forms.CheckBox
    Friend WithEvents lbRedeemGivenPoint1 As System.Windows.Forms.Label
    Friend WithEvents ckRedeemGivenPoint As System.Windows.Forms.CheckBox
    Friend WithEvents lbRedeemGivenPoint2 As System.Windows.Forms.Label
    Friend WithEvents ckQtyDlgDefaultOpen As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' With the other combo boxes, a stored choice kept as an index only maps back to the same item
    ''' while the Items list keeps its order.
    ''' </summary>
    Friend WithEvents cbCustPointType As System.Windows.Forms.ComboBox
    Friend WithEvents lbCustPointType As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPointEarnWording As System.Windows.Forms.TextBox
    Friend WithEvents lbPointBalanceWording As System.Windows.Forms.Label
    Friend WithEvents txtPointRedeemWording As System.Windows.Forms.TextBox
    Friend WithEvents lbPointRedeemWording As System.Windows.Forms.Label
    Friend WithEvents txtPointBalanceWording As System.Windows.Forms.TextBox
    Friend WithEvents lbPointEarnWording As System.Windows.Forms.Label
    Friend WithEvents cbQueueNoType As System.Windows.Forms.ComboBox
    Friend WithEvents lbQueueNoType As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTypePointPricePercent As System.Windows.Forms.ComboBox
    Friend WithEvents lbPoint As System.Windows.Forms.Label
    Friend WithEvents txtPointPrice As System.Windows.Forms.TextBox
    Friend WithEvents cbMultiCashierType As System.Windows.Forms.ComboBox
    Friend WithEvents lbMultiCashierType As System.Windows.Forms.Label
    Friend WithEvents ckPrintTotalAmount As System.Windows.Forms.CheckBox
    Friend WithEvents ckHideAtt As System.Windows.Forms.CheckBox
    Friend WithEvents ckItemRowNoLine As System.Windows.Forms.CheckBox
    Friend WithEvents ckItemRowOneLine As System.Windows.Forms.CheckBox
    Friend WithEvents ckTakeAwayNoSplit As System.Windows.Forms.CheckBox
    Friend WithEvents ckOrderListShowLineAmt As System.Windows.Forms.CheckBox
    Friend WithEvents ckMenuStockQtyNotAllowNegativeOnRcp As System.Windows.Forms.CheckBox
    Friend WithEvents ckSendToDeptAfterPayment As System.Windows.Forms.CheckBox
    Friend WithEvents cbPntRcp As System.Windows.Forms.ComboBox
    Friend WithEvents lbPntRcp As System.Windows.Forms.Label
    Friend WithEvents cbKitchenHeaderStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lbKitchenHeaderStyle As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents cbRptEODPostchat As System.Windows.Forms.ComboBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cbRptCloseCashPostchat As System.Windows.Forms.ComboBox
    Friend WithEvents gbxKtnList As System.Windows.Forms.GroupBox
    Friend WithEvents ckKtnListShowProp As System.Windows.Forms.CheckBox
    Friend WithEvents txtKtnListDeptName As System.Windows.Forms.TextBox
    Friend WithEvents lbKtnListDeptName As System.Windows.Forms.Label
    Friend WithEvents txtKtnListPntName As System.Windows.Forms.TextBox
    Friend WithEvents lbKtnListPntName As System.Windows.Forms.Label
    Friend WithEvents cbKtnListNameType As System.Windows.Forms.ComboBox
    Friend WithEvents lbKtnListNameType As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, and assigning a value below Minimum or above Maximum
    ''' throws ArgumentOutOfRangeException, so a loaded size has to be within that range before it
    ''' is set.
    ''' </summary>
    Friend WithEvents updnKtnListFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbKtnListFontSizePoint As System.Windows.Forms.Label
    Friend WithEvents tpStkDpst As System.Windows.Forms.TabPage
    Friend WithEvents Label69 As System.Windows.Forms.Label
    ''' <summary>
    ''' Converting this Decimal with CInt uses banker's rounding, so 2.5 becomes 2 and 3.5 becomes
    ''' 4. A spinner with DecimalPlaces above zero can therefore yield a whole number that differs
    ''' from simple rounding.
    ''' </summary>
    Friend WithEvents updnStkDpstDayOfExp As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbRcpPaperType As System.Windows.Forms.ComboBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents tpCashier As System.Windows.Forms.TabPage
    Friend WithEvents ckAllowChrPendingClose As System.Windows.Forms.CheckBox
    Friend WithEvents ckMustOpenCash As System.Windows.Forms.CheckBox
    Friend WithEvents ckDisplayTotalCashSales As System.Windows.Forms.CheckBox
    Friend WithEvents tpDpstTopup As System.Windows.Forms.TabPage
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents txtTopupFreePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtTopupMinAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents cbTopupPymMth As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' tpTblCtrl carries the table sort choice, the table-related check boxes, the font size
    ''' spinner and the pair of table list boxes with their two buttons.
    ''' </summary>
    Friend WithEvents tpTblCtrl As System.Windows.Forms.TabPage
    Friend WithEvents cbTblSort As System.Windows.Forms.ComboBox
    Friend WithEvents lblTblSort As System.Windows.Forms.Label
    Friend WithEvents ckMustEnterTblRefNo As System.Windows.Forms.CheckBox
    Friend WithEvents ckTableShowTotal As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents btTblDispAdd As System.Windows.Forms.Button
    Friend WithEvents btTblDispDel As System.Windows.Forms.Button
    ''' <summary>
    ''' lstTblHide and lstTblShow, with btTblDispAdd and btTblDispDel, form a second two-list
    ''' arrangement. A ListBox allows the same object in Items more than once, so duplicates are
    ''' possible unless code checks Items.Contains first.
    ''' </summary>
    Friend WithEvents lstTblHide As System.Windows.Forms.ListBox
    Friend WithEvents lstTblShow As System.Windows.Forms.ListBox
    ''' <summary>
    ''' This is the same Decimal range rule as the other spinners: a value outside Minimum to
    ''' Maximum cannot be assigned.
    ''' </summary>
    Friend WithEvents updnTblFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents ckMenuStockQtyNotAllowNegativeOnOrder As System.Windows.Forms.CheckBox
    Friend WithEvents txtImgExpandSize As System.Windows.Forms.TextBox
    Friend WithEvents lbImgExpandSize As System.Windows.Forms.Label
    Friend WithEvents ckCanUseNewLineInItemName As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Private DataSet that is Nothing until assigned, so touching its Tables before then raises
    ''' NullReferenceException.
    ''' </summary>
    Dim _dsPrev As DataSet
    ''' <summary>
    ''' These three Integer fields, _nPrintRcpStyle, _nPrintKtnFormat and _nLoyaltyStyle, start at 0
    ''' and keep their values for the lifetime of the dialog instance.
    ''' </summary>
    Dim _nPrintRcpStyle As Integer
    Dim _nPrintKtnFormat As Integer
    Dim _nLoyaltyStyle As Integer
    ''' <summary>
    ''' Also an Integer with a starting value of 0, kept per instance like the three above.
    ''' </summary>
    Dim _nWhatsAppStyle As Integer
    ''' <summary>
    ''' Private String that is Nothing until assigned, so String.IsNullOrEmpty is the test that
    ''' covers both the unassigned and the blank case before the text is parsed as XML.
    ''' </summary>
    Dim _xmlScaleWeight As String

End Class
