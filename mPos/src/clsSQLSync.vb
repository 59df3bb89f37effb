''' <summary>
''' Synchronises a branch database with a head-office web service. The constructor reads the company
''' code and checks that the local program version matches the server's. SyncCommand then always
''' runs a delivery-order exchange first, followed by a master-data download, a full database
''' upload, or both. Backups and restores go through clsSQLBackupRestore and are tracked by polling
''' a status text file under the temp folder. Files move through asynchronous WebClient calls whose
''' completion handlers set the shared _bComplete, _bHasError and _szError fields that the waiting
''' loops read. Progress text is written through ScaleWeight into a log file guarded by a named
''' mutex.
''' </summary>
Public Class clsSQLSync


    ''' <summary>
    ''' Selects the stages SyncCommand runs; every value also runs the delivery-order transfer
    ''' first.
    ''' </summary>
    Public Enum enumSyncType
        Download = 0
        Upload = 1
        SyncAll = 2
    End Enum

    ''' <summary>
    ''' Set only after the constructor's company and version checks both pass, so it stays empty
    ''' when construction fails.
    ''' </summary>
    Dim _szCompanyCode As String = "" 'Company code
    Dim _bVisible As Boolean = True

    ''' <summary>
    ''' Public result flag that callers can read. The constructor and the transfer completion
    ''' handlers set it; UploadFile and DownloadFile clear it before each transfer.
    ''' </summary>
    Public _bHasError As Boolean = False
    Public _bRunComplete As Boolean = False
    ''' <summary>
    ''' Holds the text of the most recent failure; each failing step overwrites it, so only the last
    ''' error survives a full run.
    ''' </summary>
    Public _szError As String = ""

