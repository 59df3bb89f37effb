Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Web
Imports System.Web.Services
Imports System.Xml.Serialization

''' <summary>
''' Stand-in for the company's HQ web service, the SOAP service behind the programs' WebSvcHQ.Service1
''' proxy (lanlaTor/src/WebSvcHQ/Service1.vb): only the operations the back office and the POS call,
''' with the proxy's signatures. Each does its work on the HQ database (clsHQDB): a database made by the
''' program itself, whose TCompany row holds the company code (cmpMchtId) the branches send and the HQ's
''' own branch id, and whose TSyncCtrl lists the tables a branch uploads (syncType 0), downloads (1) or,
''' as a shop with no branch id, uploads whole (2). A call with another company code is refused.
''' </summary>
<WebService(Namespace:="http://tempuri.org/")>
<ToolboxItem(False)>
Public Class Service1
    Inherits System.Web.Services.WebService

    Private Const _szNoCompany As String = "error|Company code not registered at HQ"

    ''' <summary>The software version HQ holds (its TCommon 10), which a branch's program must match.</summary>
    <WebMethod()>
    Public Function GetSoftwareVersion1(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szLocalVersion As String) As String
        Using db As New clsHQDB
            If Not db.IsCompany(szCompany) Then Return ""
            db.RegisterBranch(CInt(Val(szBranchId)))
            Return Convert.ToString(db.Scalar(" SELECT comString FROM TCommon WHERE comid=10 "))
        End Using
    End Function

    ''' <summary>Keeps the branch's last download (szType 0) or upload (1) date in HQ's branch list (TBchInfo) and answers it.</summary>
    <WebMethod()>
    Public Function LastSyncDate(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szType As String) As String
        Using db As New clsHQDB
            If Not db.IsCompany(szCompany) Then Return _szNoCompany
            Dim nHQBchid As Integer = db.GetHQBchid()
            Dim nBchid As Integer = CInt(Val(szBranchId))
            Dim szCol As String = If(szType = "1", "bchinfoLastUploadDate", "bchinfoLastDownloadDate")
            db.RegisterBranch(nBchid)
            db.Exec(" UPDATE TBchInfo SET " & szCol & "=GETDATE() WHERE bchid=@p0 AND bchinfoid=@p1 ", nHQBchid, nBchid)
            Return CDate(db.Scalar(" SELECT " & szCol & " FROM TBchInfo WHERE bchid=@p0 AND bchinfoid=@p1 ", nHQBchid, nBchid)).ToString("yyyy-MM-dd HH:mm:ss")
        End Using
    End Function

    ''' <summary>Runs the SQL on the HQ database: the central customer points and deposits of the branches.</summary>
    <WebMethod()>
    Public Function SQLFillData(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByRef dsFillSet As DataSet, ByRef dtFillTable As DataTable, ByRef szError As String) As Object
        szError = ""
        Try
            Using db As New clsHQDB
                If Not db.IsCompany(szCompany) Then
                    szError = _szNoCompany
                    Return False
                End If
                Select Case SQLType
                    Case enumSQLType.FillDataSet
                        dsFillSet = db.FillSet(szSQLCmd)
                    Case enumSQLType.FillDataTable
                        dtFillTable = db.Fill(szSQLCmd)
                        dtFillTable.TableName = "tmp"
                    Case enumSQLType.ExecScalar
                        Return db.Scalar(szSQLCmd)
                    Case Else
                        db.Exec(szSQLCmd)
                End Select
            End Using
        Catch ex As Exception
            szError = ex.Message
            Return False
        End Try
        Return True
    End Function

    <WebMethod()>
    Public Function SyncDataDownload(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nNewVer As Long) As Object
        Return DownloadData(szCompany, nBranchID, nLastVer, nNewVer, 1, Nothing)
    End Function

    <WebMethod()>
    Public Function SyncMemberOnly(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nNewVer As Long) As Object
        Return DownloadData(szCompany, nBranchID, nLastVer, nNewVer, -1, {"TCst", "TCstmg"})
    End Function

    ''' <summary>
    ''' The menu images (TMnStoImg) changed at HQ since nLastVer, in one chunk (nCurrentCount of
    ''' nTotalCount); "uptodate" when none, with nNewVer HQ's version either way.
    ''' </summary>
    <WebMethod()>
    Public Function SyncDataDownloadImg(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nEndVer As Long, ByRef nNewVer As Long, ByRef nTotalCount As Integer, ByRef nCurrentCount As Integer) As Object
        Dim oRet As Object = DownloadData(szCompany, nBranchID, nLastVer, nNewVer, 1, {"TMnStoImg"})
        nEndVer = nNewVer
        nTotalCount = If(TypeOf oRet Is Byte(), 1, 0)
        nCurrentCount = nTotalCount
        Return oRet
    End Function

    ''' <summary>
    ''' The branch's rows at HQ (HQ keeps its master data for each branch, under the branch's id) of the
    ''' download tables whose rowversion is past nLastVer; the data set compressed, or "uptodate".
    ''' nNewVer: the HQ database's rowversion now.
    ''' </summary>
    Private Function DownloadData(ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nNewVer As Long, ByVal nSyncType As Integer, ByVal szTables() As String) As Object
        Using db As New clsHQDB
            If Not db.IsCompany(szCompany) Then Return _szNoCompany
            nNewVer = CLng(db.Scalar(" SELECT CAST(@@DBTS as bigint) "))
            Dim ds As New DataSet
            For Each drSync As DataRow In db.GetSyncTables(nSyncType).Rows
                Dim szTable As String = drSync("syncTblName")
                If szTables IsNot Nothing AndAlso Not szTables.Contains(szTable, StringComparer.OrdinalIgnoreCase) Then Continue For
                If szTables Is Nothing AndAlso szTable = "TMnStoImg" Then Continue For
                If Convert.ToString(drSync("syncHqRowVerCol")) = "" Then Continue For
                ' HQ's branch list (of HQ's own id) is every branch's, handed on under the branch's id.
                Dim bBchList As Boolean = szTable.Equals("TBchInfo", StringComparison.OrdinalIgnoreCase)
                Dim dt As DataTable = db.Fill(" SELECT * FROM " & szTable & " WHERE bchid=@p0 AND CAST(" & drSync("syncHqRowVerCol") & " as bigint)>@p1 ", If(bBchList, db.GetHQBchid(), nBranchID), nLastVer)
                If dt.Rows.Count = 0 Then Continue For
                For Each dr As DataRow In If(bBchList, dt.Select(), {})
                    dr("bchid") = nBranchID
                Next
                dt.TableName = szTable
                ds.Tables.Add(dt)
            Next
            If ds.Tables.Count = 0 Then Return "uptodate"
            Return clsHQDB.CompressData(ds)
        End Using
    End Function

    ''' <summary>The branch's rows of the upload tables (its sales), each replacing HQ's copy of that row.</summary>
    <WebMethod()>
    Public Function SyncDataUpload(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, <XmlElement(DataType:="base64Binary")> ByVal bytesData() As Byte) As String
        Return UploadData(szCompany, nBranchID, bytesData, False)
    End Function

    ''' <summary>
    ''' A shop with no branch id keeping its copy at HQ up to date: the rows of its upload-all tables, or
    ''' (bWholeTable) the whole of its settings tables, which replace the ones of its branch id.
    ''' </summary>
    <WebMethod()>
    Public Function SyncDataUploadAll(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, <XmlElement(DataType:="base64Binary")> ByVal bytesData() As Byte, ByVal bWholeTable As Boolean) As String
        Return UploadData(szCompany, nBranchID, bytesData, bWholeTable)
    End Function

    Private Function UploadData(ByVal szCompany As String, ByVal nBranchID As Integer, ByVal bytesData() As Byte, ByVal bWholeTable As Boolean) As String
        Try
            Using db As New clsHQDB
                If Not db.IsCompany(szCompany) Then Return _szNoCompany
                Dim ds As DataSet = clsHQDB.DecompressData(bytesData)
                Dim dtSync As DataTable = db.GetSyncTables(-1)
                For Each dt As DataTable In ds.Tables
                    If bWholeTable Then
                        If Not {"TCommon", "TCompany", "TPntInfo", "TTblPos"}.Contains(dt.TableName, StringComparer.OrdinalIgnoreCase) Then Return "error|" & dt.TableName & " is no settings table"
                        db.Exec(" DELETE FROM " & dt.TableName & " WHERE bchid=@p0 ", nBranchID)
                        db.SaveRows(dt, "", nBranchID)
                    Else
                        Dim drSync() As DataRow = dtSync.Select("syncTblName='" & dt.TableName.Replace("'", "''") & "'")
                        If drSync.Length = 0 Then Return "error|" & dt.TableName & " is not synced with HQ"
                        db.SaveRows(dt, drSync(0)("syncUniqueCol"), nBranchID)
                    End If
                Next
            End Using
        Catch ex As Exception
            Return "error|" & ex.Message
        End Try
        Return "completed"
    End Function

    ''' <summary>
    ''' Transfer orders between HQ and the branches, kept in HQ's TDOTrnHdr/TDOTrnDtl (bchid: the branch
    ''' they go to, dotrnhdrBchid: the one that issued them). bIsHqIssue: the branch reports the orders it
    ''' has accepted (szAcceptedRefNo) and gets those sent to it, a branch's issue to another branch coming
    ''' as type 7. Otherwise, without data: the branch's own issues that their branch has accepted; with
    ''' data: the branch's issues not yet accepted, as they stand at the branch.
    ''' </summary>
    <WebMethod()>
    Public Function SyncTransDO(ByVal szVersion As String, ByVal szCompany As String, ByVal nBchid As Integer, ByVal bIsHqIssue As Boolean, ByRef szAcceptedRefNo() As String, ByRef dsData As DataSet) As String
        Try
            Using db As New clsHQDB
                If Not db.IsCompany(szCompany) Then Return _szNoCompany
                If bIsHqIssue Then
                    For Each szRefNo As String In If(szAcceptedRefNo, New String() {})
                        db.Exec(" UPDATE TDOTrnHdr SET dotrnhdrIsAccept=1 WHERE dotrnhdrRefDocNo=@p0 AND bchid=@p1 " &
                                " UPDATE TDOTrnDtl SET dotrndtlIsAccept=1 WHERE dotrnhdrRefDocNo=@p0 AND bchid=@p1 ", szRefNo, nBchid)
                    Next
                    dsData = db.FillSet(" SELECT * FROM TDOTrnHdr WHERE bchid=@p0 AND dotrnhdrType IN (1,3,5,7) " &
                                        " SELECT * FROM TDOTrnDtl WHERE bchid=@p0 AND dotrndtlType IN (1,3,5,7) ", nBchid)
                    dsData.Tables(0).TableName = "TDOTrnHdr"
                    dsData.Tables(1).TableName = "TDOTrnDtl"
                    For Each dr As DataRow In dsData.Tables(0).Select("dotrnhdrType=5")
                        dr("dotrnhdrType") = 7
                    Next
                    For Each dr As DataRow In dsData.Tables(1).Select("dotrndtlType=5")
                        dr("dotrndtlType") = 7
                    Next
                    Return "Complete"
                End If
                Dim lstAccepted As List(Of String) = db.Fill(" SELECT dotrnhdrRefDocNo FROM TDOTrnHdr WHERE dotrnhdrBchid=@p0 AND dotrnhdrType IN (5,7) AND dotrnhdrIsAccept=1 ", nBchid).AsEnumerable().Select(Function(r) CStr(r(0))).ToList()
                If dsData Is Nothing Then
                    szAcceptedRefNo = lstAccepted.ToArray()
                    Return "Complete"
                End If
                db.Exec(" DELETE FROM TDOTrnDtl WHERE dotrnhdrRefDocNo IN (SELECT dotrnhdrRefDocNo FROM TDOTrnHdr WHERE dotrnhdrBchid=@p0 AND dotrnhdrType IN (5,7) AND dotrnhdrIsAccept=0) " &
                        " DELETE FROM TDOTrnHdr WHERE dotrnhdrBchid=@p0 AND dotrnhdrType IN (5,7) AND dotrnhdrIsAccept=0 ", nBchid)
                For Each dt As DataTable In dsData.Tables
                    Dim dtNew As DataTable = dt.Clone()
                    For Each dr As DataRow In dt.Rows
                        If Not lstAccepted.Contains(CStr(dr("dotrnhdrRefDocNo"))) Then dtNew.ImportRow(dr)
                    Next
                    db.SaveRows(dtNew, "", -1)
                Next
            End Using
        Catch ex As Exception
            Return "error|" & ex.Message
        End Try
        Return "Complete"
    End Function

    ''' <summary>The purchases HQ received for the branch (TGRBuffHdr/TGRBuffDtl), which the branch takes in.</summary>
    <WebMethod()>
    Public Function GetBranchesPurchaseInOut(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByRef dsData As DataSet) As Object
        Using db As New clsHQDB
            If Not db.IsCompany(szCompany) Then Return _szNoCompany
            dsData = db.FillSet(" SELECT * FROM TGRBuffHdr WHERE bchid=@p0 ORDER BY grbuffhdrid " &
                                " SELECT * FROM TGRBuffDtl WHERE grbuffhdrid IN (SELECT grbuffhdrid FROM TGRBuffHdr WHERE bchid=@p0) ", nBranchID)
            dsData.Tables(0).TableName = "TGRBuffHdr"
            dsData.Tables(1).TableName = "TGRBuffDtl"
        End Using
        Return "Complete"
    End Function

    ''' <summary>Drops the purchases the branch has taken in.</summary>
    <WebMethod()>
    Public Function DeleteBranchesPurchaseInOut(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal aryHdrid() As Integer) As Object
        Using db As New clsHQDB
            If Not db.IsCompany(szCompany) Then Return _szNoCompany
            For Each nHdrid As Integer In If(aryHdrid, New Integer() {})
                db.Exec(" DELETE FROM TGRBuffDtl WHERE grbuffhdrid IN (SELECT grbuffhdrid FROM TGRBuffHdr WHERE grbuffhdrid=@p0 AND bchid=@p1) " &
                        " DELETE FROM TGRBuffHdr WHERE grbuffhdrid=@p0 AND bchid=@p1 ", nHdrid, nBranchID)
            Next
        End Using
        Return "Complete"
    End Function

    ''' <summary>
    ''' The shop's database, uploaded (upload.aspx), becomes the company's database at HQ (-uploaddbtocloud):
    ''' it is restored as the HQ database, unless that one belongs to another company.
    ''' </summary>
    <WebMethod()>
    Public Function RestoreDB(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String) As String
        Try
            Using dbMaster As New clsHQDB("master")
                If CInt(dbMaster.Scalar(" SELECT COUNT(*) FROM master.dbo.sysdatabases WHERE name=@p0 ", clsHQDB.GetHQDBName())) > 0 Then
                    Using db As New clsHQDB
                        If Not db.IsCompany(szCompany) Then Return _szNoCompany
                    End Using
                End If
                RestoreUpload(dbMaster, szFileName, clsHQDB.GetHQDBName())
            End Using
        Catch ex As Exception
            Return "error|" & ex.Message
        End Try
        Return "Database restored to HQ"
    End Function

    ''' <summary>
    ''' A branch's whole database, uploaded (upload.aspx), brings HQ's copy of its upload tables up to date:
    ''' it is restored beside the HQ database, the branch's rows copied over, and dropped.
    ''' </summary>
    <WebMethod()>
    Public Function RestoreDBToHQ(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String) As String
        Dim nBchid As Integer = CInt(Val(szBranchId))
        Dim szTempDB As String = clsHQDB.GetHQDBName() & nBchid & "_temp"
        Try
            Using db As New clsHQDB, dbMaster As New clsHQDB("master")
                If Not db.IsCompany(szCompany) Then Return _szNoCompany
                RestoreUpload(dbMaster, szFileName, szTempDB)
                For Each drSync As DataRow In db.GetSyncTables(0).Rows
                    Dim szTable As String = drSync("syncTblName")
                    Dim lstCol As List(Of String) = db.Fill(" SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=@p0 AND DATA_TYPE<>'timestamp' ", szTable).AsEnumerable().Select(Function(r) CStr(r(0))).ToList()
                    Dim szCols As String = String.Join(",", lstCol)
                    Dim szSQL As String = " DELETE FROM " & szTable & " WHERE bchid=@p0 " &
                                          " INSERT INTO " & szTable & " (" & szCols & ") SELECT " & szCols & " FROM " & szTempDB & ".." & szTable & " WHERE bchid=@p0 "
                    If CInt(db.Scalar(" SELECT COUNT(*) FROM sys.identity_columns WHERE object_id=OBJECT_ID(@p0) ", szTable)) > 0 Then
                        szSQL = " SET IDENTITY_INSERT " & szTable & " ON " & szSQL & " SET IDENTITY_INSERT " & szTable & " OFF "
                    End If
                    db.Exec(szSQL, nBchid)
                Next
                dbMaster.Exec(" DROP DATABASE " & szTempDB)
            End Using
        Catch ex As Exception
            Return "error|" & ex.Message
        End Try
        Return "Branch " & nBchid & " data updated to HQ"
    End Function

    ''' <summary>
    ''' A backup of HQ's master data for the branch: the HQ database copied, its download tables holding
    ''' only the branch's rows, its TSyncCtrl only those tables; answered as
    ''' "complete|&lt;address of the .rbak&gt;", which the branch downloads and restores.
    ''' </summary>
    <WebMethod()>
    Public Function DownloadMasterToBranch(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal dtChkData As DataTable, ByVal szUnique As String) As String
        Dim nBchid As Integer = CInt(Val(szBranchId))
        Dim szCopyDB As String = clsHQDB.GetHQDBName() & "_dl" & nBchid
        Dim szWork As String = clsHQDB.GetDataFolder("work")
        Dim szBak As String = Path.Combine(szWork, "mPosBkup.bak")
        Dim szName As String = clsHQDB.GetHQDBName() & "_" & nBchid & "_" & Now.ToString("yyyyMMddHHmmss") & ".rbak"
        Try
            Using dbMaster As New clsHQDB("master")
                Using db As New clsHQDB
                    If Not db.IsCompany(szCompany) Then Return _szNoCompany
                End Using
                dbMaster.Exec(" BACKUP DATABASE [" & clsHQDB.GetHQDBName() & "] TO DISK=N'" & szBak & "' WITH INIT ")
                dbMaster.Exec(" RESTORE DATABASE [" & szCopyDB & "] FROM DISK=N'" & szBak & "' WITH REPLACE ")
                Using dbCopy As New clsHQDB(szCopyDB)
                    For Each drSync As DataRow In dbCopy.GetSyncTables(1).Rows
                        dbCopy.Exec(" DELETE FROM " & drSync("syncTblName") & " WHERE bchid<>@p0 OR bchid IS NULL ", nBchid)
                    Next
                    dbCopy.Exec(" DELETE FROM TSyncCtrl WHERE syncType<>1 UPDATE TSyncCtrl SET bchid=@p0 ", nBchid)
                End Using
                dbMaster.Exec(" BACKUP DATABASE [" & szCopyDB & "] TO DISK=N'" & szBak & "' WITH INIT ")
                dbMaster.Exec(" DROP DATABASE " & szCopyDB)
            End Using
            Using zip As ZipArchive = ZipFile.Open(Path.Combine(clsHQDB.GetDataFolder("files"), szName), ZipArchiveMode.Create)
                zip.CreateEntryFromFile(szBak, "mPosBkup.bak")
            End Using
            File.Delete(szBak)
        Catch ex As Exception
            Return "error|" & ex.Message
        End Try
        Dim uri As Uri = HttpContext.Current.Request.Url
        Return "complete|" & uri.GetLeftPart(UriPartial.Authority) & "/files/" & szName
    End Function

    ''' <summary>Restores an uploaded .rbak (a zip holding the .bak) as the given database.</summary>
    Private Sub RestoreUpload(ByVal dbMaster As clsHQDB, ByVal szFileName As String, ByVal szDBName As String)
        Dim szFile As String = Path.Combine(clsHQDB.GetDataFolder("upload"), Path.GetFileName(szFileName))
        Dim szBak As String = Path.Combine(clsHQDB.GetDataFolder("work"), szDBName & ".bak")
        Using zip As ZipArchive = ZipFile.OpenRead(szFile)
            zip.Entries.First(Function(en) en.Name.EndsWith(".bak", StringComparison.OrdinalIgnoreCase)).ExtractToFile(szBak, True)
        End Using
        dbMaster.Exec(" RESTORE DATABASE [" & szDBName & "] FROM DISK=N'" & szBak & "' WITH REPLACE ")
        File.Delete(szBak)
    End Sub

End Class

''' <summary>The proxy's kinds of SQL run (written as their names on the wire).</summary>
<XmlType([Namespace]:="http://tempuri.org/")>
Public Enum enumSQLType
    Non
    FillDataSet
    FillDataTable
    ExecString
    ExecScalar
    TestConnection
End Enum
