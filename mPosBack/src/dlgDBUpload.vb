' Synchronises the branch's local SQL database with the head-office web service, running all work
' on a background worker so the dialog stays responsive. Load checks the company code and the
' software version first; auto-sync then starts "SyncAll" at once, while in manual mode the upload
' and download buttons start "upload" or "download". Every run begins with the delivery-order
' exchange in DoTransferDO, then downloads master data through CheckMasterTable, uploads a
' database backup through DoUploadData, or does both. The steps share _nProgress, _szError and the
' _bComplete/_bHasError flags that the WebClient completion handlers set and the polling loops
' wait on. Backup and restore progress is followed by polling status text files in the temp
' folder, and all progress reaches the screen through DisplayMsg.
Imports System.IO
Imports System.Threading
Imports System.Net
Imports mPosBack.WebSvcHQ

Public Class dlgDBUpload
    ''' <summary>
    ''' Holds the latest error text. The worker methods and the transfer handlers set it, and
    ''' RunWorkerCompleted shows it when the worker itself raised no exception.
    ''' </summary>
    Public _szError As String = ""
    ''' <summary>
    ''' Holds the last main message shown. DisplayMsg compares against it to tell a repeat of the
    ''' current step from a new one.
    ''' </summary>
    Private _szPData As String = ""
    ''' <summary>
    ''' Overall progress value. Each phase sets or resets it, and it travels to DisplayMsg as
    ''' szPrevData, which drives the progress bar.
    ''' </summary>
    Private _nProgress As Integer = 0
    ''' <summary>
    ''' Set by the Upload/DownloadFileCompleted handlers and cleared by UploadFile/DownloadFile
    ''' before each transfer; the polling loops spin until it turns True.
    ''' </summary>
    Private _bComplete As Boolean = False
    Private _bHasError As Boolean = False
    Private _szCompanyCode As String = ""
    ''' <summary>
    ''' Must be set before the form loads, because Load reads it to decide whether to start
    ''' "SyncAll" by itself.
    ''' </summary>
    Public _bAutoSync As Boolean = False
    Friend WithEvents bgwkSync As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Matches DisplayMsg's signature. ScaleMsg, below, is the instance that the transfer progress
    ''' handlers call.
    ''' </summary>
    Delegate Sub CallMsgDelegate(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)
    Dim ScaleMsg As New CallMsgDelegate(AddressOf DisplayMsg)

    Sub DisplayMsg(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)
        ' Callers run on the worker thread or on WebClient event threads, so the call is
        ' re-entered on the UI thread through Invoke; the caller blocks until the labels are
        ' updated.
        If Me.InvokeRequired Then
            Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
            Me.Invoke(d, New Object() {data, szPrevData, szPercent})
        Else
            ' Same step as last time: the main label is overwritten with the message plus a
            ' percent (e.g. "Upload Database To HQ..... 42%") and nothing is added to the lblMsg
            ' log. A percent of 0 adds no suffix.
            If _szPData = data Then
                Dim szPP As String = ""
                If szPercent <> 0 Then
                    szPP = szPercent + "%"
                End If
                lblMainMsg.Text = data + " " + szPP + vbCrLf

            Else
                ' A new step is remembered, shown, and appended to lblMsg, so the log ends up with
                ' one line per distinct message.
                _szPData = data
                lblMainMsg.Text = data
                lblMsg.Text += data + vbCrLf
            End If
            ' The bar takes szPrevData, which callers fill with _nProgress, not with the transfer
            ' percent.
            pbProgress.EditValue = szPrevData
        End If
    End Sub



    Private Sub bgwkSync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkSync.DoWork
        ' The argument string picks the pipeline, and any other value does nothing. All three
        ' pipelines start with DoTransferDO, and "SyncAll" downloads before it uploads.
        If e.Argument = "download" Then
            DoTransferDO()
            DoDownloadData()

        ElseIf e.Argument = "upload" Then
            DoTransferDO()
            DoUploadData()

        ElseIf e.Argument = "SyncAll" Then
            DoTransferDO()

            DoDownloadData()
            DoUploadData()

        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends. An exception escaping DoWork takes precedence over
    ''' _szError. The buttons are re-enabled and the wait indicator cleared in every case.
    ''' </summary>
    Private Sub bgwkSync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkSync.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            LogException("Sync : ", e.Error)
            lblMsg.Text = e.Error.Message
        ElseIf _szError <> "" Then
            lblMsg.Text = _szError
        End If
        btDownload.Enabled = True
        btUpload.Enabled = True
        Cancel_Button.Enabled = True
        mdUtil.mdWait(False)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Any failure in the company-code or version/connection checks closes the dialog before a sync
    ''' can start.
    ''' </summary>
    Private Sub dlgDBUpload_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = ""
        Me.lblMsg.Text = ""
        If Not clsCommon.GetCompanyCode(_szCompanyCode) Then
            Me.Close()
            Exit Sub
        End If

        If Not CheckUpdateAndInternetConnection(_szCompanyCode) Then
            Me.Close()
            Exit Sub
        End If

        If _bAutoSync Then
            lblTitle.Text = "Auto Sync With HQ"
            btDownload.Visible = False
            btUpload.Visible = False
            Cancel_Button.Enabled = False
            ' Cancel stays disabled until RunWorkerCompleted re-enables it, so an automatic sync
            ' cannot be closed half way.
            bgwkSync.RunWorkerAsync("SyncAll") 'argument
            mdUtil.mdWait(True)

        End If


    End Sub

    ''' <summary>
    ''' All buttons are disabled before the start because RunWorkerAsync throws while the worker is
    ''' still busy; RunWorkerCompleted turns them back on.
    ''' </summary>
    Private Sub btUpload_Click(sender As Object, e As EventArgs) Handles btUpload.Click
        lblTitle.Text = "Sync Data To HQ"
        btDownload.Enabled = False
        btUpload.Enabled = False
        Cancel_Button.Enabled = False
        bgwkSync.RunWorkerAsync("upload") 'argument
        mdUtil.mdWait(True)
    End Sub

    Private Sub btDownload_Click(sender As Object, e As EventArgs) Handles btDownload.Click
        lblTitle.Text = "Sync Data From HQ"
        btDownload.Enabled = False
        btUpload.Enabled = False
        Cancel_Button.Enabled = False
        bgwkSync.RunWorkerAsync("download") 'argument
        mdUtil.mdWait(True)
    End Sub

    ''' <summary>
    ''' Backs the local database up to a .rbak file in the temp folder, polls the backup's status
    ''' file, uploads the file, waits for the upload to finish, then asks HQ to restore it and
    ''' records the sync date. The function returns True only when HQ's restore reply contains no
    ''' "error".
    ''' </summary>
    Private Function DoUploadData() As Boolean
        DoUploadData = False

        Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
        Dim nInc As Integer = 0
        _nProgress = 0
        d.Invoke("Backup Database.....", _nProgress, 0)
        Dim szSqlDBName As String = mdConst.mdGetSQLDBName()
        Dim bchid As Integer = mdConst.gnBchid
        Dim szFileName As String = ""
        ' The name is DB name + company code + branch id, with the company code left out for
        ' "dummy". For example, DB "POS", company "C01" and branch 3 give "POSC013.rbak", and the
        ' status file becomes "temp\bl_POSC013.tmp".
        If _szCompanyCode = "dummy" Then
            szFileName = clsCommon.GetTmpFolder() + szSqlDBName + CStr(bchid) + ".rbak"
        Else
            szFileName = clsCommon.GetTmpFolder() + szSqlDBName + _szCompanyCode + CStr(bchid) + ".rbak"
        End If
        Dim szStatusFile As String = clsCommon.GetTmpFolder() + "temp\bl_" + Path.GetFileNameWithoutExtension(szFileName) + ".tmp"
        ' A leftover status file is deleted so that an old "complete" or "error" cannot be read as
        ' this backup's result.
        If File.Exists(szStatusFile) Then
            File.Delete(szStatusFile)
        End If

        clsSQLBackupRestore.DoBackup("", szFileName, szSqlDBName)
        nInc = 5
        ' Each "process" read adds 5 to progress. Other content, such as an empty file, just waits
        ' a second and reads again. The loop ends only on "complete" or on text starting with
        ' "error".
        Do
            Dim szData As String = File.ReadAllText(szStatusFile)

            If szData = "process" Then
                _nProgress += nInc
                d.Invoke("Backup Database.....", _nProgress, 0)
                System.Threading.Thread.Sleep(1000)

            ElseIf szData = "complete" Then
                File.Delete(szStatusFile)
                Exit Do
            ElseIf szData.StartsWith("error") Then
                File.Delete(szStatusFile)
                _szError = szData
                Exit Function
            Else
                System.Threading.Thread.Sleep(1000)

            End If
        Loop

        ' Adds 10 once the backup completes, before the upload starts.
        _nProgress = _nProgress + 10
        d.Invoke("Upload Database To HQ.....", _nProgress, 0)

        ' UploadFile only starts the transfer. The loop waits for UploadFileCompleted, adding 1 a
        ' second while progress is at most 80, so it peaks at 81.
        If UploadFile(szFileName) Then
            Do Until _bComplete
                If _nProgress <= 80 Then
                    _nProgress += 1
                End If
                d.Invoke("Upload Database To HQ.....", _nProgress, 0)
                System.Threading.Thread.Sleep(1000)
            Loop

            ' On failure the handler has already stored the message in _szError, so nothing is
            ' done here and the function returns False.
            If _bHasError Then
            Else
                _nProgress = _nProgress + 10
                d.Invoke("Updating Data To HQ.....", _nProgress, 0)

                '>> Restore To HQ
                Dim ws As New WebSvcHQ.Service1
                ' Gives the restore call 120000 ms, i.e. two minutes.
                ws.Timeout = 120000
                ws.Url = mdConst.mdGetHQWebSvcURL("")
                ' Only the bare file name is sent, which is the name the upload carried.
                Dim data As String = ws.RestoreDBToHQ(0, _szCompanyCode, bchid, Path.GetFileName(szFileName))
                ' Any reply containing "error", in any letter case, is kept verbatim as the error.
                If data.ToLower.Contains("error") Then
                    _szError = data
                Else
                    ws.LastSyncDate(0, _szCompanyCode, bchid, 1)
                    ' On success the reply text itself is shown as the final step at 100.
                    d.Invoke(data, 100, 0)
                    DoUploadData = True
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' All download work is done in CheckMasterTable; this method only calls it.
    ''' </summary>
    Private Sub DoDownloadData()
        Dim szError As String = ""
        If Not CheckMasterTable() Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Makes three SyncTransDO calls. The first sends the ref numbers of locally accepted orders
    ''' and replaces local types 1, 3 and 7 with the returned data. The second receives ref numbers
    ''' whose local type 5/7 rows are then deleted. The third sends the remaining local type 5/7
    ''' rows for this branch. The function returns True only if all three calls answer "Complete".
    ''' </summary>
    Private Function DoTransferDO() As Boolean
        DoTransferDO = False


        Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
        Dim nInc As Integer = 0
        _nProgress = 10
        d.Invoke("D/O Start Sync .....", _nProgress, 0)
        '>> Check For AcceptedDO
        Dim ws As New WebSvcHQ.Service1
        ws.Timeout = 120000
        ws.Url = mdConst.mdGetHQWebSvcURL("")
        Dim szSQL As String = ""
        Dim dtTemp As New DataTable
        Dim ds As New DataSet
        Dim ls As New List(Of String)

        ' Gathers the ref doc numbers of accepted headers; the same list ls is sent again in the
        ' third call.
        szSQL = "SELECT * FROM TDOTrnHdr where dotrnhdrIsAccept=1"
        mdSqlComm.mdSQLFillData(szSQL, dtTemp, Nothing)

        If dtTemp.Rows.Count > 0 Then
            For m As Integer = 0 To dtTemp.Rows.Count - 1
                ls.Add(dtTemp(m)("dotrnhdrRefDocNo").ToString)
            Next

        End If

        Dim szArr() As String = ls.ToArray
        ' ds goes in empty and is read after the call, where it is turned into SQL.
        Dim szResult As String = ws.SyncTransDO("0", _szCompanyCode, gnBchid, True, szArr, ds)
        If szResult = "Complete" Then
            Dim szDoUpdateSQL As String = ""
            ' The deletes and the generated statements go to mdSQLTransEndRet as one batch, so
            ' this branch's type 1, 3 and 7 rows are replaced by what the service returned.
            If ConvertDataSetToQueryString(ds, szDoUpdateSQL) Then

                szSQL = " DELETE FROM TDOTrnHdr where dotrnhdrType IN(" + CStr(1) + "," + CStr(3) + "," + CStr(7) + ") AND bchid=" & gnBchid & vbCrLf
                szSQL += " DELETE FROM TDOTrnDtl where dotrndtlType IN(" + CStr(1) + "," + CStr(3) + "," + CStr(7) + ")  AND bchid=" & gnBchid & vbCrLf
                szSQL += szDoUpdateSQL
                mdSqlComm.mdSQLTransEndRet(szSQL)
            Else
                LogException("ConvertDataSetToQueryString Error", Nothing)
                ' Jumping to ErrTag leaves the function with its initial False.
                GoTo ErrTag
            End If
        Else
            LogException("Check Branch Accepted DO Error", Nothing)
            GoTo ErrTag
        End If

        _nProgress = 50
        d.Invoke("D/O Start Sync .....", _nProgress, 0)
        Dim szResultArr() As String = Nothing
        Try
            ' This call passes no dataset and is read for szResultArr.
            szResult = ws.SyncTransDO("0", _szCompanyCode, gnBchid, False, szResultArr, Nothing)
        Catch ex As Exception
            LogException("Check Branch Accepted DO Error", ex)
            GoTo ErrTag
        End Try

        If szResult = "Complete" Then
            Dim szUpdValue As String = ""
            szSQL = ""
            ' Builds a quoted list with apostrophes doubled, e.g. {"A1","O'B"} gives 'A1','O''B'.
            ' An empty array adds no deletes.
            If szResultArr.Length > 0 Then
                For m As Integer = 0 To szResultArr.Length - 1
                    If szUpdValue <> "" Then
                        szUpdValue += ","
                    End If
                    szUpdValue += "'" & Replace(szResultArr(m), "'", "''") & "'"

                Next

                szSQL += " DELETE TDOTrnHdr WHERE dotrnhdrRefDocNo IN (" & szUpdValue & ")  and dotrnhdrType IN (" & 5 & "," & 7 & ")" + vbCrLf
                szSQL += " DELETE TDOTrnDtl WHERE dotrnhdrRefDocNo IN (" & szUpdValue & ")  and dotrndtlType IN (" & 5 & "," & 7 & ")" + vbCrLf


            End If

            ' The two SELECTs fill ds.Tables(0) and (1) in this order, which is why they can be
            ' renamed by index just below. The detail rows are those whose ref number belongs to a
            ' matching header.
            szSQL += " SELECT * FROM TDOTrnHdr WHERE  dotrnhdrType IN (" & 5 & "," & 7 & ") and dotrnhdrBchid=" & gnBchid & vbCrLf
            szSQL += " SELECT * FROM TDOTrnDtl WHERE dotrnhdrRefDocNo IN (SELECT dotrnhdrRefDocNo FROM TDOTrnHdr WHERE  dotrnhdrType IN (" & 5 & "," & 7 & ") and dotrnhdrBchid=" & gnBchid & ")" + vbCrLf

            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
            ds = New DataSet
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
            ds.Tables(0).TableName = "TDOTrnHdr"
            ds.Tables(1).TableName = "TDOTrnDtl"

            ' Sends the accepted list from the first step together with the local type 5/7 data.
            szResult = ws.SyncTransDO("0", _szCompanyCode, gnBchid, False, ls.ToArray, ds)
            If szResult = "Complete" Then
                GoTo SuccessTag
            Else
                LogException("REturn Branch issue DO Error", Nothing)
                GoTo ErrTag
            End If


        Else
            LogException("Check HQ Accepted Error", Nothing)
            GoTo ErrTag
        End If

' Reached only when all three calls returned "Complete".
SuccessTag:
        _nProgress = 100
        d.Invoke("D/O Sync Completed .....", _nProgress, 0)
        DoTransferDO = True
        Exit Function
ErrTag:

    End Function

    ''' <summary>
    ''' Sends the local TSyncCtrl rows (syncType=1) to DownloadMasterToBranch. "uptodate" ends the
    ''' step at once. A "complete|&lt;address&gt;" reply downloads the backup, restores it into the
    ''' temporary database &lt;db&gt;&lt;bchid&gt;_temp, copies each table listed there into the
    ''' live database in one batch, drops the temporary database and records the sync date.
    ''' </summary>
    Private Function CheckMasterTable() As Boolean
        CheckMasterTable = False

        Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
        Dim nInc As Integer = 0
        _nProgress = 0
        d.Invoke("Generate Branch Data Version.....", _nProgress, 0)

        Dim bchid As Integer = mdConst.gnBchid
        Dim szSQL As String = "Select * from TSyncCtrl where syncType=1 AND bchid=" & bchid
        Dim dtSync As New DataTable
        Dim bRet As Boolean
        ' If the connection check fails, dtSync stays empty but is still sent to HQ.
        Using cSB As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If cSB.IsConnOK(False) Then
                Try
                    bRet = cSB.FillData(szSQL, dtSync, Nothing)
                    dtSync.TableName = "TSyncCtrl"
                Catch ex As Exception
                    LogException("Get Branch TSyncCtrl : ", ex)
                    _szError = ex.Message
                    GoTo ErrTag
                End Try
            Else
                bRet = False
            End If
        End Using
        '>> GET HQ Version Checking
        _nProgress = 20
        d.Invoke("Compare Version With HQ .....", _nProgress, 0)
        Dim ws As New WebSvcHQ.Service1
        ws.Timeout = 120000
        ws.Url = mdConst.mdGetHQWebSvcURL("")
        Dim data As String = ""
        Dim szNewFile As String = ""
        data = ws.DownloadMasterToBranch(1, _szCompanyCode, bchid, dtSync, "")
        ' An empty reply stores an error and falls through to Exit Function, so the result stays
        ' False.
        If data = "" Then
            _szError = "Download Master Data Failed"
            LogException("Check Master Table-Download DB : " + _szError, Nothing)

        Else
            ' Replies have the form "<status>|<value>". For "complete" the second field is the
            ' download address, and for "error" it is the message.
            If data.ToLower.Substring(0, 8) = "complete" Then
                Dim szAry() As String = data.Split("|")
                '>> Download The DB File From HQ
                szNewFile = szAry(1)
            ElseIf data.ToLower.Substring(0, 5) = "error" Then
                Dim szAry() As String = data.Split("|")

                _szError = szAry(1)
                LogException("Check Master Table-Download DB : " + _szError, Nothing)

                GoTo ErrTag
            ElseIf data = "uptodate" Then
                d.Invoke("Data Up To Date .....", 100, 0)
                CheckMasterTable = True
                Exit Function
            End If

            _nProgress = 40
            d.Invoke("Download Latest Data .....", _nProgress, 0)
            ' The local path is the temp folder plus the file-name part of the download address.
            ' An existing copy is removed first so the download writes a fresh file.
            Dim szTempFolder As String = clsCommon.GetTmpFolder() + Path.GetFileName(szNewFile)
            If File.Exists(szTempFolder) Then
                File.Delete(szTempFolder)
            End If

            If Not DownloadFile(szNewFile, szTempFolder) Then
                LogException("DownloadFile failed : " + szNewFile, Nothing)
                GoTo ErrTag
            End If

            ' Waits for DownloadFileCompleted. The counter peaks at 61, and only
            ' DownloadProgressChanged shows it during the wait.
            Do Until _bComplete
                If _nProgress <= 60 Then
                    _nProgress += 1
                End If
                Thread.Sleep(1000)
            Loop

            If _bHasError Then
                LogException("Download file HasError ", Nothing)
            ElseIf Not File.Exists(szTempFolder) Then
                LogException("Cannot find the Download file ", Nothing)
            Else

                '>> Restore To Temporary Database
                Dim szSqlDBName As String = mdConst.mdGetSQLDBName()
                ' For example, DB "POS" on branch 3 restores into "POS3_temp".
                Dim szRestoreDBName As String = szSqlDBName + CStr(bchid) + "_temp"

                _nProgress = 60
                d.Invoke("Restoring Data .....", _nProgress, 0)
                ' The restore status file uses the "rl_" prefix, just as the backup's uses "bl_".
                ' Failure to delete a stale one is ignored.
                Dim szStatusFile As String = clsCommon.GetTmpFolder() + "temp\rl_" + Path.GetFileNameWithoutExtension(szTempFolder) + ".tmp"
                Try
                    If File.Exists(szStatusFile) Then
                        File.Delete(szStatusFile)
                    End If
                Catch ex As Exception
                End Try

                clsSQLBackupRestore.StartupRestore(szTempFolder, szRestoreDBName)


                ' Unlike the backup loop, this one neither sleeps nor advances progress on
                ' "process"; it only rereads until it sees "complete" or "error".
                Do
                    Dim szData As String = File.ReadAllText(szStatusFile)

                    If szData = "process" Then

                    ElseIf szData = "complete" Then
                        File.Delete(szStatusFile)
                        File.Delete(szTempFolder)
                        Exit Do
                    ElseIf szData.StartsWith("error") Then
                        _szError = szData
                        File.Delete(szStatusFile)
                        File.Delete(szTempFolder)
                        LogException("Restore failed : " + _szError, Nothing)
                        GoTo ErrTag

                    End If
                Loop

                _nProgress = 80
                d.Invoke("Updating Branch Data .....", _nProgress, 0)

                data = ""
                ' Reads TSyncCtrl out of the restored temporary database by its three-part name,
                ' through the master connection.
                data += "SELECT * FROM " & szRestoreDBName & "..TSyncCtrl" + vbCrLf

                bRet = False
                dtSync = Nothing
                dtSync = New DataTable

                Using sv As New clsSQLConn(mdConst.mdGetMasterSQLConnectString)
                    If sv.IsConnOK(False) Then
                        Try
                            bRet = sv.FillData(data, dtSync, Nothing)


                        Catch ex As Exception
                            LogException("Copy temp table to actual table : ", ex)
                            _szError = ex.Message
                            GoTo ErrTag
                        End Try
                    Else
                        bRet = False
                    End If
                End Using


                data = ""
                _nProgress = 85
                d.Invoke("Updating Branch Data .....", _nProgress, 0)
                Dim bUpdated As Boolean = False
                ' Builds a single batch between BEGIN and COMMIT. For each listed table it
                ' truncates the live table, reinserts the column list GetTableColumn returns,
                ' copying TXmlSto and TSqlCol whole but filtering every other table to this
                ' branch's bchid, then replaces that table's TSyncCtrl row with the temporary one.
                If bRet AndAlso dtSync.Rows.Count > 0 Then
                    data = ""
                    data += " BEGIN TRANSACTION" + vbCrLf

                    For nLoop As Integer = 0 To dtSync.Rows.Count - 1
                        Dim ls As New List(Of String)

                        ' For TXmlSto, "xmlstoid" is passed to GetTableColumn as the extra list.
                        If dtSync.Rows.Item(nLoop).Item("syncTblName") = "TXmlSto" Then
                            ls.Add("xmlstoid")
                        End If
                        Dim szFields As String = clsDBExec.GetTableColumn(dtSync.Rows.Item(nLoop).Item("syncTblName"), ls)
                        data += " TRUNCATE TABLE " & szSqlDBName & ".." & dtSync.Rows.Item(nLoop).Item("syncTblName") & vbCrLf

                        If (dtSync.Rows.Item(nLoop).Item("syncTblName") = "TXmlSto") Or (dtSync.Rows.Item(nLoop).Item("syncTblName") = "TSqlCol") Then
                            data += " INSERT INTO " & szSqlDBName & ".." & dtSync.Rows.Item(nLoop).Item("syncTblName") & "(" & szFields & ") SELECT " & szFields & " FROM " & szRestoreDBName & ".." & dtSync.Rows.Item(nLoop).Item("syncTblName") & vbCrLf
                        Else
                            data += " INSERT INTO " & szSqlDBName & ".." & dtSync.Rows.Item(nLoop).Item("syncTblName") & "(" & szFields & ") SELECT " & szFields & " FROM " & szRestoreDBName & ".." & dtSync.Rows.Item(nLoop).Item("syncTblName") & " WHERE bchid=" & bchid & vbCrLf

                        End If

                        data += " DELETE " & szSqlDBName & "..TSyncCtrl WHERE syncTblName =N'" & dtSync.Rows.Item(nLoop).Item("syncTblName").ToString.Replace("'", "''") & "'" & vbCrLf
                        data += " INSERT INTO " & szSqlDBName & "..TSyncCtrl SELECT * FROM " & szRestoreDBName & "..TSyncCtrl WHERE syncTblName=N'" & dtSync.Rows.Item(nLoop).Item("syncTblName").ToString.Replace("'", "''") & "'" & vbCrLf
                        ' After TStoItmAcc is refreshed, zero-valued TStoItmMvg rows are added for
                        ' item ids present in TStoItmAcc but absent from TStoItmMvg.
                        If dtSync.Rows.Item(nLoop).Item("syncTblName") = "TStoItmAcc" Then
                            data += " INSERT INTO " & szSqlDBName & "..TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) " + vbCrLf
                            data += " SELECT stoitmid,0,0,bchid FROM " & szSqlDBName & "..TStoItmAcc " + vbCrLf
                            data += " WHERE stoitmid IN (SELECT stoitmid FROM " & szSqlDBName & "..TStoItmAcc EXCEPT SELECT stoitmid FROM " & szSqlDBName & "..TStoItmMvg) " + vbCrLf
                        End If

                    Next
                    ' Once the copies are done, the refresh time is stamped and the master
                    ' revision counter is raised by one.
                    data += " Update " & szSqlDBName & "..TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
                    data += " Update " & szSqlDBName & "..TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf


                    data += " COMMIT TRANSACTION" + vbCrLf


                    _nProgress = 90
                    d.Invoke("Updating Branch Data .....", _nProgress, 0)
                    Using sv As New clsSQLConn(mdConst.mdGetMasterSQLConnectString)
                        If sv.IsConnOK(False) Then
                            Try
                                bRet = sv.ExecString(data)


                            Catch ex As Exception
                                LogException("SQL Insert table : ", ex)
                                _szError = ex.Message
                                GoTo ErrTag
                            End Try
                        Else
                            bRet = False
                        End If
                    End Using
                    ' bUpdated records whether the batch ran, and it is checked only after the
                    ' drop below.
                    bUpdated = bRet
                End If

                _nProgress = 95
                d.Invoke("Updating Branch Data .....", _nProgress, 0)

                ' The temporary database is dropped whether or not the update worked, which is why
                ' the bUpdated check comes afterwards.
                data = "DROP DATABASE " & szRestoreDBName
                Using cSB As New clsSQLConn(mdConst.mdGetMasterSQLConnectString)
                    If cSB.IsConnOK(False) Then
                        Try
                            bRet = cSB.ExecString(data)

                        Catch ex As Exception
                            LogException("SQL DELETE table : ", ex)
                            _szError = ex.Message
                            GoTo ErrTag

                        End Try
                    Else
                        bRet = False
                    End If
                End Using

                If Not bUpdated Then
                    _szError = "Update Branch Data Failed"
                    GoTo ErrTag
                End If

                '>> Last Sync Date
                ws.LastSyncDate("0", _szCompanyCode, bchid, 0)

                _nProgress = 100
                d.Invoke("Update Completed .....", _nProgress, 0)

                CheckMasterTable = True

            End If

        End If

        ' Skips the ErrTag label. Both exits return whatever CheckMasterTable holds at that point.
        Exit Function
ErrTag:

    End Function


    ''' <summary>
    ''' Builds the upload address from the registry "CloudServer" value on port 56980; the default
    ''' host depends on whether GetKeyCode matches a fixed code. The function returns True as soon
    ''' as the asynchronous upload has started.
    ''' </summary>
    Private Function UploadFile(ByVal szFileName As String) As Boolean
        UploadFile = False

        ' The flags are reset before the start so the polling loop in DoUploadData waits for this
        ' transfer and not an earlier one.
        _bComplete = False
        _bHasError = False
        Dim szURL As String = "http://{0}:56980/upload.aspx"
        Dim szHost As String = ""
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            szHost = mdRegistry.mdRegGetLocalMachineString("CloudServer", "sync-alt.example")
        Else
            szHost = mdRegistry.mdRegGetLocalMachineString("CloudServer", "sync.example")
        End If
        Dim szUplinkAddr As String = String.Format(szURL, szHost)
        Dim Client As New WebClient
        AddHandler Client.UploadFileCompleted, AddressOf UploadFileCompleted
        AddHandler Client.UploadProgressChanged, AddressOf UploadProgressChanged
        Try
            Client.UploadFileAsync(New Uri(szUplinkAddr), szFileName)
        Catch ex As Exception
            LogException("UploadFile : ", ex)
            MsgBox(ex.Message)
            Exit Function
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same pattern as UploadFile, for the address taken from HQ's reply. Completion is reported
    ''' only through the flags.
    ''' </summary>
    Private Function DownloadFile(ByVal szDownloadAddr As String, ByVal szTempFolder As String) As Boolean
        DownloadFile = False

        _bComplete = False
        _bHasError = False

        Dim Client As New WebClient
        AddHandler Client.DownloadFileCompleted, AddressOf DownloadFileCompleted
        AddHandler Client.DownloadProgressChanged, AddressOf DownloadProgressChanged

        Try
            Client.DownloadFileAsync(New Uri(szDownloadAddr), szTempFolder)
        Catch ex As Exception
            LogException("DownloadFile : ", ex)
            MsgBox(ex.Message)
            Exit Function
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The error is stored before _bComplete is set, so a loop that leaves on _bComplete already
    ''' sees _bHasError.
    ''' </summary>
    Private Sub UploadFileCompleted(sender As Object, e As System.Net.UploadFileCompletedEventArgs)
        If e.Error IsNot Nothing Then
            _bHasError = True
            _szError = e.Error.Message
            LogException("UPlaod DAta : ", e.Error)
        End If
        _bComplete = True
    End Sub

    ''' <summary>
    ''' Uses the same text as the current step, so DisplayMsg updates the label in place with the
    ''' transfer percent while the bar keeps _nProgress.
    ''' </summary>
    Private Sub UploadProgressChanged(sender As Object, e As System.Net.UploadProgressChangedEventArgs)
        ScaleMsg.Invoke("Upload Database To HQ.....", _nProgress, e.ProgressPercentage)
    End Sub
    Private Sub DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs)
        ScaleMsg.Invoke("Download Latest Data .....", _nProgress, e.ProgressPercentage)
    End Sub
    ''' <summary>
    ''' Mirrors UploadFileCompleted: the error flag and message are set before completion is
    ''' flagged.
    ''' </summary>
    Private Sub DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error IsNot Nothing Then
            _bHasError = True
            _szError = e.Error.Message
            LogException("DOwnload DAta : ", e.Error)
        End If

        _bComplete = True

    End Sub

    Public Shared Function CheckUpdateAndInternetConnection(ByVal CompanyCode As String) As Boolean
        CheckUpdateAndInternetConnection = False
        mdUtil.mdWait(True)
        Dim v As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Dim ver As String = ""
        Try
            Dim ws As New WebSvcHQ.Service1
            ws.Timeout = 10000
            ws.Url = mdConst.mdGetHQWebSvcURL("")
            ver = ws.GetSoftwareVersion1(1, CompanyCode, gnBchid, v)
            ws.Dispose()
            If ver <> "" Then
                Dim ServerVer As Integer = mdUtil.mdVal(v.Replace(".", ""))
                Dim PosVer As Integer = mdUtil.mdVal(ver.Replace(".", ""))


                If ServerVer = PosVer Then
                    CheckUpdateAndInternetConnection = True
                    GoTo ExitTag
                End If
                ' The updater is looked up relative to the current working directory.
                If IO.File.Exists("wyUpdate.exe") Then
                    ' Update
                    If MsgBox("New Version Found! Do you want update?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                        GoTo ExitTag
                    End If
                    System.Diagnostics.Process.Start("wyUpdate.exe", "")

                    Try

                        For Each nt As Process In Process.GetProcessesByName("mPos")
                            nt.Kill()
                            nt.WaitForExit()
                        Next
                    Catch ex As Exception
                        LogException("Force Close mPos : ", ex)
                    End Try

                    Try

                        For Each nt As Process In Process.GetProcessesByName("mPosBack")

                            nt.Kill()
                            nt.WaitForExit()
                        Next
                    Catch ex As Exception
                        LogException("Force Close mPosBack : ", ex)
                    End Try
                    Try

                        For Each nt As Process In clsCommon.GetProcessesByName("lanlaTor")

                            nt.Kill()
                            nt.WaitForExit()
                        Next
                    Catch ex As Exception
                        LogException("Force Close lanlaTor : ", ex)
                    End Try

                    GoTo ExitTag
                Else
                    MsgBox("Version Not Match! Please Use Lastest Program.", MsgBoxStyle.Exclamation)
                End If
            Else
                ' A failed ping means no internet. A successful one means only the HQ service is
                ' unreachable.
                Try
                    My.Computer.Network.Ping("www.google.com")
                Catch ex As Exception
                    MsgBox("No Internet Connection", MsgBoxStyle.Exclamation)
                    GoTo ExitTag
                End Try

                MsgBox("Cannot Connect To Server", MsgBoxStyle.Exclamation)

            End If

        Catch ex As Exception
            MsgBox("Cannot Connect To Server", MsgBoxStyle.Exclamation)
        End Try

ExitTag:
        mdUtil.mdWait(False)

    End Function

End Class