#Region "Sync Bar"
    ''' <summary>
    ''' Last message passed to the log, kept so that repeated identical progress messages are
    ''' written once.
    ''' </summary>
    Dim _szPData As String = "" 'Scale Data
    ''' <summary>
    ''' Shared progress percentage; each stage resets it at its start and then raises it in steps.
    ''' </summary>
    Dim _nProgress As Integer = 0
#End Region

    'Upload File
    Dim _bComplete As Boolean = False

    Sub New()
        Dim szCompany As String = ""
        ' Construction stops here if no company code is available, leaving _bHasError set and
        ' _szCompanyCode empty.
        If clsCommon.GetCompanyCode(szCompany) = False Then
            _bHasError = True
            _szError = "Invalid Company Code"
            Exit Sub
        End If

        'check autoupdate execute bin file

        If CheckUpdateAndInternetConnection(szCompany, False) = False Then
            ' A version mismatch, an unreachable server or a lack of internet all land here;
            ' CheckUpdateAndInternetConnection has already placed the reason in _szError.
            _bHasError = True
            Exit Sub
        End If

        _szCompanyCode = szCompany
        _bVisible = False

    End Sub

    ''' <summary>
    ''' Writes the message to the sync log only when it differs from the last one written, so a wait
    ''' loop repeating the same text logs it once. Exceptions while logging are shown in a message
    ''' box instead.
    ''' </summary>
    Private Sub ScaleWeight(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)

        Try
            If _szPData <> data Then
                _szPData = data
                LogException(data)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the stages in a fixed order, with the delivery-order transfer always first. The Boolean
    ''' results of the stages are discarded, so a later stage runs even after an earlier one fails,
    ''' and only _szError reflects what went wrong.
    ''' </summary>
    Public Sub SyncCommand(ByVal nType As enumSyncType)
        If nType = enumSyncType.SyncAll Then
            DoTransferDO()
            DoDownloadData()
            DoUploadData()
        ElseIf nType = enumSyncType.Download Then
            DoTransferDO()
            DoDownloadData()
        ElseIf nType = enumSyncType.Upload Then
            DoTransferDO()
            DoUploadData()
        End If
    End Sub

    ''' <summary>
    ''' Backs up the local database, uploads the backup and asks the server to restore it. Returns
    ''' True only when the server's restore reply contains no "error".
    ''' </summary>
    Private Function DoUploadData() As Boolean
        Dim bRes As Boolean = False
        Dim bUpload As Boolean = False
        Dim nTimeout As Integer = 0

#Region "Create Backup File"
        _nProgress = 0
        ScaleWeight("Backup Database.....", _nProgress, "0")

        Dim szSQLDBName As String = mdGetSQLDBName()
        Dim nBranchID As Integer = gnBchid
        Dim nCount As Integer = 0
        Dim szBackupFileName As String = ""

        ' For database "mposdb", branch 3 and company "ABC" this gives the temp folder plus
        ' "mposdbABC3.rbak"; for the company code "dummy" the company part is left out, giving
        ' "mposdb3.rbak".
        If _szCompanyCode = "dummy" Then
            szBackupFileName = clsCommon.GetTmpFolder() & szSQLDBName & nBranchID & ".rbak"
        Else
            szBackupFileName = clsCommon.GetTmpFolder() & szSQLDBName & _szCompanyCode & nBranchID & ".rbak"
        End If


        Dim szFilePath As String = ""
        Dim szFileName As String = ""
        Dim szTempFile As String = ""
        Dim szTempFolder As String = ""
        Dim bSuccess As Boolean = False
        Dim szStr As String = ""

        szFilePath = clsCommon.GetTmpFolder()
        szFileName = System.IO.Path.GetFileName(szBackupFileName)
        ' The backup routine reports its state in this file, here "temp\bl_mposdbABC3.tmp" for the
        ' example above.
        szTempFile = "bl_" & System.IO.Path.GetFileNameWithoutExtension(szBackupFileName) & ".tmp"
        szTempFolder = "temp\"

        'Delete Older version file
        If IO.File.Exists(szFilePath & szTempFolder & szTempFile) Then
            ' A status file left from an earlier run would otherwise be read at once as complete
            ' or error.
            IO.File.Delete(szFilePath & szTempFolder & szTempFile)
        End If

        'Backup sql
        clsSQLBackupRestore.DoBackup("", szBackupFileName, szSQLDBName)
        ' Progress rises by this many points for each second the backup reports "process".
        nCount = 5

        ' Polls the status file once a second until it reads "complete" or starts with "error";
        ' there is no other way out of the loop.
        Do
            Dim tmpstr As String = ""
            tmpstr = IO.File.ReadAllText(szFilePath & szTempFolder & szTempFile)

            If tmpstr = "process" Then
                ' Starting from 0, five "process" readings take progress to 25.
                _nProgress = _nProgress + nCount
                ScaleWeight("Backup Database.....", _nProgress, "0")

                System.Threading.Thread.Sleep(1 * 1000)

            ElseIf tmpstr = "complete" Then
                System.IO.File.Delete(szFilePath & szTempFolder & szTempFile)
                Exit Do

            ElseIf tmpstr.StartsWith("error") Then
                System.IO.File.Delete(szFilePath & szTempFolder & szTempFile)
                _szError = tmpstr
                ' Exit Function returns False here, because the function name is never assigned
                ' and bRes is bypassed.
                Exit Function
            Else
                System.Threading.Thread.Sleep(1 * 1000)
            End If
        Loop

#End Region

#Region "upload file"
        ' The backup stage finished normally, so progress moves on by 10 points before the upload
        ' starts.
        _nProgress = _nProgress + 10
        ScaleWeight("Upload Database To HQ.....", _nProgress, "0")

        ' UploadFile only starts the transfer; a False result means it could not even begin.
        If Not UploadFile(szBackupFileName) Then
            GoTo cleanup
        Else

            ' Waits for UploadFileCompleted. Progress creeps up by one point per second but stops
            ' at 81, because the increment applies only while the value is 80 or less.
            Do Until _bComplete = True
                If _nProgress <= 80 Then
                    _nProgress = _nProgress + 1
                End If

                ScaleWeight("Upload Database To HQ.....", _nProgress, "0")
                System.Threading.Thread.Sleep(1 * 1000)
            Loop

            ' UploadFileCompleted sets _bHasError when the transfer failed; bRes then stays False
            ' and no restore is requested.
            If _bHasError Then

            Else

#End Region

#Region "Restore DB"
                'Restore To HQ
                _nProgress = _nProgress + 10
                ScaleWeight("Updating Data To HQ.....", _nProgress, "0")

                Dim resultStr As String = ""

                Dim objWS As New WebSvcHQ.Service1
                ' Timeout is in milliseconds, so the restore request may take up to two minutes.
                objWS.Timeout = 120000
                objWS.Url = mdGetHQWebSvcURL("")

                ' The server is given only the bare file name, so it must match the name under
                ' which the file was uploaded.
                resultStr = objWS.RestoreDBToHQ("0", _szCompanyCode, nBranchID, System.IO.Path.GetFileName(szBackupFileName))

                ' Any reply containing "error" in any letter case counts as failure, and the reply
                ' becomes the error text.
                If resultStr.ToLower.Contains("error") Then
                    _szError = resultStr
                Else

                    'if success upload mark sync date
                    objWS.LastSyncDate("0", _szCompanyCode, nBranchID, "1")

                    ' The server's reply is logged as the final progress message.
                    ScaleWeight(resultStr, 100, "0")

                    bRes = True
                End If

#End Region

            End If

        End If

cleanup:
        Return bRes

    End Function

    ''' <summary>
    ''' Master-data download is carried out entirely by CheckMasterTable; its outcome is visible
    ''' only through _szError and the log.
    ''' </summary>
    Private Sub DoDownloadData()
        Dim bRes As Boolean = False
        Dim bDownload As Boolean = False
        Dim szStr As String = ""

        If Not CheckMasterTable() Then
            GoTo cleanup
        End If

cleanup:
        Return
    End Sub

    ''' <summary>
    ''' Exchanges delivery orders with the server in three SyncTransDO calls. The first sends
    ''' locally accepted orders and receives the server's orders. The second asks which
    ''' branch-issued orders the server already holds. The third sends the branch-issued orders
    ''' still outstanding. Returns True only if all three report "Complete".
    ''' </summary>
    Private Function DoTransferDO() As Boolean
        'Transfer D/O After LIstdolistpayment list 
        Dim bRes As Boolean = False
        Dim nTimeout As Integer = 0

#Region "start sync"

        Dim nSuccess As Integer = 0

#End Region

#Region "Sync DO"
        _nProgress = 10
        ScaleWeight("D/O Start Sync .....", _nProgress, "0")

        Dim objWS As New WebSvcHQ.Service1
        Dim szSQL As String = ""

        objWS.Timeout = 120000
        objWS.Url = mdGetHQWebSvcURL("")
        szSQL = ""

        'upload 

        Dim dtTrans As New DataTable
        Dim dsTransTDO As New DataSet
        Dim listDOTrans As New List(Of String)
        Dim resultStr As String = ""

        ' Gathers the reference numbers of the delivery orders the branch has accepted; these are
        ' sent to the server in the first call.
        szSQL = "SELECT * FROM TDOTrnHdr where dotrnhdrIsAccept=1"
        mdSqlComm.mdSQLFillData(szSQL, dtTrans, Nothing)

        If dtTrans.Rows.Count > 0 Then
            For i As Integer = 0 To dtTrans.Rows.Count - 1
                listDOTrans.Add(dtTrans(i).Item("dotrnhdrRefDocNo").ToString)
            Next
        End If

        ' An empty list is still sent as a zero-length array.
        Dim aDOTrans As String() = listDOTrans.ToArray()

        'Return changes after Last Sync
        'Then clear trans and upload data

        resultStr = objWS.SyncTransDO("0", _szCompanyCode, gnBchid, True, aDOTrans, dsTransTDO)

        ' With True as the fourth argument, the call is expected to fill dsTransTDO with the
        ' server's delivery orders, which the next block converts to insert statements.
        If resultStr = "Complete" Then

            'Do Work
            Dim resultDataSetStr As String = ""

            ' Turns the returned tables into SQL insert text; a conversion failure aborts the
            ' whole transfer before any local rows are deleted.
            If clsCommon.ConvertDataSetToQueryString(dsTransTDO, resultDataSetStr) Then

                'delete all to new
                'and insert data
                'and save to server completed

                szSQL = " DELETE FROM TDOTrnHdr where dotrnhdrType IN(" & enumDOType.HQTransfer & "," & enumDOType.HQRMA & "," & enumDOType.StockCount & ")" & " AND bchid=" & gnBchid & vbCrLf
                szSQL = szSQL & " DELETE FROM TDOTrnDtl where dotrndtlType IN(" & enumDOType.HQTransfer & "," & enumDOType.HQRMA & "," & enumDOType.StockCount & ")" & "  AND bchid=" & gnBchid & vbCrLf

                szSQL = szSQL & resultDataSetStr
                mdSqlComm.mdSQLTransEndRet(szSQL)

            Else
                LogException("ConvertDataSetToQueryString Error")
                GoTo cleanup
            End If

        Else
            LogException("Check Branch Accepted DO Error")
            GoTo cleanup
        End If

#End Region

#Region "Check HQ received"
        ' Second phase: find out which branch-issued orders the server has received and send the
        ' rest.
        _nProgress = 50
        ScaleWeight("D/O Start Sync .....", _nProgress, "0")

        Dim aDOReceived() As String = Nothing

        Try
            ' With False and an empty array, the server is expected to return in aDOReceived the
            ' reference numbers it already holds.
            resultStr = objWS.SyncTransDO("0", _szCompanyCode, gnBchid, False, aDOReceived, Nothing)
        Catch ex As Exception
            LogException("Check Branch Accepted DO Error", ex)
            GoTo cleanup
        End Try


        If resultStr = "Complete" Then

            Dim listDORefDocNo As String = ""
            szSQL = ""
            If aDOReceived.Length > 0 Then
                For x As Integer = 0 To aDOReceived.Length - 1
                    If listDORefDocNo <> "" Then
                        listDORefDocNo &= ","
                    End If
                    ' Single quotes are doubled for SQL; for received numbers A1 and B'2 the list
                    ' becomes 'A1','B''2'.
                    listDORefDocNo &= "'" & Replace(aDOReceived(x), "'", "''") & "'"
                Next

                ' Branch-transfer and stock-count orders the server already has are deleted
                ' locally so they are not sent again.
                szSQL &= " DELETE TDOTrnHdr WHERE dotrnhdrRefDocNo IN (" & listDORefDocNo & ") " & " and dotrnhdrType IN (" & enumDOType.BranchTransfer & "," & enumDOType.StockCount & ")" & vbCrLf
                szSQL &= " DELETE TDOTrnDtl WHERE dotrnhdrRefDocNo IN (" & listDORefDocNo & ") " & " and dotrndtlType IN (" & enumDOType.BranchTransfer & "," & enumDOType.StockCount & ")" & vbCrLf
            End If

            ' The header query must come before the detail query, because the results are read
            ' back as Tables(0) and Tables(1).
            szSQL &= " SELECT * FROM TDOTrnHdr WHERE  dotrnhdrType IN (" & enumDOType.BranchTransfer & "," & enumDOType.StockCount & ")" & " and dotrnhdrBchid=" & gnBchid & vbCrLf
            szSQL &= " SELECT * FROM TDOTrnDtl WHERE dotrnhdrRefDocNo IN (SELECT dotrnhdrRefDocNo FROM TDOTrnHdr WHERE  dotrnhdrType IN (" & enumDOType.BranchTransfer & "," & enumDOType.StockCount & ") and dotrnhdrBchid=" & gnBchid & ")" & vbCrLf

            ' The dataset from the first phase is disposed and replaced so that only the two new
            ' result sets are sent.
            If Not dsTransTDO Is Nothing Then
                dsTransTDO.Dispose()
                dsTransTDO = Nothing
            End If
            dsTransTDO = New DataSet

            mdSqlComm.mdSQLFillData(szSQL, dsTransTDO, Nothing)

            ' The tables are named after their source tables before being sent to the server.
            dsTransTDO.Tables(0).TableName = "TDOTrnHdr"
            dsTransTDO.Tables(1).TableName = "TDOTrnDtl"

            ' The third call sends the remaining branch-issued orders.
            resultStr = objWS.SyncTransDO("0", _szCompanyCode, gnBchid, False, listDOTrans.ToArray(), dsTransTDO)

            If resultStr <> "Complete" Then
                LogException("REturn Branch issue DO Error")
                GoTo cleanup
            End If

        Else
            LogException("Check HQ Accepted Error")
            GoTo cleanup
        End If

#End Region

#Region "Sync Complete"
        ' Reached only when all three SyncTransDO calls returned "Complete".
        _nProgress = 100
        ScaleWeight("D/O Sync Completed .....", _nProgress, "0")

        bRes = True

#End Region

cleanup:
        Return bRes

    End Function

    ''' <summary>
    ''' Sends the local TSyncCtrl rows to the server and, unless the data is reported up to date,
    ''' downloads a database backup. The backup is restored into a temporary database, the listed
    ''' tables are copied into the live database in one transaction, and the temporary database is
    ''' then dropped. Returns True when the data is up to date or the copy succeeds.
    ''' </summary>
    Private Function CheckMasterTable() As Boolean
        Dim bRes As Boolean = False
        Dim bSuccess As Boolean = False
        Dim nTimeout As Integer = 0

#Region "start sync"

        Dim nSuccess As Integer = 0

#End Region

#Region "check sync master table"
        _nProgress = 0
        ScaleWeight("Generate Branch Data Version.....", _nProgress, "0")

        Dim szSQL As String = ""
        Dim tblSyncCtrl As New DataTable
        Dim nBranch As Integer = gnBchid
        Dim bRet As Boolean


        'Get LocalTSyncCtrl
        szSQL = "Select * from TSyncCtrl where syncType=1 AND bchid=" & nBranch

        ' The local sync-control rows for this branch are what the server compares against. If the
        ' connection check fails, an empty table is sent instead.
        tblSyncCtrl = New DataTable
        Using conn As New clsSQLConn(mdGetSQLConnectString())
            If conn.IsConnOK(False) Then
                Try
                    bRet = conn.FillData(szSQL, tblSyncCtrl, Nothing)
                    tblSyncCtrl.TableName = "TSyncCtrl"
                Catch ex As Exception
                    LogException("Get Branch TSyncCtrl : ", ex)
                    _szError = ex.Message
                    GoTo cleanup
                End Try
            Else
                bRet = False
            End If
        End Using

        'get Online TSyncCtrl
        _nProgress = 20
        ScaleWeight("Compare Version With HQ .....", _nProgress, "0")

        Dim objWS As New WebSvcHQ.Service1
        Dim resultDataSetStr As String = ""
        Dim resultStr As String = ""


        objWS.Timeout = 120000
        objWS.Url = mdGetHQWebSvcURL("")
        resultDataSetStr = ""
        resultStr = ""


        ' Expected replies are "complete|<address>", "error|<message>", "uptodate" or an empty
        ' string.
        resultDataSetStr = objWS.DownloadMasterToBranch("1", _szCompanyCode, nBranch, tblSyncCtrl, "")

        If resultDataSetStr = "" Then
            _szError = "Download Master Data Failed"
            LogException("Check Master Table-Download DB : " & _szError)
            GoTo cleanup
        Else

            ' The first two tests ignore letter case. For a reply "Complete|file", Split gives
            ' Arr(1) = "file", the address the backup is downloaded from.
            If resultDataSetStr.ToLower.Substring(0, 8) = "complete" Then
                Dim Arr() As String = resultDataSetStr.Split("|")
                resultStr = Arr(1)

            ElseIf resultDataSetStr.ToLower.Substring(0, 5) = "error" Then
                Dim Arr() As String = resultDataSetStr.Split("|")
                _szError = Arr(1)
                LogException("Check Master Table-Download DB : " & _szError)
                GoTo cleanup

            ElseIf resultDataSetStr = "uptodate" Then
                ScaleWeight("Data Up To Date .....", 100, "0")
                ' Returns straight away without recording a sync date on the server.
                Return True
            End If

#End Region

#Region "download database"

            _nProgress = 40
            ScaleWeight("Download Latest Data .....", _nProgress, "0")

            Dim szDownloadFileName As String = ""
            ' The local copy keeps the file name from the server's address and is placed in the
            ' temp folder.
            szDownloadFileName = clsCommon.GetTmpFolder() & System.IO.Path.GetFileName(resultStr)

            If IO.File.Exists(szDownloadFileName) Then
                ' A leftover copy is removed so that the existence check after the download only
                ' finds a freshly written file.
                IO.File.Delete(szDownloadFileName)
            End If

            If Not DownloadFile(resultStr, szDownloadFileName) Then
                LogException("DownloadFile failed : " & resultStr)
                GoTo cleanup
            Else
                ' Waits for DownloadFileCompleted. Progress stops at 61 here; the visible
                ' percentage comes from DownloadProgressChanged instead.
                Do Until _bComplete = True
                    If _nProgress <= 60 Then
                        _nProgress = _nProgress + 1
                    End If

                    System.Threading.Thread.Sleep(1 * 1000)
                Loop

                ' Both failure branches leave bRes False and skip the restore.
                If _bHasError Then
                    LogException("Download file HasError ")
                ElseIf Not IO.File.Exists(szDownloadFileName) Then
                    LogException("Cannot find the Download file ")
                Else
#End Region

#Region "Construct update command"

                    Dim szBranchSQLName As String = ""
                    Dim szSQLDBName As String = mdGetSQLDBName()

                    ' For database "mposdb" and branch 3, the temporary database is
                    ' "mposdb3_temp".
                    szBranchSQLName = szSQLDBName & nBranch & "_temp"

#End Region

#Region "restore database"

                    _nProgress = 60
                    ScaleWeight("Restoring Data .....", _nProgress, "0")

                    ' The restore routine reports its state in this file, for example
                    ' "rl_<download name>.tmp" under the temp\ folder.
                    Dim szResultFile As String = "rl_" & System.IO.Path.GetFileNameWithoutExtension(szDownloadFileName) & ".tmp"

                    Try
                        If IO.File.Exists(clsCommon.GetTmpFolder() & "temp\" & szResultFile) Then
                            ' Any error while removing an old status file is ignored, so the
                            ' restore is still attempted.
                            IO.File.Delete(clsCommon.GetTmpFolder() & "temp\" & szResultFile)
                        End If
                    Catch ex As Exception

                    End Try

                    clsSQLBackupRestore.StartupRestore(szDownloadFileName, szBranchSQLName)

                    ' Any text other than "complete" or one starting with "error", including
                    ' "process", simply repeats the read.
                    Do
                        Dim ts As String = IO.File.ReadAllText(clsCommon.GetTmpFolder() & "temp\" & szResultFile)
                        If (ts = "process") Then
                            'continue do

                        ElseIf (ts = "complete") Then
                            IO.File.Delete(clsCommon.GetTmpFolder() & "temp\" & szResultFile)
                            IO.File.Delete(szDownloadFileName)

                            Exit Do
                        ElseIf (ts.StartsWith("error")) Then
                            _szError = ts
                            IO.File.Delete(clsCommon.GetTmpFolder() & "temp\" & szResultFile)
                            IO.File.Delete(szDownloadFileName)
                            LogException("Restore failed : " & _szError)
                            GoTo cleanup
                        End If
                    Loop


#End Region

#Region "update local data"

                    _nProgress = 80
                    ScaleWeight("Updating Branch Data .....", _nProgress, "0")

                    szSQL = ""
                    ' Each TSyncCtrl row in the restored database names one table to refresh,
                    ' which drives the loop below.
                    szSQL = szSQL & "SELECT * FROM " & szBranchSQLName & "..TSyncCtrl" & vbCrLf


                    bRet = False
                    tblSyncCtrl = Nothing
                    tblSyncCtrl = New DataTable
                    Using conn As New clsSQLConn(mdGetMasterSQLConnectString())
                        If conn.IsConnOK(False) Then
                            Try
                                bRet = conn.FillData(szSQL, tblSyncCtrl, Nothing)
                            Catch ex As Exception
                                LogException("Copy temp table to actual table : ", ex)
                                _szError = ex.Message
                                GoTo cleanup
                            End Try
                        Else
                            bRet = False
                        End If
                    End Using

                    szSQL = ""
                    _nProgress = 85
                    ScaleWeight("Updating Branch Data .....", _nProgress, "0")


                    ' If the read failed or returned no rows, nothing is copied, but the method
                    ' still records the sync date and returns True.
                    If bRet AndAlso tblSyncCtrl.Rows.Count > 0 Then

                        szSQL = ""

                        ' The truncates, inserts and counter updates are sent as one batch inside
                        ' a single transaction, so a failure partway does not leave tables half
                        ' refreshed.
                        szSQL = szSQL & " BEGIN TRANSACTION" & vbCrLf

                        For i As Integer = 0 To tblSyncCtrl.Rows.Count - 1


                            Dim aryTemp As New List(Of String)

                            ' Only TXmlSto passes a column name, xmlstoid, to GetTableColumn.
                            If tblSyncCtrl.Rows(i)("syncTblName") = "TXmlSto" Then aryTemp.Add("xmlstoid")

                            Dim szTableColumn As String = clsDBExec.GetTableColumn(tblSyncCtrl.Rows(i)("syncTblName"), aryTemp)

                            ' Each listed table in the live database is emptied and refilled from
                            ' the temporary copy.
                            szSQL += " TRUNCATE TABLE " & szSQLDBName & ".." & tblSyncCtrl.Rows(i)("syncTblName") & vbCrLf

                            ' TXmlSto and TSqlCol are copied whole; every other table is limited
                            ' to rows for this branch.
                            If tblSyncCtrl.Rows(i)("syncTblName") = "TXmlSto" Or tblSyncCtrl.Rows(i)("syncTblName") = "TSqlCol" Then
                                szSQL += " INSERT INTO " & szSQLDBName & ".." & tblSyncCtrl.Rows(i)("syncTblName") & "(" & szTableColumn & ") SELECT " & szTableColumn & " FROM " & szBranchSQLName & ".." & tblSyncCtrl.Rows(i)("syncTblName") & vbCrLf
                            Else
                                szSQL += " INSERT INTO " & szSQLDBName & ".." & tblSyncCtrl.Rows(i)("syncTblName") & "(" & szTableColumn & ") SELECT " & szTableColumn & " FROM " & szBranchSQLName & ".." & tblSyncCtrl.Rows(i)("syncTblName") & " WHERE bchid=" & nBranch & vbCrLf

                            End If

                            ' The table's TSyncCtrl row is replaced by the temporary database's
                            ' row, so the next comparison with the server sees the new version.
                            szSQL += " DELETE " & szSQLDBName & "..TSyncCtrl WHERE syncTblName =N'" & tblSyncCtrl.Rows(i)("syncTblName") & "'" & vbCrLf
                            szSQL += " INSERT INTO " & szSQLDBName & "..TSyncCtrl SELECT * FROM " & szBranchSQLName & "..TSyncCtrl WHERE syncTblName=N'" & tblSyncCtrl.Rows(i)("syncTblName") & "'" & vbCrLf

                            'add more column here
                            If tblSyncCtrl.Rows(i)("syncTblName") = "TStoItmAcc" Then
                                ' After TStoItmAcc is refreshed, items that have no TStoItmMvg row
                                ' are given one with zero average and cost, using EXCEPT to find
                                ' them.
                                szSQL &= " INSERT INTO " & szSQLDBName & "..TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) " & vbCrLf

                                szSQL &= " SELECT stoitmid,0,0,bchid FROM " & szSQLDBName & "..TStoItmAcc " & vbCrLf
                                szSQL &= " WHERE stoitmid IN (SELECT stoitmid FROM " & szSQLDBName & "..TStoItmAcc EXCEPT SELECT stoitmid FROM " & szSQLDBName & "..TStoItmMvg) " & vbCrLf
                            End If

                        Next


                        ' Records when master data was refreshed and increases the revision
                        ' counter by one.
                        szSQL &= " Update " & szSQLDBName & "..TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
                        szSQL &= " Update " & szSQLDBName & "..TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

                        szSQL &= " COMMIT TRANSACTION" & vbCrLf

                        _nProgress = 90
                        ScaleWeight("Updating Branch Data .....", _nProgress, "0")

                        Using conn As New clsSQLConn(mdGetMasterSQLConnectString())
                            If conn.IsConnOK(False) Then
                                Try
                                    bSuccess = conn.ExecString(szSQL)

                                Catch ex As Exception
                                    LogException("SQL Insert table : ", ex)
                                    _szError = ex.Message
                                    GoTo cleanup
                                End Try
                            Else
                                bSuccess = False
                            End If
                        End Using
                        ' Saved separately because bSuccess is reused for the drop below.
                        Dim bUpdateOK As Boolean = bSuccess


                        _nProgress = 95
                        ScaleWeight("Updating Branch Data .....", _nProgress, "0")

                        ' The temporary database is dropped before the update result is checked,
                        ' so it is removed even when the update failed.
                        szSQL = "DROP DATABASE " & szBranchSQLName


                        Using conn As New clsSQLConn(mdGetMasterSQLConnectString())
                            If conn.IsConnOK(False) Then
                                Try
                                    bSuccess = conn.ExecString(szSQL)

                                Catch ex As Exception
                                    LogException("SQL DELETE table : ", ex)
                                    _szError = ex.Message
                                    GoTo cleanup
                                End Try
                            Else
                                bSuccess = False
                            End If
                        End Using

                        ' A failed update is reported only after the cleanup above has been
                        ' attempted.
                        If Not bUpdateOK Then
                            _szError = "Update Master Data Failed"
                            LogException("Check Master Table-Update Data : " & _szError)
                            GoTo cleanup
                        End If

                    End If

#End Region

#Region "Master Sync Complete"

                    'If success upload mark sync date
                    objWS.LastSyncDate("0", _szCompanyCode, nBranch, "0")
                    ' Records the sync date on the server; the last argument is "0" here and "1"
                    ' after an upload.
                    _nProgress = 100
                    ScaleWeight("Update Completed .....", _nProgress, "0")


                    bRes = True

#End Region
                End If
            End If
            End If

cleanup:
        Return bRes

    End Function

#Region "upload,download"

    ''' <summary>
    ''' Starts an asynchronous upload of the file and returns True as soon as it has begun; the
    ''' result arrives later through UploadFileCompleted. The host comes from a fixed value when the
    ''' key code matches, otherwise from the CloudServer registry value with a default.
    ''' </summary>
    Private Function UploadFile(ByVal szFileName As String) As Boolean

        Dim bRes As Boolean = False
        Dim szAddr As String
        Dim szServer As String
        Dim szRawAddr As String

        ' Both flags are cleared before the transfer starts so that the wait loop does not see the
        ' previous transfer's result.
        _bComplete = False
        _bHasError = False

        szRawAddr = "http://{0}:56980/upload.aspx"

        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            szServer = "upload.example"
        Else
            szServer = mdRegGetLocalMachineString("CloudServer", "cloud.example")
        End If

        ' The chosen host is placed into the {0} slot of the address template.
        szAddr = String.Format(szRawAddr, szServer)

        Dim cli As New Net.WebClient()

        AddHandler cli.UploadFileCompleted, AddressOf UploadFileCompleted
        AddHandler cli.UploadProgressChanged, AddressOf UploadProgressChanged

        Try
            cli.UploadFileAsync(New Uri(szAddr), szFileName)
        Catch ex As Exception
            LogException("UploadFile : ", ex)
            GoTo cleanup
        End Try

        Return True

