' Every web method except MMActivation passes a lambda to mdStore.Run, which hands it the store's
' DataSet. The lambda finds rows with DataTable.Select filters built from the caller's strings:
' quotes are doubled by Esc, and ids are forced to integers through Val and CInt. A reservation
' row leads to its TMbPtRec record, then to that record's TMbInf member, and to its TMchtRdmInf
' item, each by id. Lookups answer a new DataSet shaped by mdStore.AddTable or a cloned table, and
' only the code lookup answers a one-row Msg table from Message. Updates answer "OK" or a text
' starting with "Error:". Redeeming and resetting change a record's point and held-point totals
' together by the reservation's points, and log the signed change as a TMbPtTrn row numbered by
' mdStore.NextID.
Imports System.IO
Imports System.Web.Services

''' <summary>
''' Stand-in for the member (loyalty) web service the programs reach through MemberWebSvc.Service1
''' (mPosBack/src/MemberWebSvc/Service1.vb): only the operations the programs call, with the
''' proxy's signatures, answering from what mdStore holds. MMActivation is a licence activation and
''' always refuses.
''' </summary>
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
Public Class Service1
    Inherits WebService

    Private Shared Function Message(ByVal szMsg As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add("Msg").Columns.Add("Msg")
        ds.Tables(0).Rows.Add(szMsg)
        Return ds
    End Function

    Private Shared Function Esc(ByVal sz As String) As String
        Return If(sz, "").Replace("'", "''")
    End Function

    ''' <summary>A merchant's redemption item reserved by a member, in the columns the POS reads.</summary>
    Private Shared Function PsvTable(ByVal ds As DataSet, ByVal rows As IEnumerable(Of DataRow)) As DataSet
        Dim dsRet As New DataSet
        Dim dt As DataTable = mdStore.AddTable(dsRet, "TMchtRdmPsv", "mchtrdmpsvid:Int32", "mbinfid:Int32", "mbinfNickName", "mbinfPhoneNumber", "mnitmid:Int32", "stoitmid:Int32", "mchtrdmpsvItemName",
                                               "mchtrdmpsvDesp", "mchtrdmpsvMsg", "mchtrdmpsvPoint:Int32", "mchtrdmpsvQtyRedim:Int32", "mchtrdmpsvTrnUserName", "mchtrdmpsvTrnDate:DateTime")
        For Each dr As DataRow In rows
            Dim drRec As DataRow = ds.Tables("TMbPtRec").Select("mbptrecid=" & dr("mbptrecid"))(0)
            Dim drMb As DataRow = ds.Tables("TMbInf").Select("mbinfid=" & drRec("mbinfid"))(0)
            Dim drInf As DataRow = ds.Tables("TMchtRdmInf").Select("mchtrdminfid=" & dr("mchtrdminfid"))(0)
            dt.Rows.Add(dr("mchtrdmpsvid"), drMb("mbinfid"), drMb("mbinfNickName"), drMb("mbinfPhoneNumber"), drInf("mnitmid"), drInf("stoitmid"), drInf("mchtrdminfItemName"),
                        drInf("mchtrdminfDesp"), dr("mchtrdmpsvMsg"), dr("mchtrdmpsvPoint"), dr("mchtrdmpsvQtyRedim"), dr("mchtrdmpsvTrnUserName"), dr("mchtrdmpsvTrnDate"))
        Next
        Return dsRet
    End Function

    ''' <summary>The reservation a member shows at the counter, looked up by its code.</summary>
    <WebMethod()>
    Public Function MMMchtGetRdmPsvListByCode(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPsvCode As String) As DataSet
        Return mdStore.Run(Function(ds)
                               Dim dr As DataRow = ds.Tables("TMchtRdmPsv").Select("mchtCode='" & Esc(szMchtCode) & "' AND mchtrdmpsvCode='" & Esc(szPsvCode) & "'").FirstOrDefault()
                               If dr Is Nothing Then Return Message("Code not found.")
                               If Not IsDBNull(dr("mchtrdmpsvTrnDate")) Then Return Message("Already redeemed.")
                               Return PsvTable(ds, {dr})
                           End Function)
    End Function

    ''' <summary>The cashier redeems a reservation: the held points leave the member's record.</summary>
    <WebMethod()>
    Public Function MMMbPtPsvSetTrn(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szUser As String) As String
        Return mdStore.Run(Function(ds)
                               Dim dr As DataRow = ds.Tables("TMchtRdmPsv").Select("mchtCode='" & Esc(szMchtCode) & "' AND mchtrdmpsvid=" & CInt(Val(szMchtrdmpsvid))).FirstOrDefault()
                               If dr Is Nothing Then Return "Error: Item deleted."
                               If Not IsDBNull(dr("mchtrdmpsvTrnDate")) Then Return "Error: Item already redeemed."
                               Dim drRec As DataRow = ds.Tables("TMbPtRec").Select("mbptrecid=" & dr("mbptrecid"))(0)
                               Dim nPoint As Integer = CInt(dr("mchtrdmpsvPoint"))
                               drRec("mbptrecPoint") = CInt(drRec("mbptrecPoint")) - nPoint
                               drRec("mbptrecPsvPoint") = CInt(drRec("mbptrecPsvPoint")) - nPoint
                               dr("mchtrdmpsvTrnUserName") = szUser
                               dr("mchtrdmpsvTrnDate") = Now
                               ds.Tables("TMbPtTrn").Rows.Add(mdStore.NextID(ds.Tables("TMbPtTrn")), drRec("mbptrecid"), Now, "Redeem " & CStr(dr("mchtrdmpsvCode")), -nPoint)
                               Return "OK"
                           End Function)
    End Function

    ''' <summary>The merchant's redeemed reservations, latest first (of one member when a phone is given).</summary>
    <WebMethod()>
    Public Function MMGetMchtMbPtRdmPsvLastTns(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String) As DataSet
        Return mdStore.Run(Function(ds)
                               Dim szWhere As String = "mchtCode='" & Esc(szMchtCode) & "' AND mchtrdmpsvTrnDate IS NOT NULL"
                               If szPhoneNum <> "" Then
                                   Dim drRec As DataRow = mdStore.FindPtRec(ds, szMchtCode, szPhoneNum)
                                   szWhere &= " AND mbptrecid=" & If(drRec Is Nothing, 0, drRec("mbptrecid"))
                               End If
                               Return PsvTable(ds, ds.Tables("TMchtRdmPsv").Select(szWhere, "mchtrdmpsvTrnDate DESC").Take(50))
                           End Function)
    End Function

    ''' <summary>Undoes a redemption: the points are held for the reservation again.</summary>
    <WebMethod()>
    Public Function MMMbPtPsvResetTrn(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String) As String
        Return mdStore.Run(Function(ds)
                               Dim dr As DataRow = ds.Tables("TMchtRdmPsv").Select("mchtCode='" & Esc(szMchtCode) & "' AND mchtrdmpsvid=" & CInt(Val(szMchtrdmpsvid))).FirstOrDefault()
                               If dr Is Nothing Then Return "Error: Item deleted."
                               If IsDBNull(dr("mchtrdmpsvTrnDate")) Then Return "OK"
                               Dim drRec As DataRow = ds.Tables("TMbPtRec").Select("mbptrecid=" & dr("mbptrecid"))(0)
                               Dim nPoint As Integer = CInt(dr("mchtrdmpsvPoint"))
                               drRec("mbptrecPoint") = CInt(drRec("mbptrecPoint")) + nPoint
                               drRec("mbptrecPsvPoint") = CInt(drRec("mbptrecPsvPoint")) + nPoint
                               dr("mchtrdmpsvTrnUserName") = DBNull.Value
                               dr("mchtrdmpsvTrnDate") = DBNull.Value
                               ds.Tables("TMbPtTrn").Rows.Add(mdStore.NextID(ds.Tables("TMbPtTrn")), drRec("mbptrecid"), Now, "Reset " & CStr(dr("mchtrdmpsvCode")), nPoint)
                               Return "OK"
                           End Function)
    End Function

    ''' <summary>
    ''' A batch of receipts from the POS upload queue: keys and data each joined by ",|!", in the same
    ''' order. A key already held is kept as it was, so a batch sent again changes nothing.
    ''' </summary>
    <WebMethod()>
    Public Function MMMchtTrnRcp(ByVal szVersion As String, ByVal szMchtCode As String, ByVal mchtHWHash As String, ByVal mchttrnrcpKey As String, ByVal mchttrnrcpData As String) As String
        Dim aKey() As String = If(mchttrnrcpKey, "").Split(New String() {",|!"}, StringSplitOptions.None)
        Dim aData() As String = If(mchttrnrcpData, "").Split(New String() {",|!"}, StringSplitOptions.None)
        If szMchtCode = "" Then Return "Error: No merchant code."
        If aKey.Length <> aData.Length Then Return "Error: Keys and data do not match."
        Return mdStore.Run(Function(ds)
                               Dim dt As DataTable = ds.Tables("TMchtTrnRcp")
                               For i As Integer = 0 To aKey.Length - 1
                                   If dt.Select("mchtCode='" & Esc(szMchtCode) & "' AND mchttrnrcpKey='" & Esc(aKey(i)) & "'").Length > 0 Then Continue For
                                   dt.Rows.Add(mdStore.NextID(dt), szMchtCode, mchtHWHash, aKey(i), aData(i), Now, DBNull.Value)
                               Next
                               Return "OK"
                           End Function)
    End Function

    ''' <summary>The merchant's members with their points.</summary>
    <WebMethod()>
    Public Function MMMchtGetMbList(ByVal szVersion As String, ByVal szMchtCode As String) As DataSet
        Return mdStore.Run(Function(ds)
                               Dim dsRet As New DataSet
                               Dim dt As DataTable = mdStore.AddTable(dsRet, "TMbPtRec", "mbinfid:Int32", "mbptrecid:Int32", "mbinfNickNameDisp", "mbinfPhoneNumberDisp",
                                                                      "mbptrecCreateDate:DateTime", "mbptrecPoint:Int32", "mbptrecPsvPoint:Int32", "mbptrecBlock:Boolean")
                               For Each dr As DataRow In ds.Tables("TMbPtRec").Select("mchtCode='" & Esc(szMchtCode) & "'", "mbptrecid")
                                   Dim drMb As DataRow = ds.Tables("TMbInf").Select("mbinfid=" & dr("mbinfid"))(0)
                                   dt.Rows.Add(drMb("mbinfid"), dr("mbptrecid"), drMb("mbinfNickName"), drMb("mbinfPhoneNumber"), dr("mbptrecCreateDate"), dr("mbptrecPoint"), dr("mbptrecPsvPoint"), dr("mbptrecBlock"))
                               Next
                               Return dsRet
                           End Function)
    End Function

    ''' <summary>Blacklists ("1") or clears ("0") a member's record at a merchant; a blocked member can't reserve.</summary>
    <WebMethod()>
    Public Function MMMchtMbBlockByID(ByVal szVersion As String, ByVal szMbptrecid As String, ByVal szBlock As String) As String
        Return mdStore.Run(Function(ds)
                               Dim dr As DataRow = ds.Tables("TMbPtRec").Select("mbptrecid=" & CInt(Val(szMbptrecid))).FirstOrDefault()
                               If dr Is Nothing Then Return "Error: Member not found."
                               dr("mbptrecBlock") = (szBlock = "1")
                               Return "OK"
                           End Function)
    End Function

    ''' <summary>
    ''' Queues a message for the members named by phone numbers or member ids (comma lists), or for
    ''' all the merchant's members when both are empty. Each member's messages are also written to
    ''' messages.txt in the data folder, where they can be read.
    ''' </summary>
    <WebMethod()>
    Public Function MMMchtSendPushMsg(ByVal szVersion As String, ByVal szMultiplePhoneNum As String, ByVal szMultipleMbid As String, ByVal szMchtCode As String, ByVal szMsg As String) As String
        Return mdStore.Run(Function(ds)
                               Dim lstMb As New List(Of DataRow)
                               For Each dr As DataRow In ds.Tables("TMbPtRec").Select("mchtCode='" & Esc(szMchtCode) & "'")
                                   Dim drMb As DataRow = ds.Tables("TMbInf").Select("mbinfid=" & dr("mbinfid"))(0)
                                   Dim bAll As Boolean = If(szMultiplePhoneNum, "") = "" AndAlso If(szMultipleMbid, "") = ""
                                   If bAll OrElse If(szMultipleMbid, "").Split(","c).Contains(CStr(drMb("mbinfid"))) OrElse If(szMultiplePhoneNum, "").Split(","c).Contains(CStr(drMb("mbinfPhoneNumber"))) Then lstMb.Add(drMb)
                               Next
                               For Each drMb As DataRow In lstMb
                                   ds.Tables("TMchtPushMsg").Rows.Add(mdStore.NextID(ds.Tables("TMchtPushMsg")), szMchtCode, drMb("mbinfid"), szMsg, Now)
                                   File.AppendAllText(Path.Combine(mdStore.GetDataFolder(), "messages.txt"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & szMchtCode & " -> " & CStr(drMb("mbinfPhoneNumber")) & " (" & CStr(drMb("mbinfNickName")) & "): " & szMsg & vbLf)
                               Next
                               Return If(lstMb.Count = 0, "Error: No member.", "OK")
                           End Function)
    End Function

    ''' <summary>
    ''' The point transactions of the merchant's members (of one, when a phone number is given) from
    ''' refDateFrom up to, not including, refDateTo.
    ''' </summary>
    <WebMethod()>
    Public Function MMMchtGetMbPtTrnList(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal refDateFrom As String, ByVal refDateTo As String) As DataSet
        Dim dateFrom As Date = Date.Parse(refDateFrom), dateTo As Date = Date.Parse(refDateTo)
        Return mdStore.Run(Function(ds)
                               Dim dsRet As New DataSet
                               Dim dt As DataTable = mdStore.AddTable(dsRet, "TMbPtTrn", "mbptrecid:Int32", "mbinfNickNameDisp", "mbinfPhoneNumberDisp", "mbpttrnCreateDate:DateTime", "mbpttrnRcpNum", "mbpttrnPoint:Int32")
                               For Each dr As DataRow In ds.Tables("TMbPtTrn").Select("", "mbpttrnCreateDate")
                                   Dim drRec As DataRow = ds.Tables("TMbPtRec").Select("mbptrecid=" & dr("mbptrecid"))(0)
                                   Dim drMb As DataRow = ds.Tables("TMbInf").Select("mbinfid=" & drRec("mbinfid"))(0)
                                   If CStr(drRec("mchtCode")) <> szMchtCode Then Continue For
                                   If szPhoneNumber <> "" AndAlso CStr(drMb("mbinfPhoneNumber")) <> szPhoneNumber Then Continue For
                                   If CDate(dr("mbpttrnCreateDate")) < dateFrom OrElse CDate(dr("mbpttrnCreateDate")) >= dateTo Then Continue For
                                   dt.Rows.Add(drRec("mbptrecid"), drMb("mbinfNickName"), drMb("mbinfPhoneNumber"), dr("mbpttrnCreateDate"), dr("mbpttrnRcpNum"), dr("mbpttrnPoint"))
                               Next
                               Return dsRet
                           End Function)
    End Function

    ''' <summary>
    ''' Puts up a redemption item: szDataset is the XML (with schema) of a TMchtRdmInfo row and
    ''' optionally its TMchtRdmInfoEx day options. Answers the new item's id.
    ''' </summary>
    <WebMethod()>
    Public Function MMMchtRdmInfoSet(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szDataset As String) As String
        Dim dsIn As New DataSet
        Try
            dsIn.ReadXml(New StringReader(szDataset), XmlReadMode.ReadSchema)
        Catch ex As Exception
            Return "Error: " & ex.Message
        End Try
        If Not dsIn.Tables.Contains("TMchtRdmInfo") OrElse dsIn.Tables("TMchtRdmInfo").Rows.Count = 0 Then Return "Error: No item."
        Dim drIn As DataRow = dsIn.Tables("TMchtRdmInfo").Rows(0)
        If CStr(If(IsDBNull(drIn("mchtrdminfItemName")), "", drIn("mchtrdminfItemName"))).Trim() = "" Then Return "Error: No item name."
        Dim szOptions As String = ""
        If dsIn.Tables.Contains("TMchtRdmInfoEx") Then
            Dim sw As New StringWriter
            dsIn.Tables("TMchtRdmInfoEx").WriteXml(sw)
            szOptions = sw.ToString()
        End If
        Return mdStore.Run(Function(ds)
                               Dim dt As DataTable = ds.Tables("TMchtRdmInf")
                               Dim drNew As DataRow = dt.NewRow()
                               For Each col As DataColumn In dt.Columns
                                   If dsIn.Tables("TMchtRdmInfo").Columns.Contains(col.ColumnName) Then drNew(col.ColumnName) = drIn(col.ColumnName)
                               Next
                               drNew("mchtrdminfid") = mdStore.NextID(dt)
                               drNew("mchtCode") = szMchtCode
                               drNew("mchtrdminfOptions") = szOptions
                               dt.Rows.Add(drNew)
                               Return CStr(drNew("mchtrdminfid"))
                           End Function)
    End Function

    ''' <summary>The redemption items the merchant has put up and not deleted.</summary>
    <WebMethod()>
    Public Function MMRdmInfoGetList(ByVal szVersion As String, ByVal szMchtCode As String) As DataSet
        Return mdStore.Run(Function(ds)
                               Dim dsRet As New DataSet
                               Dim dt As DataTable = ds.Tables("TMchtRdmInf").Clone()
                               dt.TableName = "TMchtRdmInfo"
                               dsRet.Tables.Add(dt)
                               For Each dr As DataRow In ds.Tables("TMchtRdmInf").Select("mchtCode='" & Esc(szMchtCode) & "' AND mchtrdminfDeleted IS NULL", "mchtrdminfid")
                                   dt.ImportRow(dr)
                               Next
                               Return dsRet
                           End Function)
    End Function

    ''' <summary>Takes a redemption item off the merchant's list; the reservations made of it stay.</summary>
    <WebMethod()>
    Public Function MMRdmInfoDelete(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdminfid As String) As String
        Return mdStore.Run(Function(ds)
                               Dim dr As DataRow = ds.Tables("TMchtRdmInf").Select("mchtCode='" & Esc(szMchtCode) & "' AND mchtrdminfid=" & CInt(Val(szMchtrdminfid)) & " AND mchtrdminfDeleted IS NULL").FirstOrDefault()
                               If dr Is Nothing Then Return "Error: Item deleted."
                               dr("mchtrdminfDeleted") = True
                               Return "OK"
                           End Function)
    End Function

    ''' <summary>The vendor's product activation: a licence server, so its stand-in always refuses.</summary>
    <WebMethod()>
    Public Function MMActivation(ByVal szVersion As String, ByVal szCompanyName As String, ByVal szMchtCode As String, ByVal szHWKey As String, ByVal szSavedHWKey As String, ByVal nHWValue As Integer, ByVal szSavedRegKey As String) As String
        Return "Error: Activation refused. This copy is not registered."
    End Function
End Class
