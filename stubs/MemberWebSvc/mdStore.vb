Imports System.IO

''' <summary>
''' Stand-in for the member service's own database: one DataSet kept as an XML file in the folder
''' named by MEMBERSVC_DATA. It holds the members (TMbInf), their point record at each merchant
''' (TMbPtRec: points, reserved points, blocked), their point transactions (TMbPtTrn), the redemption
''' items merchants put up (TMchtRdmInf; a deleted one stays, flagged, for its reservations), the
''' members' reservations of them (TMchtRdmPsv), the receipts merchants upload (TMchtTrnRcp) and the
''' messages merchants send (TMchtPushMsg).
''' Members come in the way the member app brings them: files dropped into import\ (see Import).
''' </summary>
Public Module mdStore
    Private ReadOnly _oLock As New Object

    Public Function GetDataFolder() As String
        Dim szFolder As String = Environment.GetEnvironmentVariable("MEMBERSVC_DATA")
        If String.IsNullOrEmpty(szFolder) Then szFolder = Path.Combine(Path.GetTempPath(), "mpos-membersvc")
        Directory.CreateDirectory(Path.Combine(szFolder, "import"))
        Return szFolder
    End Function

    Private Function GetFileName() As String
        Return Path.Combine(GetDataFolder(), "membersvc.xml")
    End Function

    Private Function NewStore() As DataSet
        Dim ds As New DataSet("MemberSvc")
        AddTable(ds, "TMbInf", "mbinfid:Int32", "mbinfPhoneNumber", "mbinfNickName", "mbinfCreateDate:DateTime")
        AddTable(ds, "TMbPtRec", "mbptrecid:Int32", "mchtCode", "mbinfid:Int32", "mbptrecCreateDate:DateTime", "mbptrecPoint:Int32", "mbptrecPsvPoint:Int32", "mbptrecBlock:Boolean")
        AddTable(ds, "TMbPtTrn", "mbpttrnid:Int32", "mbptrecid:Int32", "mbpttrnCreateDate:DateTime", "mbpttrnRcpNum", "mbpttrnPoint:Int32")
        AddTable(ds, "TMchtRdmInf", "mchtrdminfid:Int32", "mchtCode", "mnitmid:Int32", "stoitmid:Int32", "mchtrdminfType:Int32", "mchtrdminfMaxQtyRedim:Int32",
                 "mchtrdminfItemName", "mchtrdminfDesp", "mchtrdminfPoint:Int32", "mchtrdminfRdmAmt:Decimal", "mchtrdminfDateFrom:DateTime", "mchtrdminfDateTo:DateTime",
                 "mchtrdminfDow1:Boolean", "mchtrdminfDow2:Boolean", "mchtrdminfDow3:Boolean", "mchtrdminfDow4:Boolean", "mchtrdminfDow5:Boolean", "mchtrdminfDow6:Boolean", "mchtrdminfDow7:Boolean",
                 "szImage", "mchtrdminfOptions", "mchtrdminfDeleted:Boolean")
        AddTable(ds, "TMchtRdmPsv", "mchtrdmpsvid:Int32", "mchtCode", "mbptrecid:Int32", "mchtrdminfid:Int32", "mchtrdmpsvCode", "mchtrdmpsvQtyRedim:Int32", "mchtrdmpsvPoint:Int32",
                 "mchtrdmpsvMsg", "mchtrdmpsvCreateDate:DateTime", "mchtrdmpsvTrnUserName", "mchtrdmpsvTrnDate:DateTime")
        AddTable(ds, "TMchtTrnRcp", "mchttrnrcpid:Int32", "mchtCode", "mchtHWHash", "mchttrnrcpKey", "mchttrnrcpData", "mchttrnrcpCreateDate:DateTime", "mbptrecid:Int32")
        AddTable(ds, "TMchtPushMsg", "mchtpushmsgid:Int32", "mchtCode", "mbinfid:Int32", "mchtpushmsgMsg", "mchtpushmsgCreateDate:DateTime")
        Return ds
    End Function

    ''' <summary>Adds a table of the columns "name" (text) or "name:Type" (a System type).</summary>
    Public Function AddTable(ByVal ds As DataSet, ByVal szName As String, ByVal ParamArray aCols() As String) As DataTable
        Dim dt As DataTable = ds.Tables.Add(szName)
        For Each szCol As String In aCols
            Dim a() As String = szCol.Split(":"c)
            dt.Columns.Add(a(0), If(a.Length > 1, Type.GetType("System." & a(1)), GetType(String)))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Runs one operation on the store under a lock: loads it, brings in any import files, runs the
    ''' job and saves what it changed.
    ''' </summary>
    Public Function Run(Of T)(ByVal job As Func(Of DataSet, T)) As T
        SyncLock _oLock
            Dim ds As DataSet = NewStore()
            If File.Exists(GetFileName()) Then ds.ReadXml(GetFileName(), XmlReadMode.IgnoreSchema)
            Import(ds)
            Dim result As T = job(ds)
            If ds.HasChanges() Then
                ds.AcceptChanges()
                ds.WriteXml(GetFileName(), XmlWriteMode.WriteSchema)
            End If
            Return result
        End SyncLock
    End Function

    Public Function NextID(ByVal dt As DataTable) As Integer
        Dim szCol As String = dt.Columns(0).ColumnName
        Return If(dt.Rows.Count = 0, 1, CInt(dt.Compute("MAX(" & szCol & ")", "")) + 1)
    End Function

    ''' <summary>
    ''' Brings in each import\*.txt file: one action of a member's phone app a line, comma separated
    ''' ('#' starts a comment), then renames it to .done with each line's result after "=>":
    '''   join,MERCHANT,PHONE,NAME              the member joins the merchant's loyalty programme
    '''   scan,MERCHANT,PHONE,RECEIPTKEY        the member scans the code printed on an uploaded receipt
    '''   reserve,MERCHANT,PHONE,ITEM,QTY,NOTE  the member reserves QTY of the redemption item of that
    '''                                         name; the result is the code the cashier keys in at the POS
    ''' </summary>
    Private Sub Import(ByVal ds As DataSet)
        For Each szFile As String In Directory.GetFiles(Path.Combine(GetDataFolder(), "import"), "*.txt")
            Dim lstOut As New List(Of String)
            For Each szLine As String In File.ReadAllLines(szFile)
                Dim a() As String = szLine.Split(","c).Select(Function(s) s.Trim()).ToArray()
                Dim szRes As String
                If szLine.Trim() = "" OrElse szLine.TrimStart().StartsWith("#") Then
                    lstOut.Add(szLine) : Continue For
                End If
                Try
                    Select Case a(0).ToLower()
                        Case "join" : szRes = DoJoin(ds, a(1), a(2), a(3))
                        Case "scan" : szRes = DoScan(ds, a(1), a(2), a(3))
                        Case "reserve" : szRes = DoReserve(ds, a(1), a(2), a(3), CInt(a(4)), If(a.Length > 5, a(5), ""))
                        Case Else : szRes = "Error: unknown action"
                    End Select
                Catch ex As Exception
                    szRes = "Error: " & ex.Message
                End Try
                lstOut.Add(szLine & " => " & szRes)
            Next
            File.WriteAllLines(Path.ChangeExtension(szFile, ".done"), lstOut)
            File.Delete(szFile)
        Next
    End Sub

    Public Function FindMember(ByVal ds As DataSet, ByVal szPhone As String) As DataRow
        Return ds.Tables("TMbInf").Select("mbinfPhoneNumber='" & szPhone.Replace("'", "''") & "'").FirstOrDefault()
    End Function

    Public Function FindPtRec(ByVal ds As DataSet, ByVal szMchtCode As String, ByVal szPhone As String) As DataRow
        Dim drMb As DataRow = FindMember(ds, szPhone)
        If drMb Is Nothing Then Return Nothing
        Return ds.Tables("TMbPtRec").Select("mchtCode='" & szMchtCode.Replace("'", "''") & "' AND mbinfid=" & drMb("mbinfid")).FirstOrDefault()
    End Function

    Private Function DoJoin(ByVal ds As DataSet, ByVal szMchtCode As String, ByVal szPhone As String, ByVal szName As String) As String
        Dim drMb As DataRow = FindMember(ds, szPhone)
        If drMb Is Nothing Then
            drMb = ds.Tables("TMbInf").Rows.Add(NextID(ds.Tables("TMbInf")), szPhone, szName, Now)
        End If
        If FindPtRec(ds, szMchtCode, szPhone) IsNot Nothing Then Return "Error: already a member"
        ds.Tables("TMbPtRec").Rows.Add(NextID(ds.Tables("TMbPtRec")), szMchtCode, drMb("mbinfid"), Now, 0, 0, False)
        Return "OK"
    End Function

    ''' <summary>
    ''' The member claims an uploaded receipt: its data is "receipt number;amount;points" (points
    ''' default to the whole amount), and the points go to the member's record at that merchant.
    ''' </summary>
    Private Function DoScan(ByVal ds As DataSet, ByVal szMchtCode As String, ByVal szPhone As String, ByVal szKey As String) As String
        Dim drRec As DataRow = FindPtRec(ds, szMchtCode, szPhone)
        If drRec Is Nothing Then Return "Error: not a member"
        Dim drRcp As DataRow = ds.Tables("TMchtTrnRcp").Select("mchtCode='" & szMchtCode.Replace("'", "''") & "' AND mchttrnrcpKey='" & szKey.Replace("'", "''") & "'").FirstOrDefault()
        If drRcp Is Nothing Then Return "Error: receipt not uploaded"
        If Not IsDBNull(drRcp("mbptrecid")) Then Return "Error: receipt already scanned"
        Dim a() As String = CStr(drRcp("mchttrnrcpData")).Split(";"c)
        Dim nPoint As Integer = If(a.Length > 2, CInt(Val(a(2))), If(a.Length > 1, CInt(Fix(Val(a(1)))), 0))
        drRcp("mbptrecid") = drRec("mbptrecid")
        drRec("mbptrecPoint") = CInt(drRec("mbptrecPoint")) + nPoint
        ds.Tables("TMbPtTrn").Rows.Add(NextID(ds.Tables("TMbPtTrn")), drRec("mbptrecid"), Now, a(0), nPoint)
        Return nPoint & " points"
    End Function

    ''' <summary>
    ''' Reserves QTY of a redemption item: its points are held on the member's record until the
    ''' cashier redeems the reservation (MMMbPtPsvSetTrn).
    ''' </summary>
    Private Function DoReserve(ByVal ds As DataSet, ByVal szMchtCode As String, ByVal szPhone As String, ByVal szItem As String, ByVal nQty As Integer, ByVal szMsg As String) As String
        Dim drRec As DataRow = FindPtRec(ds, szMchtCode, szPhone)
        If drRec Is Nothing Then Return "Error: not a member"
        If CBool(drRec("mbptrecBlock")) Then Return "Error: member blocked"
        Dim drInf As DataRow = ds.Tables("TMchtRdmInf").Select("mchtCode='" & szMchtCode.Replace("'", "''") & "' AND mchtrdminfItemName='" & szItem.Replace("'", "''") & "' AND mchtrdminfDeleted IS NULL", "mchtrdminfid DESC").FirstOrDefault()
        If drInf Is Nothing Then Return "Error: no such item"
        Dim nPoint As Integer = CInt(drInf("mchtrdminfPoint")) * nQty
        If CInt(drRec("mbptrecPoint")) - CInt(drRec("mbptrecPsvPoint")) < nPoint Then Return "Error: not enough points"
        drRec("mbptrecPsvPoint") = CInt(drRec("mbptrecPsvPoint")) + nPoint
        Dim nID As Integer = NextID(ds.Tables("TMchtRdmPsv"))
        Dim szCode As String = (10000 + nID).ToString()
        ds.Tables("TMchtRdmPsv").Rows.Add(nID, szMchtCode, drRec("mbptrecid"), drInf("mchtrdminfid"), szCode, nQty, nPoint, szMsg, Now, DBNull.Value, DBNull.Value)
        Return "code " & szCode
    End Function
End Module