cleanup:
        Return bRes

    End Function

    ''' <summary>
    ''' Starts an asynchronous download and returns True once it has begun. The second parameter is
    ''' the full destination file path, not a folder.
    ''' </summary>
    Private Function DownloadFile(ByVal szDownloadAddr As String, ByVal szTempFolder As String) As Boolean

        Dim bRes As Boolean = False

        _bComplete = False
        _bHasError = False

        Dim cli As New Net.WebClient()

        AddHandler cli.DownloadFileCompleted, AddressOf DownloadFileCompleted
        AddHandler cli.DownloadProgressChanged, AddressOf DownloadProgressChanged

        Try
            cli.DownloadFileAsync(New Uri(szDownloadAddr), szTempFolder)

        Catch ex As Exception
            LogException("DownloadFile : ", ex)
            GoTo cleanup
        End Try

        Return True

cleanup:
        Return bRes

    End Function

    ''' <summary>
    ''' Records any transfer error and then signals completion.
    ''' </summary>
    Private Sub UploadFileCompleted(ByVal sender As Object, ByVal e As System.Net.UploadFileCompletedEventArgs)
        If e.Error IsNot Nothing Then
            _bHasError = True
            _szError = e.Error.Message
            LogException("UPlaod DAta : ", e.Error)
        End If
        ' Set even on failure so the wait loop ends; _bHasError tells the caller which outcome
        ' occurred.
        _bComplete = True
    End Sub

    ''' <summary>
    ''' Only the message text reaches the log, so progress events with the same text add no new
    ''' entries.
    ''' </summary>
    Private Sub UploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs)
        ScaleWeight("Upload Database To HQ.....", _nProgress, e.ProgressPercentage)
    End Sub

    Private Sub DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ScaleWeight("Download Latest Data .....", _nProgress, e.ProgressPercentage)
    End Sub

    Private Sub DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        If e.Error IsNot Nothing Then
            _bHasError = True
            _szError = e.Error.Message
            LogException("DOwnload DAta : ", e.Error)
        End If

        _bComplete = True

    End Sub
#End Region

    ''' <summary>
    ''' Returns True only when the server's version number equals the running assembly's. A mismatch
    ''' may launch the updater or set an update reminder. An empty version reply leads to an
    ''' internet check, and both outcomes of that check return False with a reason in _szError.
    ''' </summary>
    Private Function CheckUpdateAndInternetConnection(ByVal CompanyCode As String, ByVal bVisible As Boolean) As Boolean

        Dim bRes As Boolean = False

        ' mdWait(True) is paired with mdWait(False) at cleanup, which every path reaches,
        ' including the outer Catch.
        mdWait(True)

