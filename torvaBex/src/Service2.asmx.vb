' Exposes point-of-sale operations as string-returning ASMX web methods: tables, order lines,
' bills, payments, voids, printing, cash drawer, charge opening and closing, end of day and
' reports. Nearly every method first calls SetSession with the merchant code, returns a fixed
' error string if that fails, then converts selected string arguments through mdVal or
' mdReceiptPaperType and hands the call to the matching clsTorvaBex method. SetSession writes to
' the ASP.NET session, so it relies on each web method being declared with WebMethod(True). The
' key code is passed along untouched, except in TestGetConn and GetCode, which check it with
' clsKeyCode first.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web
Imports System.Security.Principal

<WebService(Namespace:="http://tempuri.org/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class Service1
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Resolves the merchant's cloud server and database name and stores them with the merchant
    ''' code in the session. It returns True or False instead of throwing, so callers can report
    ''' failure as a plain string.
    ''' </summary>
    Private Function SetSession(ByVal szMerchantCode As String) As Boolean
        ' When the session flag read through mdRegGetLocalMachineString is "0", this returns True
        ' at once and no session key is read or written for any merchant code.
        If mdRegGetLocalMachineString("TorvabexUseSession", "0") = "0" Then Return True
        Try
            Dim szDBName As String = ""
            Dim szCloudServer As String = ""
            ' A False result returns before any session key is assigned, so session values from an
            ' earlier call in the same session stay unchanged.
            If clsCommon.SetCloudConnStr(szMerchantCode, szCloudServer, szDBName) = False Then
                Return False
            End If

            ' The three keys are assigned only after SetCloudConnStr succeeds, so a successful
            ' call stores the merchant code together with the server and database name that belong
            ' to it.
            Session("MerchantCode") = szMerchantCode
            Session("CloudServer") = szCloudServer
            Session("CloudDBName") = szDBName
            Return True
        Catch ex As Exception
            ' Any exception is logged and becomes False, so the web method returns its error
            ' string rather than a SOAP fault.
            clsCommon.LogException("SetSession.Error : ", ex)
            Return False
        End Try
    End Function

#Region "Common Function"
  
    <WebMethod(True)> _
    Public Function GetItemProp(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal nMnItemId As String, ByVal nStockId As String, ByVal nMnCatId As String) As String
        ' The failure is a normal return value, so a client must inspect the returned text to tell
        ' an error from data.
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return (clsTorvaBex.GetItemProp(szKeyCode, szMerchantCode, mdVal(nMnItemId), mdVal(nStockId), mdVal(nMnCatId)))
    End Function

    <WebMethod(True)> _
    Public Function GetTable(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szTblNo As String, ByVal szOdrhdrid As String, ByVal bNewTakeAway As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The arguments are reordered here: the take-away flag goes before the order header id.
        ' Only the exact text "1" gives 1, so "true", " 1" or an empty string all give 0.
        Return (clsTorvaBex.GetTable(szKeyCode, szMerchantCode, szTblNo, If(bNewTakeAway = "1", 1, 0), mdVal(szOdrhdrid)))
    End Function


    ''' <summary>
    ''' Same as SplitBill2 but always passes an empty printer type.
    ''' </summary>
    <WebMethod(True)> _
    Public Function SplitBill(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlHdrDtl As String, ByVal xmlTrnHdr As String, _
                         ByVal szID As String, ByVal szQty As String, ByVal szUsrName As String, ByVal szPntRcp As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"

        Dim result As String = ""
        result = clsTorvaBex.SplitBill(szKeyCode, szMerchantCode, xmlHdrDtl, xmlTrnHdr, _
                         szID, szQty, szUsrName, szPntRcp, "")

        Return result
    End Function


    ''' <summary>
    ''' szPrinterType is forwarded as raw text, unlike SendItem2 and PrintBill2, which map it
    ''' through mdReceiptPaperType first.
    ''' </summary>
    <WebMethod(True)> _
    Public Function SplitBill2(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlHdrDtl As String, ByVal xmlTrnHdr As String, _
                         ByVal szID As String, ByVal szQty As String, ByVal szUsrName As String, ByVal szPntRcp As String, ByVal szPrinterType As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"

        Dim result As String = ""
        result = clsTorvaBex.SplitBill(szKeyCode, szMerchantCode, xmlHdrDtl, xmlTrnHdr, _
                         szID, szQty, szUsrName, szPntRcp, szPrinterType)

        Return result
    End Function


    ''' <summary>
    ''' All arguments, including the XML and ids, are forwarded as received, with no conversion.
    ''' </summary>
    <WebMethod(True)> _
    Public Function PayBillMultiTbl(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlTrnHdr As String, _
                         ByVal szID As String, ByVal szUsrName As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Dim result As String = ""
        result = clsTorvaBex.PayBillMultiTbl(szKeyCode, szMerchantCode, xmlTrnHdr, _
                         szID, szUsrName)
        Return result
    End Function

    ''' <summary>
    ''' The order header id and destination table are forwarded as strings, not passed through
    ''' mdVal, so any parsing happens in the called method.
    ''' </summary>
    <WebMethod(True)> _
    Public Function CopyTblItem(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szOdrHdrid As String, ByVal decDestTblNo As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return clsTorvaBex.CopyTblItem(szKeyCode, szMerchantCode, szOdrHdrid, decDestTblNo, szUsrName)
    End Function


    ''' <summary>
    ''' Sends with kitchen printer 0 and the default paper type. SendItem2 lets the client choose
    ''' both.
    ''' </summary>
    <WebMethod(True)> _
    Public Function SendItem(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlData As String, _
                         ByVal szCmd As String, ByVal szUserName As String, ByVal szDevName As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"

        Return clsTorvaBex.SendItem(szKeyCode, szMerchantCode, xmlData, szCmd, szUserName, szDevName, 0, enumReceiptPaperType.UseDefault)
    End Function


    ''' <summary>
    ''' Two-step conversion: szKtnPrinter becomes a number through mdVal, and szPrinterType becomes
    ''' a paper type through mdReceiptPaperType.
    ''' </summary>
    <WebMethod(True)> _
    Public Function SendItem2(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlData As String, _
                         ByVal szCmd As String, ByVal szUserName As String, ByVal szDevName As String, ByVal szKtnPrinter As String, ByVal szPrinterType As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"

        Return clsTorvaBex.SendItem(szKeyCode, szMerchantCode, xmlData, szCmd, szUserName, szDevName, mdVal(szKtnPrinter), mdReceiptPaperType(szPrinterType))
    End Function

    ''' <summary>
    ''' Both the transaction header id and the void type are converted by mdVal. The reason, user
    ''' and device names stay as text.
    ''' </summary>
    <WebMethod(True)> _
    Public Function VoidTrans(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szTrnHdrid As String, ByVal szVoidType As String, ByVal szVoidReason As String, ByVal szUsrName As String, ByVal szDevName As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return clsTorvaBex.VoidTrans(szKeyCode, szMerchantCode, mdVal(szTrnHdrid), mdVal(szVoidType), szVoidReason, szUsrName, szDevName)
    End Function

#End Region

    ''' <summary>
    ''' Only the key code and merchant code are needed, so this and GetOrderMenuItem just guard the
    ''' session and delegate.
    ''' </summary>
    <WebMethod(True)> _
    Public Function GetDirtyTable(ByVal szKeyCode As String, ByVal szMerchantCode As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return (clsTorvaBex.GetDirtyTable(szKeyCode, szMerchantCode))
    End Function

    <WebMethod(True)> _
    Public Function GetOrderMenuItem(ByVal szKeyCode As String, ByVal szMerchantCode As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return (clsTorvaBex.GetOrderMenuItem(szKeyCode, szMerchantCode))
    End Function

    ''' <summary>
    ''' The user name, password and client version are forwarded unchanged to
    ''' clsTorvaBex.GetUserControl.
    ''' </summary>
    <WebMethod(True)> _
    Public Function GetUserControl(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String, ByVal szPassword As String, ByVal szVersion As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return (clsTorvaBex.GetUserControl(szKeyCode, szMerchantCode, szUsrName, szPassword, szVersion))
    End Function

    ''' <summary>
    ''' Edits one order detail line. Only the detail id and the take-away flag are converted here;
    ''' every price, amount, tax and service-charge value is forwarded as text.
    ''' </summary>
    <WebMethod(True)> _
    Public Function ModifiyOdrDtlRow(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlData As String, ByVal odrdtlid As String, ByVal szItem As String _
                                                           , ByVal szProp As String, ByVal szPriceProp As String, ByVal szPrice As String, ByVal szQty As String, ByVal bTakeAway As String _
                                                           , ByVal szUsrName As String _
                                                           , ByVal odrdtlPropMinusPercent As String _
                                                           , ByVal odrdtlPropAddAmt As String _
                                                           , ByVal odrdtlPropMinusAmt As String _
                                                           , ByVal odrdtlLineAmt As String _
                                                           , ByVal odrdtlLineType As String _
                                                           , ByVal szDevName As String, ByVal ktnid As String _
                                                           , ByVal odrdtlSSTCode As String _
                                                           , ByVal odrdtlSSTPercent As String _
                                                           , ByVal odrdtlIsSvcChg As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"

        ' The take-away test is "mdVal result not equal to 0", so "1" or "2" gives True and "0"
        ' gives False. This differs from GetTable and MoveTbl, where only the exact text "1"
        ' counts.
        Return clsTorvaBex.ModifiyOdrDtlRow(szKeyCode, szMerchantCode, xmlData, mdVal(odrdtlid), szItem, szProp, szPriceProp, szPrice, szQty, Not (mdVal(bTakeAway) = 0), szUsrName,
                                                     odrdtlPropMinusPercent, odrdtlPropAddAmt, odrdtlPropMinusAmt,
                                                     odrdtlLineAmt, odrdtlLineType, szDevName, ktnid, odrdtlSSTCode, odrdtlSSTPercent, odrdtlIsSvcChg)
    End Function


    <WebMethod(True)> _
    Public Function GetInitVal(ByVal szKeyCode As String, ByVal szMerchantCode As String) As String
        ' Returns whatever initial values clsTorvaBex.GetInitVal builds for the merchant, with no
        ' conversion.
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return (clsTorvaBex.GetInitVal(szKeyCode, szMerchantCode))
    End Function

    <WebMethod(True)> _
    Public Function RowDelete(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlData As String, ByVal szUsrName As String, ByVal nOdrdtlid As String, ByVal szDevName As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' nOdrdtlid is forwarded as a string, with no mdVal conversion.
        Return clsTorvaBex.RowDelete(szKeyCode, szMerchantCode, xmlData, szUsrName, nOdrdtlid, szDevName)
    End Function

    <WebMethod(True)> _
    Public Function MoveTbl(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal xmlData As String, ByVal szTblNo As String, ByVal bTakeAway As String, ByVal szUsrName As String) As String

        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Same take-away rule as GetTable: only "1" maps to 1, and any other text maps to 0.
        Return (clsTorvaBex.MoveTbl(szKeyCode, szMerchantCode, xmlData, szTblNo, If(bTakeAway = "1", 1, 0), szUsrName))
    End Function

#Region "Reports"
    '----------Reports----------
    <WebMethod(True)> _
    Public Function GetTrnHdr(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal refDate As String, ByVal szUsrName As String) As String
        ' refDate is forwarded unparsed, so this layer imposes no date format.
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return (clsTorvaBex.GetTrnHdr(szKeyCode, szMerchantCode, refDate, szUsrName))
    End Function

    <WebMethod(True)> _
    Public Function GetTrnHdrByDate(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal refDateFrom As String, ByVal refDateTo As String, ByVal szUsrName As String, ByVal szType As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The date range and szType are forwarded as text, and no check is made here that
        ' refDateFrom precedes refDateTo.
        Return (clsTorvaBex.GetTrnHdrByDate(szKeyCode, szMerchantCode, refDateFrom, refDateTo, szUsrName, szType))
    End Function

    <WebMethod(True)> _
    Public Function GetTrnDtl(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szTrnHdrid As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The header id stays a string here, unlike VoidTrans, which converts it with mdVal.
        Return (clsTorvaBex.GetTrnDtl(szKeyCode, szMerchantCode, szTrnHdrid))
    End Function

    <WebMethod(True)> _
    Public Function GetKtnOdrDtlList(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szKtnid As String, ByVal szodrNo As String, ByVal szPageNum As String, ByVal szUp As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Kitchen id, order number, page number and direction flag are all forwarded as strings
        ' for clsTorvaBex to interpret.
        Return (clsTorvaBex.GetKtnOdrDtlList(szKeyCode, szMerchantCode, szKtnid, szodrNo, szPageNum, szUp))
    End Function

    <WebMethod(True)> _
    Public Function GetCashierSalesTotal(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Totals are computed by clsTorvaBex.GetCashierSalesTotal for the given user name.
        Return (clsTorvaBex.GetCashierSalesTotal(szKeyCode, szMerchantCode, szUsrName))
    End Function

    <WebMethod(True)> _
    Public Function PrintRcp(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal TrnHdrid As Integer, ByVal szUsrName As String, ByVal szPrinterType As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' TrnHdrid is the only id typed as Integer in this class, so the web service layer parses
        ' it from the request before this body runs.
        Return (clsTorvaBex.PrintRcp(szKeyCode, szMerchantCode, TrnHdrid, szUsrName, mdReceiptPaperType(szPrinterType)))
    End Function

    <WebMethod(True)> _
    Public Function PrintBill(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal odrhdrid As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Always prints on the default paper type. PrintBill2 is the variant that lets the client
        ' choose.
        Return (clsTorvaBex.PrintBill(szKeyCode, szMerchantCode, mdVal(odrhdrid), szUsrName, enumReceiptPaperType.UseDefault))
    End Function

    <WebMethod(True)> _
    Public Function PrintBill2(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal odrhdrid As String, ByVal szUsrName As String, ByVal szPrinterType As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Same call as PrintBill except for the paper type taken from szPrinterType.
        Return (clsTorvaBex.PrintBill(szKeyCode, szMerchantCode, mdVal(odrhdrid), szUsrName, mdReceiptPaperType(szPrinterType)))
    End Function

    <WebMethod(True)> _
    Public Function DoCheckChr(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal nChrType As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' nChrType goes through mdVal, then CInt, then a cast to enumChrType. CInt rounds halves
        ' to even, so 2.5 gives 2. The enum cast does not check membership, so 99 passes through
        ' as enumChrType 99.
        Return (clsTorvaBex.DoCheckChr(szKeyCode, szMerchantCode, CType(CInt(mdVal(nChrType)), enumChrType), szUsrName))
    End Function

    <WebMethod(True)> _
    Public Function DoOpenChr(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal nChrType As String, ByVal szUsrName As String, ByVal szMemo As String, ByVal decAmount As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The charge type is converted as in DoCheckChr, and the amount becomes a Decimal through
        ' CDec on the mdVal result.
        Return (clsTorvaBex.DoOpenChr(szKeyCode, szMerchantCode, CType(CInt(mdVal(nChrType)), enumChrType), szUsrName, szMemo, CDec(mdVal(decAmount))))
    End Function

    <WebMethod(True)> _
    Public Function DoCloseChr(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String, ByVal szMemo As String, ByVal decAmount As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The closing amount follows the same mdVal then CDec path as in DoOpenChr.
        Return (clsTorvaBex.DoCloseChr(szKeyCode, szMerchantCode, szUsrName, szMemo, CDec(mdVal(decAmount))))
    End Function

    <WebMethod(True)> _
    Public Function DoEOD(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' End of day is carried out entirely by clsTorvaBex.DoEOD for the named user.
        Return (clsTorvaBex.DoEOD(szKeyCode, szMerchantCode, szUsrName))
    End Function

    <WebMethod(True)> _
    Public Function PrintCloseChr(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String, ByVal nBatchNo As String, ByVal bEOD As String, ByVal szPrinterType As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The end-of-day flag is reduced to 0 or 1: any text that mdVal turns into a nonzero
        ' value, such as "2", is sent as 1.
        Return (clsTorvaBex.PrintCloseChr(szKeyCode, szMerchantCode, szUsrName, mdVal(nBatchNo), If(mdVal(bEOD) = 0, 0, 1), mdReceiptPaperType(szPrinterType)))
    End Function


    <WebMethod(True)> _
    Public Function GetCashierList(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The requesting user name is passed so clsTorvaBex can build the list for that user.
        Return (clsTorvaBex.GetCashierList(szKeyCode, szMerchantCode, szUsrName))
    End Function

    <WebMethod(True)> _
    Public Function PrintOrderList(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String, ByVal odrhdrid As String, ByVal szPrinterType As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' The third argument selects the list, and 0 is used for the order list. PrintKitchenList
        ' is the same call with 1.
        Return (clsTorvaBex.PrintList(szKeyCode, szMerchantCode, 0, szUsrName, mdVal(odrhdrid), mdReceiptPaperType(szPrinterType)))
    End Function

    <WebMethod(True)> _
    Public Function PrintKitchenList(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String, ByVal odrhdrid As String, ByVal szPrinterType As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Identical to PrintOrderList except for list selector 1.
        Return (clsTorvaBex.PrintList(szKeyCode, szMerchantCode, 1, szUsrName, mdVal(odrhdrid), mdReceiptPaperType(szPrinterType)))
    End Function


    <WebMethod(True)> _
    Public Function OpenDrawer(ByVal szKeyCode As String, ByVal szMerchantCode As String, ByVal szUsrName As String) As String
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Only the user name is passed along. Opening the drawer is left to
        ' clsTorvaBex.OpenDrawer.
        Return (clsTorvaBex.OpenDrawer(szKeyCode, szMerchantCode, szUsrName))
    End Function

#End Region

#Region "Others"
    ''' <summary>
    ''' Makes no SetSession call and takes no arguments, so it answers without any merchant code. It
    ''' returns a fixed version string for clients to compare against.
    ''' </summary>
    <WebMethod(True)>
    Public Function GetAndroidVersion() As String
        Return "1.0.0.18"
    End Function

    ''' <summary>
    ''' Runs without a key code or session check and returns clsTorvaBex.TestPrinterEnum's result
    ''' directly.
    ''' </summary>
    <WebMethod(True)>
    Public Function TestPrinterEnum() As String
        Return clsTorvaBex.TestPrinterEnum()
    End Function

    <WebMethod(True)> _
    Public Function TestGetConn(ByVal szKeyCode As String, ByVal szMerchantCode As String) As String
        ' The key code is checked before SetSession, so an invalid code returns "Error: Code"
        ' without touching the session.
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then Return "Error: Code"
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        ' Returns the text before the first ";Password=". For example,
        ' "Server=a;Database=b;Password=c;Timeout=5" gives "Server=a;Database=b", and the text
        ' after the password is dropped as well. The match is case-sensitive, so a string using
        ' ";password=" is returned whole.
        Return Split(mdGetSQLConnectString(), ";Password=")(0)
    End Function

    <WebMethod(True)> _
    Public Function GetCode(ByVal szKeyCode As String, ByVal szMerchantCode As String) As String
        ' Same checks and result as TestGetConn. The two methods differ only in name.
        If clsKeyCode.IsKeyCodeValid(szKeyCode, szMerchantCode) = False Then Return "Error: Code"
        If SetSession(szMerchantCode) = False Then Return "Error: Session/Server Code"
        Return Split(mdGetSQLConnectString(), ";Password=")(0)
    End Function


    <WebMethod(True)> _
    Public Function TestConnStr() As String
        ' Runs without a key code or session check and returns mdGetSQLInst's text as is.
        Return mdGetSQLInst()
    End Function


    <WebMethod(True)> _
    Public Function TestDateFormat(ByVal p1 As String, ByVal p2 As String) As String
        ' p1 and p2 are not used.
        Dim zone As System.TimeZone = System.TimeZone.CurrentTimeZone
        ' Now is already local time, and TimeZone.ToLocalTime returns a Local-kind value
        ' unchanged, so this yields the server's current local time.
        Dim dateLocal As DateTime = zone.ToLocalTime(Now)
        ' In a .NET custom format, "/" and ":" are the current culture's separators. With a
        ' culture whose date separator is "-", the slashes come out as dashes.
        Return dateLocal.ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    <WebMethod(True)> _
    Public Function Test(ByVal p1 As String, ByVal p2 As String) As String
        ' Both parameters are ignored, and the result comes straight from clsTorvaBex.Test.
        Return clsTorvaBex.Test()
    End Function
#End Region

End Class