#Region "Check System Version"


        Dim mWinMainFormVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

        Dim objWS As WebSvcHQ.Service1
        Dim nTimeout As Integer = 10 * 1000

        Dim currentVersion As String = ""
        Dim result As String = ""

        Try

            objWS = New WebSvcHQ.Service1
            objWS.Timeout = 10 * 1000
            objWS.Url = mdGetHQWebSvcURL("")
            currentVersion = objWS.GetSoftwareVersion1("1", CompanyCode, gnBchid, mWinMainFormVersion)
            objWS.Dispose()

            If currentVersion <> "" Then

                Dim localver As Integer = mdVal(mWinMainFormVersion.Replace(".", ""))
                Dim currentver As Integer = mdVal(currentVersion.Replace(".", ""))

                If localver = currentver Then
                    bRes = True
                    GoTo cleanup
                Else

                    ' The constructor passes False for bVisible, so calls from this class always
                    ' take the reminder branch.
                    If bVisible AndAlso IO.File.Exists("wyUpdate.exe") Then
                        If MsgBox("New Version Found! Do you want update?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            System.Diagnostics.Process.Start("wyUpdate.exe", "")

                            'force close process
                            Try
                                ' Every process named mPos is killed, which can include the
                                ' current one, leaving the updater running on its own.
                                Dim localByName() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("mPos")
                                For Each p As System.Diagnostics.Process In localByName
                                    p.Kill()
                                    p.WaitForExit()
                                Next
                            Catch ex As Exception
                                LogException("Force Close mPos : ", ex)
                            End Try

                            'close mposback.exe if exist
                            Try
                                Dim localByName() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("mPosBack")
                                For Each p As System.Diagnostics.Process In localByName
                                    p.Kill()
                                    p.WaitForExit()
                                Next
                            Catch ex As Exception
                                LogException("Force Close mPosBack : ", ex)
                            End Try

                        End If

                    Else

                        'update Force to cannot usecommand button
                        Dim szUpdate As String = " UPDATE TCommon SET comInt32=1 WHERE comid=" & enumComID.ShowUpdateReminder
                        ' Sets the ShowUpdateReminder flag to 1 in TCommon so the rest of the
                        ' program can act on the mismatch.
                        mdDBExecString(szUpdate)

                        _szError = "Version Not Match! Please Use Lastest Program."
                        LogException(_szError)
                    End If

                    GoTo cleanup
                End If
            End If
#End Region

#Region "Check internet available"

            ' This point is reached only when the server returned an empty version. A failed ping
            ' means the machine has no internet connection.
            Try
                My.Computer.Network.Ping("www.google.com")
            Catch ex As Exception
                _szError = "No Internet Connection"
                LogException(_szError, ex)
                GoTo cleanup
            End Try

            ' The ping succeeded, so the internet is reachable and the fault lies with the server;
            ' bRes stays False.
            _szError = "Cannot Connect To Server"
            LogException(_szError)

        Catch ex As Exception
            _szError = "Cannot Connect To Server"
            LogException(_szError)
        End Try

cleanup:
        mdWait(False)

        Return bRes

#End Region

    End Function

#Region "Log File"

    ''' <summary>
    ''' Builds a timestamped log entry. For an exception, it walks the InnerException chain, adding
    ''' the stack trace, source and full text of each level, then hands the entry to
    ''' LogFileException.
    ''' </summary>
    Private Sub LogException(ByVal zsMsg As String, Optional ByVal exRef As Exception = Nothing)
        Dim ex As Exception = exRef
        Dim exStr As String
        'log the ex structure 

        If ex Is Nothing Then
            exStr = ">>>--------mdLogException--Message----- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf & zsMsg & vbCrLf & vbCrLf
        Else
            exStr = "!!!>>>--------mdLogException--Exception------------------------------------ " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf & zsMsg & vbCrLf

            Do
                exStr = exStr & vbCrLf & "ex.StackTrace" & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf
                exStr = exStr & vbCrLf & "ex.Source" & vbCrLf & ex.Source & vbCrLf & vbCrLf
                exStr = exStr & vbCrLf & "ex.ToString" & vbCrLf & ex.ToString & vbCrLf & vbCrLf

                If ex.InnerException Is Nothing Then
                    Exit Do
                End If

                ' Each inner message is added before moving one level down; the loop ends at the
                ' first exception that has no inner exception.
                exStr = exStr & "--------ex.InnerException.Message" & vbCrLf & ex.InnerException.Message & vbCrLf & vbCrLf
                exStr = exStr & "--------ex.InnerException--- " & vbCrLf & "ex.Message" & vbCrLf & ex.Message & vbCrLf & vbCrLf
                ex = ex.InnerException
            Loop
        End If

        LogFileException(exStr)

    End Sub

    Private Sub LogFileException(ByVal szStr As String)

        Dim szLogFile As String

        ' Without a WorkFolder registry value nothing is logged.
        Dim szWorkFolder As String = mdRegGetLocalMachineString("WorkFolder", "")

        If szWorkFolder = "" Then Exit Sub

        szLogFile = szWorkFolder & "\" & "LogmPosSync.txt"

        subAppendAllText(szLogFile, szStr)

    End Sub

    ''' <summary>
    ''' A named mutex is shared by every process that opens "mutexLogFile", so appends from separate
    ''' processes do not interleave. When the mutex is not obtained within two seconds, the entry is
    ''' dropped.
    ''' </summary>
    Private Shared Sub subAppendAllText(ByVal szFile As String, ByVal value As String)

        Dim mutex As System.Threading.Mutex = Nothing
        Dim haveHandle As Boolean = False

        mutex = New System.Threading.Mutex(False, "mutexLogFile")


        Dim dtNow As DateTime = Now

        Try
            Try

                haveHandle = mutex.WaitOne(2000)

                If haveHandle Then


                    If System.IO.File.Exists(szFile) Then

                        Dim fInf As New IO.FileInfo(szFile)
                        ' Once the log grows past about 50 MB it is deleted, and this entry starts
                        ' a new file.
                        If fInf.Length > 50000000 Then
                            System.IO.File.Delete(szFile)
                        End If
                    End If

                    System.IO.File.AppendAllText(szFile, value)

                End If


            Catch ex As System.Threading.AbandonedMutexException
                ' An abandoned mutex is still owned by this thread, so haveHandle is set to make
                ' sure it is released; the write itself is skipped.
                haveHandle = True

            End Try
        Catch ex As Exception

        Finally

            If haveHandle Then
                mutex.ReleaseMutex()
            End If
            ' The handle is closed on every path, whether or not the mutex was acquired.
            mutex.Close()
        End Try

    End Sub


#End Region

End Class
