' Moves data between this branch database and an HQ web service from a dialog that can also run
' unattended. The upload and download buttons, or a hidden load, start a BackgroundWorker. Its
' DoWork first claims a timestamp lock in TCommon and then calls the sync routines picked by its
' argument, the branch id and the member-only flag. Downloads arrive as compressed DataSets, are
' staged into "_sync" tables and merged by one generated transaction script; uploads send
' rowversion ranges in chunks of 1000 as compressed DataSets. Progress reaches the UI through
' DisplayMsg, errors gather in _szError, a timer refreshes the lock while work runs, and
' RunWorkerCompleted releases the lock and shows or exits.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading

Public Class dlgDBDataSync
    ''' <summary>
    ''' Signature matches DisplayMsg so the worker thread can re-enter DisplayMsg through Invoke on
    ''' the UI thread.
    ''' </summary>
    Public Delegate Sub CallMsgDelegate(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)''To set message edit 

    ''' <summary>
    ''' When True the dialog runs unattended: Load starts a "SyncAll" run at once, every displayed
    ''' message is also written to the log file, and completion calls Application.Exit whatever the
    ''' outcome.
    ''' </summary>
    Public _bIsHide As Boolean = False
    ''' <summary>
    ''' In DoWork this flag reduces download and SyncAll to DoSyncDownload alone, which then calls
    ''' SyncMemberOnly and limits TSyncCtrl to TCst and TCstmg.
    ''' </summary>
    Public _bIsSyncMemberOnly As Boolean = False 'Sync Member only and will not disable other option
    ''' <summary>
    ''' Error text shown when the run ends; the routines overwrite it, and RunWorkerCompleted uses
    ''' the worker's own exception message only while this is still empty.
    ''' </summary>
    Dim _szError As String = ""
    ''' <summary>
    ''' Last message shown, kept so DisplayMsg can drop an identical message that arrives straight
    ''' after it.
    ''' </summary>
    Dim _szPData As String = ""
    ''' <summary>
    ''' Set to 10, 50 and 100 by DoTransferDO and DoBranchesPurchaseInOut and handed to DisplayMsg
    ''' as its second argument.
    ''' </summary>
    Dim _nProgress As Integer = 0
    Dim _bComplete As Boolean = False
    Dim _bHasError As Boolean = False
    ''' <summary>
    ''' Filled by clsCommon.GetCompanyCode in Load and passed to every HQ web-service call.
    ''' </summary>
    Dim _szCompanyCode As String = ""
    ''' <summary>
    ''' Serves both as the tmSync interval (5 x 1000 = 5000 ms) and as the age after which another
    ''' terminal's lock timestamp counts as stale.
    ''' </summary>
    Private _nSyncSeconds As Integer = 5
    Friend WithEvents bgwkSync As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Worker code calls this, and the call is marshalled to the UI thread with the synchronous
    ''' Control.Invoke, so the worker waits until the labels are updated.
    ''' </summary>
    Public Sub DisplayMsg(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)
        If Me.InvokeRequired = True Then
            Dim args(2) As String
            args(0) = data : args(1) = szPrevData : args(2) = szPercent
            Dim myDelegate As New CallMsgDelegate(AddressOf DisplayMsg)
            Me.Invoke(myDelegate, args)
        Else
            ' Skipping a repeat of the previous message keeps lblMsg from filling with duplicate
            ' progress lines.
            If _szPData = data Then Exit Sub
            ' In hidden mode nobody sees the labels, so each message also goes to the sync log
            ' file.
            If _bIsHide Then
                LogException(data & vbCrLf)
            End If
            _szPData = data
            lblMainMsg.Text = data
            ' New text is prepended, so lblMsg reads newest first while lblMainMsg holds only the
            ' latest line.
            lblMsg.Text = data + vbCrLf + lblMsg.Text
        End If
    End Sub

    ''' <summary>
    ''' Claims the shared lock row, then runs the routines in the order shown for each argument,
    ''' with no result value; failures travel through _szError or the worker exception to
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub bgwkSync_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkSync.DoWork
        Dim dtTCommon As New DataTable
        Using SQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            ' Reads the lock row together with the server's GETDATE(), so the staleness test
            ' compares two database-clock times, not the local clock.
            SQLConn.FillData(" SELECT *, GETDATE() as 'Now' FROM TCommon WHERE comid=139", dtTCommon, Nothing)
        End Using
        If dtTCommon.Rows.Count > 0 Then
            ' The lock is free if comDateTime is NULL or older than _nSyncSeconds. With a
            ' comDateTime of 10:00:00 and a server Now of 10:00:07, 10:00:05 < 10:00:07 and the
            ' run proceeds; at 10:00:03 it stops. If the row is missing, no lock is taken and the
            ' sync still runs.
            If dtTCommon.Rows(0)("comDateTime") Is DBNull.Value OrElse CDate(dtTCommon.Rows(0)("comDateTime")).AddSeconds(_nSyncSeconds) < CDate(dtTCommon.Rows(0)("Now")) Then
                ' Timer.Start is invoked on the UI thread so tmSync ticks there and keeps stamping
                ' the lock while the worker runs.
                Me.Invoke(New MethodInvoker(AddressOf tmSync.Start))
                ' Tag True records that this run owns the lock; RunWorkerCompleted clears the lock
                ' only when Tag is True.
                tmSync.Tag = True
                Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                    ' Stamps the lock at once so another terminal that checks within the next
                    ' _nSyncSeconds sees it as busy.
                    sqlConn.ExecString("UPDATE TCommon SET comDateTime=GETDATE() WHERE comid=139")
                End Using
            Else
                ' Leaving here keeps Tag unset, so completion shows this message without clearing
                ' the other holder's lock.
                _szError = "Sync data is running in background or others terminal. please try again later."
                Exit Sub
            End If
        End If
        ' e.Argument is the string passed to RunWorkerAsync by Load or the buttons: "download",
        ' "upload" or "SyncAll".
        If e.Argument = "download" Then
            If _bIsSyncMemberOnly Then
                ''Only Sync Member
                DoSyncDownload()
            Else
                ' D/O transfer runs before the download and the branch purchase exchange runs
                ' last; each routine reports its own errors and the next one still runs.
                DoTransferDO()
                DoSyncDownload()

                'for 1.0.6.85 split purchase 
                DoBranchesPurchaseInOut()
            End If
        ElseIf e.Argument = "upload" Then
            ' Branch id 0 takes the DoSyncUploadAll path (syncType 2 tables plus whole-table
            ' upload) and skips D/O transfer.
            If mdConst.gnBchid = 0 Then
                DoSyncUploadAll()
            Else
                DoTransferDO()
                DoSyncUpload()
            End If
        ElseIf e.Argument = "SyncAll" Then
            ' SyncAll with member-only set downloads member data and nothing else.
            If _bIsSyncMemberOnly Then
                ''Only Sync Member
                DoSyncDownload()
            Else
                ' For branch id 0 SyncAll only uploads; other branches run D/O, download, upload
                ' and purchase in that order.
                If mdConst.gnBchid = 0 Then
                    DoSyncUploadAll()
                Else
                    DoTransferDO()
                    DoSyncDownload()
                    DoSyncUpload()

                    'for 1.0.6.85 split purchase 
                    DoBranchesPurchaseInOut()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends, whether it returned normally or threw.
    ''' </summary>
    Private Sub bgwkSync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkSync.RunWorkerCompleted
        ' A routine's own message takes precedence over the worker exception, so the user sees the
        ' first recorded cause.
        If e.Error IsNot Nothing AndAlso _szError = "" Then
            _szError = e.Error.Message
        End If
        ' Tag is True only if DoWork claimed the lock; when it is unset or False the lock row is
        ' left alone.
        If tmSync.Tag Then
            'for 1.0.5.9 Restore Sync Flag if sync complete 
            tmSync.Stop()
            ' The timer is stopped before the row is cleared so a late tick cannot stamp the lock
            ' again.
            tmSync.Tag = False
            Using SQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If SQLConn.IsConnOK(False) Then
                    ' Setting comDateTime to NULL frees the lock at once instead of making other
                    ' terminals wait for it to go stale.
                    SQLConn.ExecString("UPDATE TCommon SET comDateTime=NULL WHERE comid=139")
                Else
                    LogException("Connection error : ")
                End If
            End Using
        End If
        ' Hidden runs end the whole application here; errors in that mode are visible only in the
        ' log file.
        If _bIsHide Then
            Application.Exit()
        Else
            ' A non-empty _szError marks the run as failed, with the error replacing the message
            ' history in lblMsg.
            If _szError <> "" Then
                lblMainMsg.Text = ""
                lblMsg.Text = _szError
                lbStatus.Text = "Error"
                lbStatus.ForeColor = Color.Red
            Else
                lbStatus.Text = "Completed"
                lbStatus.ForeColor = Color.Green
            End If
            ' Re-enables the controls that the button handlers disabled for the run.
            btDownload.Enabled = True
            btUpload.Enabled = True
            Cancel_Button.Enabled = True
            lbStatus.Visible = True
            pbProgress.Visible = False
            ' Matches the mdWait(True) issued by the button handlers after they start the worker.
            mdUtil.mdWait(False)
        End If

    End Sub

    ''' <summary>
    ''' Cancel_Button stays disabled during a run, so the dialog can only be closed this way between
    ''' runs.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Setup order matters: the company code and the version or connection check must pass before
    ''' any sync can start, and either failure closes the dialog or exits in hidden mode.
    ''' </summary>
    Private Sub dlgDBUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgDBDataSync))

        lblTitle.Text = ""
        lblMsg.Text = ""

        ' Derives the lock-refresh interval from _nSyncSeconds: 5 gives 5000 ms.
        tmSync.Interval = (_nSyncSeconds * 1000)

        pbProgress.Visible = False
        lbStatus.Visible = False

        ' Without a company code no HQ call can be made, so the dialog does not stay open.
        If clsCommon.GetCompanyCode(_szCompanyCode) = False Then
            If _bIsHide Then
                Application.Exit()
            Else
                Me.Close()
            End If
            Exit Sub
        End If

        ' Returns True only when HQ reports the same software version and the call succeeds; any
        ' other outcome has already told the user or the log why.
        If CheckUpdateAndInternetConnection(_szCompanyCode, _bIsHide) = False Then
            If _bIsHide Then
                Application.Exit()
            Else
                Me.Close()
            End If
            Exit Sub
        End If

        ' Hidden mode locks the controls and starts the full sync straight away;
        ' RunWorkerCompleted then exits the application.
        If _bIsHide Then
            btDownload.Enabled = False
            btUpload.Enabled = False
            Cancel_Button.Enabled = False
            pbProgress.Visible = False
            lbStatus.Visible = False
            bgwkSync.RunWorkerAsync("SyncAll")
        ElseIf _bIsSyncMemberOnly Then
            btUpload.Visible = False
            ' Centres the remaining button: a form width of 400 and a button width of 100 give
            ' Left = 150.
            btDownload.Left = (Me.Width - btDownload.Width) / 2
        Else
            ' Branch id 0 keeps only the upload button, which DoWork routes to DoSyncUploadAll.
            If mdConst.gnBchid = 0 Then
                btDownload.Visible = False
                btUpload.Left = (Me.Width - btUpload.Width) / 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the previous error first so RunWorkerCompleted reports only this run.
    ''' </summary>
    Private Sub btUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpload.Click
        lblTitle.Text = "Sync Data To HQ"
        _szError = ""
        ' Controls stay disabled until RunWorkerCompleted, which also stops a second
        ' RunWorkerAsync while the worker is busy, since BackgroundWorker throws in that case.
        btDownload.Enabled = False
        btUpload.Enabled = False
        Cancel_Button.Enabled = False
        pbProgress.Visible = True
        lbStatus.Visible = False

        bgwkSync.RunWorkerAsync("upload")
        mdUtil.mdWait(True)
    End Sub

    ''' <summary>
    ''' Same start sequence as upload, with the "download" argument and its own title.
    ''' </summary>
    Private Sub btDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDownload.Click
        lblTitle.Text = "Sync Data From HQ"
        _szError = ""
        btDownload.Enabled = False
        btUpload.Enabled = False
        Cancel_Button.Enabled = False
        pbProgress.Visible = True
        lbStatus.Visible = False

        bgwkSync.RunWorkerAsync("download")
        mdUtil.mdWait(True)
    End Sub

    ''' <summary>
    ''' Reads the last downloaded version from TCommon comInt64, asks HQ for changes since it,
    ''' stages the reply into "_sync" tables, merges them in one transaction, and returns the result
    ''' of DoSyncDownloadImage; every earlier Exit Function returns False.
    ''' </summary>
    Public Function DoSyncDownload() As Boolean
        DoSyncDownload = False
        Dim dtStart As Date = Now
        Dim dtS1 As Date
        Dim dtE1 As Date

        DisplayMsg("Start Download Data From HQ....", "", "")

        ' A stored version of 0 makes the merge script truncate each live table rather than delete
        ' changed rows by key.
        Dim nLastVer As Long = mdSqlComm.mdSQLTransEndRet("SELECT comInt64 FROM TCommon WHERE comid=139")

        Dim oHQ As New WebSvcHQ.Service1
        Dim oRet As Object
        Dim nNewVer As Long = 0L
        ' One hour in milliseconds, to allow for large download payloads.
        oHQ.Timeout = 3600000

        oHQ.Url = mdConst.mdGetHQWebSvcURL("")
        dtS1 = Now

        Dim szErrMsg As String = ""
        Dim bHasUpdate As Boolean = False
        DisplayMsg("Checking Version....", "", "")
        Try

            If _bIsSyncMemberOnly = True Then
                ' Member-only runs use a separate HQ method; both calls take the same arguments,
                ' and nNewVer is later written to comInt64 as the new download version.
                oRet = oHQ.SyncMemberOnly("0", _szCompanyCode, mdConst.gnBchid, nLastVer, nNewVer)
            Else
                oRet = oHQ.SyncDataDownload("0", _szCompanyCode, mdConst.gnBchid, nLastVer, nNewVer)
            End If

            dtE1 = Now

            ' The reply is a byte array with compressed data, the string "uptodate", or any other
            ' string, which is treated as an HQ error message.
            If TypeOf oRet Is Byte() Then
                DisplayMsg("Downloading Data....", "", "")

                Dim DataSet As DataSet
                Try
                    ' A payload that fails to decompress ends the download with the exception text
                    ' as the error.
                    DataSet = clsCommon.DecompressData(oRet)
                Catch ex As Exception
                    clsCommon.LogException("DecompressData : ", ex)
                    _szError = ex.Message
                    Exit Function
                End Try

                DisplayMsg("Compare Local Data....", "", "")


                Dim lstHasData As New List(Of String)
                Dim bHasStockTake As Boolean = False

                ' Stages each non-empty table into a "_sync" copy and lists its name in
                ' lstHasData; the merge script below works only from those staging tables.
                If InsertDataToTmpTable(DataSet, mdConst.gnBchid, lstHasData) = False Then
                    clsCommon.LogException("error|Insert Tmp Table Fail", Nothing)
                    _szError = "Insert Tmp Table Fai"
                    Exit Function
                Else
                    ' If any of these listed tables arrived, bHasStockTake later adds updates to
                    ' TCommon rows 6 and 45 in the same transaction.
                    For i As Integer = 0 To lstHasData.Count - 1
                        If lstHasData(i) = "TKitchen" OrElse lstHasData(i) = "TMapItmCat" OrElse lstHasData(i) = "TMapItmPrice" _
                        OrElse lstHasData(i) = "TMapItmProp" OrElse lstHasData(i) = "TMapMnItmStoItm" OrElse lstHasData(i) = "TMapMnKtnDtlCat" _
                        OrElse lstHasData(i) = "TMapUsrKtn" OrElse lstHasData(i) = "TMnCat" OrElse lstHasData(i) = "TMnCmb" OrElse lstHasData(i) = "TMnItem" _
                        OrElse lstHasData(i) = "TMnKtnDtlCat" OrElse lstHasData(i) = "TMnPrice" OrElse lstHasData(i) = "TMnProp" OrElse lstHasData(i) = "TStoItmAcc" OrElse lstHasData(i) = "TStoItmCat" Then
                            bHasStockTake = True
                            Exit For
                        End If
                    Next

                    Dim szUniqueCol As String = ""
                    Dim szTable As String = ""
                    Dim szWhere As String = ""
                    Dim szSql As String = ""

                    Dim ds As New DataSet
                    Dim dtSyncCtrl As New DataTable
                    Dim dtLogDel As New DataTable
                    Dim dtLogDel_Item As New DataTable
                    Dim szCol As String = ""

                    ' Member-only runs merge only the TCst and TCstmg control rows; the rest of
                    ' the staged tables are not merged here.
                    If _bIsSyncMemberOnly = True Then
                        szSql &= " SELECT * FROM TSyncCtrl WHERE syncType=1 AND syncTblName in ('TCst', 'TCstmg') Order by syncTblName "
                    Else
                        szSql &= " SELECT * FROM TSyncCtrl WHERE syncType=1 Order by syncTblName "
                    End If

                    ' The batch always yields three result sets: control rows, this branch's
                    ' delete-log rows, and its TMnItem delete-log rows; if TLogDel_sync is absent,
                    ' two TOP 0 selects keep Tables(1) and Tables(2) valid.
                    szSql &= " IF EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='TLogDel_sync') BEGIN " & vbCrLf
                    szSql &= "   SELECT * FROM TLogDel_sync WHERE bchid=" & mdConst.gnBchid & vbCrLf
                    szSql &= "   SELECT * FROM TLogDel_sync WHERE bchid=" & mdConst.gnBchid & " AND logdelTblName='TMnItem' " & vbCrLf
                    szSql &= " END ELSE BEGIN " & vbCrLf
                    szSql &= "   SELECT TOP 0 * FROM TLogDel " & vbCrLf
                    szSql &= "   SELECT TOP 0 * FROM TLogDel " & vbCrLf
                    szSql &= " END " & vbCrLf


                    Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                        If sqlConn.IsConnOK(False) = True Then
                            Try
                                sqlConn.FillData(szSql, ds, Nothing)
                                ' Merge copies the result sets into standalone tables that are
                                ' used after the connection is disposed.
                                dtSyncCtrl.Merge(ds.Tables(0))
                                If ds.Tables(1).Rows.Count > 0 Then
                                    dtLogDel.Merge(ds.Tables(1))
                                End If
                                ' Deleted-item rows are kept only when gszEOderMchtCode is set,
                                ' which is also the condition for the item clean-up after the
                                ' merge.
                                If Not gszEOderMchtCode = "" AndAlso ds.Tables(2).Rows.Count > 0 Then
                                    dtLogDel_Item.Merge(ds.Tables(2))
                                End If
                            Catch ex As Exception
                                clsCommon.LogException("SyncDataUpload SQL : ", ex)
                                Exit Function
                            End Try
                        Else
                            clsCommon.LogException("connection error : ", Nothing)
                            Exit Function
                        End If
                    End Using


                    DisplayMsg("Updating Data....", "", "")

                    ' Everything below is one script, so the delete-log scripts, every table merge
                    ' and the counter updates commit or roll back together.
                    szSql = " BEGIN TRANSACTION " & vbCrLf
                    ' Each delete-log row carries ready-made SQL, run before the table merges so
                    ' deletions apply to the current rows.
                    For i As Integer = 0 To dtLogDel.Rows.Count - 1
                        '' execute last remote script first
                        szSql += " " & dtLogDel.Rows(i).Item("logdelScript") & vbCrLf
                    Next
                    If dtLogDel.Rows.Count > 0 Then
                        'remove logdel sync, otherwise dodownloadimage will delete logdel again
                        szSql += " DROP TABLE TLogDel_sync" & vbCrLf
                    End If

                    Dim szExcludeCol As String = ""
                    For i As Integer = 0 To dtSyncCtrl.Rows.Count - 1
                        ' TLogDel rows were already applied as scripts above, so its table is not
                        ' merged.
                        If dtSyncCtrl.Rows(i)("syncTblName") = "TLogDel" Then Continue For
                        ' TXmlSto and TMnStoImg staging rows are merged with no branch filter;
                        ' every other table uses a filter, so for branch 3 szExcludeCol is "WHERE
                        ' bchid=3".
                        If dtSyncCtrl.Rows(i).Item("syncTblName") = "TXmlSto" OrElse dtSyncCtrl.Rows(i).Item("syncTblName") = "TMnStoImg" Then
                            szExcludeCol = ""
                        Else
                            szExcludeCol = "WHERE bchid=" & mdConst.gnBchid
                        End If

                        '''' Delete Existing Data
                        Dim lst As List(Of String) = New List(Of String)
                        ' The same column list feeds both INSERT and SELECT, so the values line up
                        ' by position.
                        szCol = clsDBExec.GetTableColumn(dtSyncCtrl.Rows(i).Item("syncTblName"), lst)
                        ' Only tables staged with rows have a "_sync" table, so this guard skips
                        ' control rows with nothing downloaded.
                        szSql += " IF EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='" & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync') BEGIN " & vbCrLf
                        If dtSyncCtrl.Rows(i).Item("syncTblName") = "TSqlCol" Then
                            ' TSqlCol is counted without the branch filter because it has its own
                            ' rules below.
                            szSql += "  IF (SELECT COUNT(*) FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & ")>0 BEGIN " & vbCrLf
                        Else
                            szSql += "  IF (SELECT COUNT(*) FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & szExcludeCol & ")>0 BEGIN " & vbCrLf
                        End If

                        ' The live table is changed only when staging holds rows, so an empty
                        ' download never clears it; on a first sync (version 0) it is truncated,
                        ' later syncs replace only rows whose key appears in staging.
                        If nLastVer = 0 Then
                            szSql += "    TRUNCATE TABLE " & dtSyncCtrl.Rows(i).Item("syncTblName") & " " & vbCrLf
                        Else
                            If dtSyncCtrl.Rows(i).Item("syncTblName") = "TPmtSchdDtl" Then
                                ' TPmtSchdDtl is matched on a composite text key, so detail 12 of
                                ' header 4 is compared as '12|4'.
                                szSql += "    DELETE FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & " WHERE CAST(pmtschddtlid as nvarchar(10))+'|'+CAST(pmtschdhdrid as nvarchar(10)) IN (SELECT CAST(pmtschddtlid as nvarchar(10))+'|'+CAST(pmtschdhdrid as nvarchar(10)) FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync WHERE bchid=" & mdConst.gnBchid & ") " & vbCrLf
                            ElseIf dtSyncCtrl.Rows(i).Item("syncTblName") = "TSqlCol" Then
                                ' TSqlCol is emptied completely and refilled from staging.
                                szSql += "    DELETE FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & " " & vbCrLf
                            Else
                                szSql += "    DELETE FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & " WHERE " & dtSyncCtrl.Rows(i).Item("syncUniqueCol") & " IN (SELECT " & dtSyncCtrl.Rows(i).Item("syncUniqueCol") & " FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & szExcludeCol & ") " & vbCrLf
                            End If
                        End If

                        ' IDENTITY_INSERT lets the HQ identity values be kept, so keys stay the
                        ' same as at HQ; it is switched off after the insert because only one
                        ' table per session may have it on.
                        If dtSyncCtrl.Rows(i).Item("syncIsIdentity") = True Then
                            szSql += "    SET IDENTITY_INSERT " & dtSyncCtrl.Rows(i).Item("syncTblName") & " ON " & vbCrLf
                        End If
                        If dtSyncCtrl.Rows(i).Item("syncTblName") = "TSqlCol" Then
                            szSql += "    INSERT INTO " & dtSyncCtrl.Rows(i).Item("syncTblName") & " (" & szCol & ") " & vbCrLf
                            szSql += "    SELECT " & szCol & " FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & vbCrLf
                        Else
                            szSql += "    INSERT INTO " & dtSyncCtrl.Rows(i).Item("syncTblName") & " (" & szCol & ") " & vbCrLf
                            szSql += "    SELECT " & szCol & " FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & szExcludeCol & vbCrLf
                        End If

                        If dtSyncCtrl.Rows(i).Item("syncIsIdentity") = True Then
                            szSql += "    SET IDENTITY_INSERT " & dtSyncCtrl.Rows(i).Item("syncTblName") & " OFF " & vbCrLf
                        End If
                        'for 1.0.6.85 split purchase 
                        If mdConst.gCalCostType <> mdConst.enumCalCostType.SimpleCost AndAlso dtSyncCtrl.Rows(i).Item("syncTblName") = "TStoItmAcc" Then
                            ' When the cost type is not SimpleCost and TStoItmAcc was merged, each
                            ' stock item missing from TStoItmMvg (found with EXCEPT) gets a row
                            ' with zero average and cost price.
                            szSql &= " INSERT INTO TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) " & vbCrLf
                            szSql &= " SELECT stoitmid,0,0,bchid FROM TStoItmAcc " & vbCrLf '' since Download Is from Hq so take Acc's stoitmid is ok!!
                            szSql &= " WHERE stoitmid IN (SELECT stoitmid FROM TStoItmAcc EXCEPT SELECT stoitmid FROM TStoItmMvg) " & vbCrLf
                        End If
                        szSql += "  END " & vbCrLf
                        ' The staging table is dropped inside the same guard, so it goes away even
                        ' when it held no rows for this branch.
                        szSql += "  DROP TABLE " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & vbCrLf
                        szSql += " END " & vbCrLf
                        szSql += "" & vbCrLf
                    Next
                    ' Stamps TCommon row 6 with the current date and increments the counter in row
                    ' 45 when any of the tables listed earlier arrived.
                    If bHasStockTake = True Then
                        szSql &= " UPDATE TCommon SET comDateTime=GetDate() where comid=6" & vbCrLf
                        szSql &= " UPDATE TCommon SET comInt32=comInt32+1 where comid=45" & vbCrLf
                    End If
                    szSql &= " COMMIT TRANSACTION " & vbCrLf
                    ' SELECT 1 is reached only after COMMIT, so a positive ExecuteScalar result
                    ' shows the script ran to the end.
                    szSql &= " SELECT 1 " & vbCrLf

                    Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                        If sqlConn.IsConnOK(False) Then
                            Try
                                Dim oRetScript As Object = sqlConn.ExecuteScalar(szSql)
                                If mdUtil.mdVal(oRetScript) > 0 Then
                                    bHasUpdate = True
                                    ' Member-only runs skip the item clean-up below and go
                                    ' straight to the image step.
                                    If _bIsSyncMemberOnly = True Then GoTo DownloadImage
                                End If
                            Catch ex As Exception
                                clsCommon.LogException("DoSyncDownload SQL : ", ex)
                                Exit Function
                            End Try
                        Else
                            clsCommon.LogException("connection error : ", Nothing)
                            Exit Function
                        End If
                    End Using

                    If _bIsSyncMemberOnly = False Then
                        ' For each TMnItem delete-log row whose item no longer exists locally, the
                        ' item is looked up through clsApiSvc and deleted there if its "kt" value
                        ' is positive.
                        If gszEOderMchtCode <> "" AndAlso dtLogDel_Item.Rows.Count > 0 Then
                            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                                For i As Integer = 0 To dtLogDel_Item.Rows.Count - 1
                                    Dim nUId As Integer = dtLogDel_Item.Rows(i).Item("logdelUniqueId")
                                    Dim oCnt As Object = sqlConn.ExecuteScalar(" SELECT COUNT(*) FROM TMnItem WHERE mnitmid=" & nUId)
                                    If mdUtil.mdVal(oCnt) = 0 Then
                                        '----if not exist, try to delete in WR 
                                        Dim ds_Item As DataSet = clsApiSvc.GetItemInfo(0, nUId, 0)
                                        If ds_Item.Tables("ListOfItem").Rows.Count > 0 AndAlso ds_Item.Tables("ListOfItem").Rows(0).Item("kt") > 0 Then
                                            clsApiSvc.DeleteItem(ds_Item.Tables("ListOfItem").Rows(0).Item("kt"))
                                        End If
                                    End If
                                Next
                            End Using

                        End If
                    End If

                End If

            ElseIf oRet = "uptodate" Then
            Else
                ' Any reply other than data or "uptodate" is HQ's error text: it becomes _szError,
                ' is logged and shown, and the download returns False.
                _szError = oRet
                clsCommon.LogException("Return Msg : " & oRet, Nothing)
                DisplayMsg("ERROR : " & oRet, "", "")
                Exit Function
            End If
        Catch ex As Exception
            ' Catches failures from the web call and other unhandled steps; the image step is then
            ' skipped.
            szErrMsg = ex.Message
            _szError = szErrMsg
            clsCommon.LogException("DoSyncDownload : ", ex)
            Exit Function
        End Try

DownloadImage:
        ' Reached after a data reply or "uptodate"; the versions and bHasUpdate are passed on so
        ' the image step can store the new version.
        Return DoSyncDownloadImage(nLastVer, nNewVer, bHasUpdate)
    End Function

    ''' <summary>
    ''' Fetches TMnStoImg in chunks, passing nNextRow, nTotChunk and nChunk back to HQ on each call
    ''' until the last chunk arrives, and stores nNewVer as the download version at the end. Every
    ''' error path jumps to EndComplete and returns False.
    ''' </summary>
    Private Function DoSyncDownloadImage(ByRef nLastVer As Long, ByRef nNewVer As Long, ByRef bHasUpdate As Boolean) As Boolean
        DoSyncDownloadImage = False
        Dim oHQ As New WebSvcHQ.Service1
        oHQ.Timeout = 3600000
        oHQ.Url = mdConst.mdGetHQWebSvcURL("")
        Dim szErrMsg As String = ""
        Dim bSyncCompleted As Boolean = False
        Dim nNextRow As Long = 0
        Dim nTotChunk As Integer = 0
        Dim nChunk As Integer = 0

        Try

            Dim dtSyncCtrl As New DataTable
            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If sqlConn.IsConnOK(False) Then
                    Try
                        ' Only the TMnStoImg control row is needed to build the per-chunk merge.
                        sqlConn.FillData(" SELECT * FROM TSyncCtrl WHERE syncType=1 AND syncTblName='TMnStoImg' ", dtSyncCtrl, Nothing)
                    Catch ex As Exception
                        clsCommon.LogException("SyncDataUpload SQL : ", ex)
                        GoTo EndComplete
                    End Try
                Else
                    clsCommon.LogException("connection error : ", Nothing)
                    GoTo EndComplete
                End If
            End Using

            Dim oErrMsg As Object
            Dim dataSetImg As DataSet
            Do
                ' Each call returns one compressed chunk, "uptodate" when nothing is left, or an
                ' error string; the loop stops once nChunk equals nTotChunk.
                oErrMsg = oHQ.SyncDataDownloadImg("0", _szCompanyCode, mdConst.gnBchid, nLastVer, nNextRow, nNewVer, nTotChunk, nChunk)

                If TypeOf oErrMsg Is Byte() Then
                    DisplayMsg("Download Image From HQ.... " & nChunk & "/" & nTotChunk, "", "")

                    Try

                        dataSetImg = clsCommon.DecompressData(oErrMsg)

                    Catch ex As Exception
                        clsCommon.LogException("DecompressData : ", ex)
                        GoTo EndComplete
                    End Try
                ElseIf oErrMsg = "uptodate" Then
                    ' With no image chunk to carry the version update, the new version is stored
                    ' here, but only if the main download applied data.
                    If bHasUpdate = True Then
                        'for 1.0.5.77
                        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                            sqlConn.ExecString(" UPDATE TCommon SET comInt64=" & nNewVer & " WHERE comid=139")
                        End Using
                        oHQ.LastSyncDate("2", _szCompanyCode, mdConst.gnBchid, "0")
                    End If
                    DisplayMsg("Data Up To Date....", "", "")
                    bSyncCompleted = True
                    ' "uptodate" counts as a successful finish.
                    GoTo EndComplete
                Else
                    _szError = oErrMsg
                    clsCommon.LogException("Return Msg : " & oErrMsg, Nothing)
                    DisplayMsg("ERROR : " & oErrMsg, "", "")
                    GoTo EndComplete
                End If

                Dim lstHasData As New List(Of String)
                ' The image table is staged through InsertMenuImage, which uses parameterised
                ' commands for the binary columns.
                If InsertDataToTmpTable(dataSetImg, mdConst.gnBchid, lstHasData) = False Then
                    clsCommon.LogException("error|Insert Tmp Table Fail", Nothing)
                    _szError = "Insert Tmp Table Fai"
                    GoTo EndComplete
                End If

                Dim szSql As String = ""
                Dim szCol As String = ""
                Dim szUniqueCol As String = ""
                Dim szTable As String = ""
                Dim szWhere As String = ""

                szSql = " BEGIN TRANSACTION " & vbCrLf

                For i As Integer = 0 To dtSyncCtrl.Rows.Count - 1
                    '''' Delete Existing Data
                    Dim lst As List(Of String) = New List(Of String)
                    szCol = clsDBExec.GetTableColumn(dtSyncCtrl.Rows(i).Item("syncTblName"), lst)
                    szSql += " IF EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='" & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync') BEGIN " & vbCrLf
                    szSql += "  IF (SELECT COUNT(*) FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync)>0 BEGIN " & vbCrLf

                    ' Truncation happens only on the first chunk of a first sync; for chunks 1 to
                    ' 3 with version 0, chunk 1 truncates and chunks 2 and 3 delete by key, so
                    ' earlier chunks are not erased.
                    If nLastVer = 0 AndAlso nChunk = 1 Then
                        szSql += "    TRUNCATE TABLE " & dtSyncCtrl.Rows(i).Item("syncTblName") & " " & vbCrLf
                    Else
                        szSql += "    DELETE FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & " WHERE " & dtSyncCtrl.Rows(i).Item("syncUniqueCol") & " IN (SELECT " & dtSyncCtrl.Rows(i).Item("syncUniqueCol") & " FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync) " & vbCrLf
                    End If

                    If dtSyncCtrl.Rows(i).Item("syncIsIdentity") = True Then
                        szSql += "    SET IDENTITY_INSERT " & dtSyncCtrl.Rows(i).Item("syncTblName") & " ON " & vbCrLf
                    End If

                    szSql += "    INSERT INTO " & dtSyncCtrl.Rows(i).Item("syncTblName") & " (" & szCol & ") " & vbCrLf
                    szSql += "    SELECT " & szCol & " FROM " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & vbCrLf


                    If dtSyncCtrl.Rows(i).Item("syncIsIdentity") = True Then
                        szSql += "    SET IDENTITY_INSERT " & dtSyncCtrl.Rows(i).Item("syncTblName") & " OFF " & vbCrLf
                    End If
                    szSql += "  END " & vbCrLf
                    szSql += "  DROP TABLE " & dtSyncCtrl.Rows(i).Item("syncTblName") & "_sync " & vbCrLf
                    szSql += " END " & vbCrLf
                    szSql += "" & vbCrLf
                Next

                'for 1.0.5.77
                If nChunk = nTotChunk Then
                    ' The new version is stored only inside the last chunk's transaction, so a
                    ' failure in any earlier chunk leaves the old version and the next run
                    ' downloads from it again.
                    szSql &= " UPDATE TCommon SET comInt64=" & nNewVer & " WHERE comid=139"
                End If

                szSql &= " COMMIT TRANSACTION " & vbCrLf
                szSql &= " SELECT 1 " & vbCrLf

                Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                    If sqlConn.IsConnOK(False) Then
                        Try
                            Dim oRetScript As Object = sqlConn.ExecuteScalar(szSql)
                            ' HQ's last-sync date is updated only once the final chunk's script
                            ' has committed.
                            If mdUtil.mdVal(oRetScript) > 0 AndAlso nChunk = nTotChunk Then
                                oHQ.LastSyncDate("2", _szCompanyCode, mdConst.gnBchid, "0")
                            End If
                        Catch ex As Exception
                            clsCommon.LogException("DoSyncDownload SQL : ", ex)
                            GoTo EndComplete
                        End Try
                    Else
                        clsCommon.LogException("connection error : ", Nothing)
                        GoTo EndComplete
                    End If

                End Using

            Loop Until nChunk = nTotChunk

            ' Reached only when the loop ends on the last chunk without an error jump.
            DisplayMsg("Image Download Completed....", "", "")
            bSyncCompleted = True

        Catch ex As Exception
            szErrMsg = ex.Message
            _szError = szErrMsg
            clsCommon.LogException("DoSyncDownload : ", ex)
        End Try

' Every GoTo here from an error leaves bSyncCompleted False.
EndComplete:
        Return bSyncCompleted
    End Function

    Private Function DoSyncUpload() As Boolean
        DoSyncUpload = False
        Dim dtStart As Date = Now

        Dim bHasError As Boolean = True
        Dim bIsFillOK As Boolean
        Dim nEndVer As Long
        ' The chunk size counts rowversion values, not rows, so a range can hold any number of
        ' rows up to 1000 per table.
        Dim nMaxRow As Integer = 1000 'for 1.0.5.89
        ' Used as the current chunk number in the progress text.
        Dim nCntRows As Integer = 1 'No of Rows that pass HQ
        Dim bHasNext As Boolean = False

        DisplayMsg("Start Upload Data To HQ....", "", "")

        ' comInt64 of TCommon row 140 holds the last rowversion that reached HQ.
        Dim nLastVer As Long = mdSqlComm.mdSQLTransEndRet("SELECT comInt64 FROM TCommon WHERE comid=140")
        Dim nNewVer As Long = 0L
        Dim nTotChunk As Integer = 0

        ' A result of 0 means the version could not be read, and no upload is attempted.
        nNewVer = GetLastRowVersion()

        If nNewVer = 0 Then
            _szError = "Cannot Get Last Row Version"
            clsCommon.LogException("Cannot Get Last Row Version", Nothing)
            DisplayMsg("ERROR : Cannot Get Last Row Version....", "", "")
            Exit Function
        End If

        ' Ceiling division: last 5000 and new 7500 give 2500 \ 1000 = 2, plus 1 for the remainder
        ' 500, so 3 chunks.
        nTotChunk = (nNewVer - nLastVer) \ nMaxRow
        If (nNewVer - nLastVer) Mod nMaxRow <> 0 Then
            nTotChunk += 1
        End If

        ' When no versions changed the count is forced to 1, so the progress text never shows
        ' "/0".
        If nTotChunk = 0 Then
            nTotChunk = 1
        End If

        Do
            If bHasError = True Then
                DisplayMsg("Checking Version....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
            End If

            ' Caps each range at nMaxRow: from 5000 the ends are 6000 and 7000 with more to come,
            ' then 7500 as the last range since 8000 is not below 7500.
            If (nLastVer + nMaxRow) < nNewVer Then
                nEndVer = nLastVer + nMaxRow
                bHasNext = True
            Else
                nEndVer = nNewVer
                bHasNext = False
            End If

            Dim szSql As String = ""
            Dim szScript As String = ""
            Dim szWhere As String = ""
            Dim szCmd As String = ""

            ' Ordered by table name so result set i from the query below belongs to control row i.
            szSql &= " SELECT * FROM TSyncCtrl WHERE syncType=0 AND bchid=" & gnBchid & " ORDER BY syncTblName " & vbCrLf
            Dim dtTables As New DataTable
            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If sqlConn.IsConnOK(False) Then
                    Try
                        bIsFillOK = sqlConn.FillData(szSql, dtTables, Nothing)
                    Catch ex As Exception
                        _szError = ex.Message
                        clsCommon.LogException("GET UPLOAD TABLE - SQL : ", ex)
                        DisplayMsg("ERROR : Get Upload Table", "", "")
                        Exit Function
                    End Try
                Else
                    bIsFillOK = False
                    _szError = "connection error"
                    clsCommon.LogException("connection error : ", Nothing)
                    DisplayMsg("ERROR : Connection Error", "", "")
                    Exit Function
                End If
            End Using

            szSql = ""
            For Each dr As DataRow In dtTables.Rows
                ' One SELECT per table, with the rowversion column cast to bigint so it can be
                ' compared with the stored numbers.
                szSql += " SELECT * FROM " & dr("syncTblName") & " WHERE bchid=" & mdConst.gnBchid & " AND CAST(" & dr("syncBchRowVerCol") & " as bigint) BETWEEN " & nLastVer & " AND " & nEndVer & " " & vbCrLf
            Next


            Dim DataSet As New DataSet

            Dim bHasTable As Boolean = False
            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If sqlConn.IsConnOK(False) Then
                    Try
                        bIsFillOK = sqlConn.FillData(szSql, DataSet, Nothing)
                        ' One non-empty table is enough to upload the whole DataSet, empty tables
                        ' included.
                        For Each dt As DataTable In DataSet.Tables
                            If dt.Rows.Count > 0 Then
                                bHasTable = True
                                Exit For
                            End If
                        Next
                        If bHasTable = True Then
                            For i As Integer = 0 To dtTables.Rows.Count - 1
                                ' Result sets arrive as Table, Table1 and so on; renaming them by
                                ' position gives HQ the real table names.
                                DataSet.Tables(i).TableName = dtTables.Rows(i)("syncTblName")
                            Next
                        End If
                    Catch ex As Exception
                        _szError = ex.Message
                        clsCommon.LogException("FillData SQL : ", ex)
                        Exit Function
                    End Try
                Else
                    bIsFillOK = False
                    _szError = "connection error"
                    clsCommon.LogException("connection error : ", Nothing)
                    DisplayMsg("ERROR : Connection Error", "", "")
                    Exit Function
                End If
            End Using
            If bHasTable = True Then
                Try
                    Dim oHQ As New WebSvcHQ.Service1
                    oHQ.Timeout = 3600000
                    oHQ.Url = mdConst.mdGetHQWebSvcURL("")

                    'Compress the data
                    If bHasError = True Then
                        DisplayMsg("Compress Data....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
                    End If

                    Dim aryCompressedData As Byte()
                    aryCompressedData = clsCommon.CompressData(DataSet)

                    Dim szRet As String = ""
                    If bHasError = True Then
                        DisplayMsg("Data Uploading To HQ....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
                    End If

                    ' Only the reply "completed" counts as accepted, and only then does the stored
                    ' version move to nEndVer, so a rejected range is sent again on the next run.
                    szRet = oHQ.SyncDataUpload("0", _szCompanyCode, mdConst.gnBchid, aryCompressedData)
                    If szRet = "completed" Then
                        szSql = "UPDATE TCommon SET comInt64=" & nEndVer & " WHERE comid=140"

                        mdSqlComm.mdDBExecString(szSql)
                        oHQ.LastSyncDate("2", _szCompanyCode, mdConst.gnBchid, "1")

                        If bHasNext = True Then
                            nCntRows += 1
                            nLastVer = nEndVer
                            ' Continue Do starts the next range from the version just stored.
                            Continue Do
                        Else
                            DisplayMsg("Data Upload Completed...", "", "")
                            Dim dur As TimeSpan = Now - dtStart
                            LogException("DoSyncUpload Use Total Second : " & dur.TotalSeconds)
                            Return True
                        End If
                    Else
                        ' Any other reply is HQ's error text; the function then returns False
                        ' without storing a new version.
                        _szError = szRet
                        DisplayMsg(szRet, "", "")
                        clsCommon.LogException("DoSyncUpload Error szRet : " & szRet, Nothing)
                    End If
                Catch ex As Exception
                    _szError = ex.Message
                    DisplayMsg(ex.Message, "", "")
                    clsCommon.LogException("DoSyncUpload Error : ", ex)
                End Try
                ' Reached after any upload that did not finish the last range, so the run stops at
                ' the first failed chunk.
                Exit Function
            ElseIf bHasNext = True Then
                ' An empty range with more to follow still moves the stored version forward, so it
                ' is not read again.
                nCntRows += 1
                nLastVer = nEndVer

                szSql = "UPDATE TCommon SET comInt64=" & nLastVer & " WHERE comid=140"
                mdSqlComm.mdDBExecString(szSql)
            Else
                ' An empty final range ends the loop with nothing uploaded.
                Exit Do
            End If
        Loop

        DisplayMsg("Data Up To Date", "", "")
    End Function

    ''' <summary>
    ''' Same chunked rowversion upload as DoSyncUpload, but for syncType 2 tables through
    ''' SyncDataUploadAll, and after the last range (or when nothing changed) it also sends whole
    ''' tables through DoSyncUploadWholeTable.
    ''' </summary>
    Private Function DoSyncUploadAll() As Boolean
        DoSyncUploadAll = False
        Dim dtStart As Date = Now

        Dim bHasError As Boolean = True
        Dim bIsFillOK As Boolean
        Dim nEndVer As Long
        Dim nMaxRow As Integer = 1000 'for 1.0.5.89
        Dim nCntRows As Integer = 1 'No of Rows that pass HQ
        Dim bHasNext As Boolean = False

        DisplayMsg("Start Sync Data To HQ....", "", "")

        Dim nLastVer As Long = mdSqlComm.mdSQLTransEndRet("SELECT comInt64 FROM TCommon WHERE comid=140")
        Dim nNewVer As Long = 0L
        Dim nTotChunk As Integer = 0

        nNewVer = GetLastRowVersion()

        If nNewVer = 0 Then
            _szError = "Cannot Get Last Row Version"
            clsCommon.LogException("Cannot Get Last Row Version", Nothing)
            DisplayMsg("ERROR : Cannot Get Last Row Version....", "", "")
            Exit Function
        End If

        nTotChunk = (nNewVer - nLastVer) \ nMaxRow
        If (nNewVer - nLastVer) Mod nMaxRow <> 0 Then
            nTotChunk += 1
        End If
        If nTotChunk = 0 Then
            nTotChunk = 1
        End If
        Do

            If bHasError = True Then
                DisplayMsg("Checking Version....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
            End If

            If (nLastVer + nMaxRow) < nNewVer Then
                nEndVer = nLastVer + nMaxRow
                bHasNext = True
            Else
                nEndVer = nNewVer
                bHasNext = False
            End If
            Dim szSql As String = ""
            Dim szScript As String = ""
            Dim szWhere As String = ""
            Dim szCmd As String = ""


            ' syncType 2 selects this path's table list, separate from the syncType 0 list used by
            ' DoSyncUpload.
            szSql &= " SELECT * FROM TSyncCtrl WHERE syncType=2 AND bchid=" & gnBchid & " ORDER BY syncTblName " & vbCrLf
            Dim dtTables As New DataTable
            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If sqlConn.IsConnOK(False) = True Then
                    Try
                        bIsFillOK = sqlConn.FillData(szSql, dtTables, Nothing)
                    Catch ex As Exception
                        _szError = ex.Message
                        clsCommon.LogException("GET UPLOAD TABLE - SQL : ", ex)
                        DisplayMsg("ERROR : Get Upload Table", "", "")
                        Exit Function
                    End Try
                Else
                    bIsFillOK = False
                    _szError = "connection error"
                    clsCommon.LogException("connection error : ", Nothing)
                    DisplayMsg("ERROR : Connection Error", "", "")
                    Exit Function
                End If
            End Using

            szSql = ""
            For Each dr As DataRow In dtTables.Rows
                szSql += " SELECT * FROM " & dr("syncTblName") & " WHERE bchid=" & mdConst.gnBchid & " AND CAST(" & dr("syncBchRowVerCol") & " as bigint) BETWEEN " & nLastVer & " AND " & nEndVer & " " & vbCrLf
            Next


            Dim DataSet As New DataSet

            Dim bHasTable As Boolean = False
            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                If sqlConn.IsConnOK(False) Then
                    Try
                        bIsFillOK = sqlConn.FillData(szSql, DataSet, Nothing)
                        For Each dt As DataTable In DataSet.Tables
                            If dt.Rows.Count > 0 Then
                                bHasTable = True
                                Exit For
                            End If
                        Next
                        If bHasTable = True Then
                            For i As Integer = 0 To dtTables.Rows.Count - 1
                                DataSet.Tables(i).TableName = dtTables.Rows(i)("syncTblName")
                            Next
                        End If
                    Catch ex As Exception
                        _szError = ex.Message
                        clsCommon.LogException("FillData SQL : ", ex)
                        Exit Function
                    End Try
                Else
                    bIsFillOK = False
                    _szError = "connection error"
                    clsCommon.LogException("connection error : ", Nothing)
                    DisplayMsg("ERROR : Connection Error", "", "")
                    Exit Function
                End If
            End Using

            If bHasTable = True Then
                'Compress the data
                If bHasError = True Then
                    DisplayMsg("Compress Data....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
                End If


                Dim aryCompressedData As Byte()
                aryCompressedData = clsCommon.CompressData(DataSet)

                Dim szRet As String = ""
                If bHasError = True Then
                    DisplayMsg("Data Uploading To HQ....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
                End If

                Try
                    Dim oHQ As New WebSvcHQ.Service1
                    oHQ.Timeout = 3600000
                    oHQ.Url = mdConst.mdGetHQWebSvcURL("")

                    ' The final False marks a rowversion range; DoSyncUploadWholeTable sends True
                    ' for complete tables.
                    szRet = oHQ.SyncDataUploadAll("2", _szCompanyCode, mdConst.gnBchid, aryCompressedData, False)
                    If szRet = "completed" Then
                        szSql = "UPDATE TCommon SET comInt64=" & nEndVer & " WHERE comid=140"
                        mdSqlComm.mdDBExecString(szSql)
                        oHQ.LastSyncDate("2", _szCompanyCode, mdConst.gnBchid, "1")

                        ' The whole-table upload runs only after the last range is accepted; a
                        ' failure there ends the function without the completion message.
                        If bHasNext = True Then
                            nCntRows += 1
                            nLastVer = nEndVer
                            Continue Do
                        Else
                            'Check whole table
                            If DoSyncUploadWholeTable() = False Then Exit Function

                            DisplayMsg("Data Upload Completed...", "", "")
                            Dim dur As TimeSpan = Now - dtStart
                            LogException("DoSyncUpload Use Total Second : " & dur.TotalSeconds)
                            Return True
                        End If
                    Else
                        _szError = szRet
                        DisplayMsg(szRet, "", "")
                    End If
                Catch ex As Exception
                    _szError = ex.Message
                    DisplayMsg(ex.Message, "", "")
                    clsCommon.LogException("DoSyncUpload Error : ", ex)
                End Try
                Exit Function
            ElseIf bHasNext = True Then
                nCntRows += 1
                nLastVer = nEndVer

                ' Stores the end of an empty range so the next loop pass and any later run start
                ' after it.
                szSql = "UPDATE TCommon SET comInt64=" & nEndVer & " WHERE comid=140"
                mdSqlComm.mdDBExecString(szSql)
            Else
                Exit Do
            End If
        Loop

        ' Reached when the last range was empty; the whole tables are still sent so HQ gets them
        ' on every run.
        If bHasError = True Then
            DisplayMsg("Data Uploading To HQ....  " & nCntRows.ToString & "/" & nTotChunk.ToString, "", "")
        End If
        'Check whole table
        If DoSyncUploadWholeTable() = False Then Exit Function

        DisplayMsg("Data Up To Date", "", "")
    End Function

    ''' <summary>
    ''' Sends the complete contents of four fixed tables on each call, whatever their row versions,
    ''' and returns True when HQ replies "completed" or when all four tables are empty.
    ''' </summary>
    Private Function DoSyncUploadWholeTable() As Boolean
        Dim oHQ As New WebSvcHQ.Service1
        oHQ.Timeout = 3600000

        oHQ.Url = mdConst.mdGetHQWebSvcURL("")

        DoSyncUploadWholeTable = False
        Dim szCmd As String = ""
        Dim szSql As String = ""
        Dim szScript As String = ""
        Dim szWhere As String = ""

        szSql = ""

        ' The table order here fixes the result-set order, which the renaming below depends on.
        Dim TableArray() As String = {"TCommon", "TCompany", "TPntInfo", "TTblPos"}
        For nTable As Integer = 0 To TableArray.Length - 1
            szSql &= " SELECT * FROM " & TableArray(nTable) & " ; " & vbCrLf
        Next

        Dim DataSet As New DataSet

        Dim bHasTable As Boolean = False
        Dim bHasError As Boolean
        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If sqlConn.IsConnOK(False) Then
                Try
                    bHasError = sqlConn.FillData(szSql, DataSet, Nothing)
                    For Each dt As DataTable In DataSet.Tables
                        If dt.Rows.Count > 0 Then
                            bHasTable = True
                            Exit For
                        End If
                    Next
                    If bHasTable = True Then
                        For i As Integer = 0 To TableArray.Length - 1
                            ' Renames result sets by position to match TableArray.
                            DataSet.Tables(i).TableName = TableArray(i)
                        Next
                    End If
                Catch ex As Exception
                    _szError = ex.Message
                    clsCommon.LogException("FillData SQL : ", ex)
                    Exit Function
                End Try
            Else
                bHasError = False
                _szError = "connection error"
                clsCommon.LogException("connection error : ", Nothing)
                DisplayMsg("ERROR : Connection Error", "", "")
                Exit Function
            End If
        End Using

        If bHasTable = True Then
            Dim aryCompressedData As Byte() = clsCommon.CompressData(DataSet)
            Dim szRet As String = ""

            Try
                ' True tells SyncDataUploadAll that these are complete tables, not a rowversion
                ' range.
                szRet = oHQ.SyncDataUploadAll("2", _szCompanyCode, mdConst.gnBchid, aryCompressedData, True)
                If szRet = "completed" Then
                    DoSyncUploadWholeTable = True
                Else
                    _szError = szRet
                    DisplayMsg(szRet, "", "")
                End If
            Catch ex As Exception
                _szError = ex.Message
                DisplayMsg(ex.Message, "", "")
                clsCommon.LogException("DoSyncUpload Error : ", ex)
            End Try
        Else
            ' Nothing to send counts as success, so DoSyncUploadAll goes on to its completion
            ' message.
            Return True
        End If
    End Function

    ''' <summary>
    ''' Three D/O exchanges with HQ in order: send the RefDocNos of accepted D/Os and replace local
    ''' types 1, 3 and 7 with HQ's rows; fetch codes from HQ and delete local types 5 and 7 with
    ''' those codes; then send the remaining local type 5 and 7 rows back. Returns True only if all
    ''' three calls reply "Complete".
    ''' </summary>
    Private Function DoTransferDO() As Boolean
        Dim bReturn As Boolean = False
        Dim ds As DataSet
        Dim dt As DataTable
        Dim lst As List(Of String)

        Dim oHQ As WebSvcHQ.Service1
        Dim nProg As Integer = 0
        Try

            _nProgress = 10
            DisplayMsg("D/O Start Sync .....", _nProgress, "0")

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

        oHQ = New WebSvcHQ.Service1
        ' Two minutes in milliseconds, shorter than the hour used for data sync.
        oHQ.Timeout = 120000
        oHQ.Url = mdGetHQWebSvcURL("")

        Dim szCmd As String = ""
        'DO Issue ''Section Start '' from Branch to HQ
        dt = New DataTable
        ds = New DataSet
        lst = New List(Of String)
        ' Accepted D/O headers supply the RefDocNo list sent to HQ in the first and third calls.
        szCmd = "SELECT * FROM TDOTrnHdr where dotrnhdrIsAccept=1"
        mdSQLFillData(szCmd, dt, Nothing)


        If dt.Rows.Count > 0 Then
            For i As Integer = 0 To dt.Rows.Count - 1
                lst.Add(dt(i).Item("dotrnhdrRefDocNo").ToString)
            Next
        End If
        Dim plst() As String = lst.ToArray

        ' The True flag marks the first exchange; ds is then turned into SQL statements for the
        ' local tables.
        Dim szStRet As String = oHQ.SyncTransDO("0", _szCompanyCode, mdConst.gnBchid, True, plst, ds)
        If szStRet = "Complete" Then
            Dim TranSql As String = ""
            ' Conversion happens before any local delete, so a failure here leaves the D/O tables
            ' untouched.
            If clsCommon.ConvertDataSetToQueryString(ds, TranSql) = False Then
                clsCommon.LogException("ConvertDataSetToQueryString Error", Nothing)
                Exit Function
            End If

            ' Branch rows of types 1, 3 and 7 are deleted and the HQ statements appended, all in
            ' one batch run by mdSQLTransEndRet.
            szCmd = " DELETE FROM TDOTrnHdr where dotrnhdrType IN(1,3,7) AND bchid=" & mdConst.gnBchid & vbCrLf
            szCmd &= " DELETE FROM TDOTrnDtl where dotrndtlType IN(1,3,7)  AND bchid=" & mdConst.gnBchid & vbCrLf
            szCmd &= TranSql
            mdSQLTransEndRet(szCmd)
        Else
            clsCommon.LogException("Check Branch Accepted DO Error", Nothing)
            Exit Function
        End If
        ''-----------------------------------------------------------------------
        ''DO Accepted '' Section Start '' from HQ to Branch
        _nProgress = 50
        DisplayMsg("D/O Start Sync .....", _nProgress, "0")

        Dim rstrCode() As String = Nothing
        Try
            ' The second call passes False with an empty code array, and rstrCode is then read for
            ' the codes to delete locally.
            szStRet = oHQ.SyncTransDO("0", _szCompanyCode, mdConst.gnBchid, False, rstrCode, Nothing)
        Catch ex As Exception
            clsCommon.LogException("Check Branch Accepted DO Error", ex)
            Exit Function
        End Try

        'FromHQ TABLE BACK TO DO TABLE   
        If szStRet = "Complete" Then
            Dim szCode As String = ""
            szCmd = ""
            If rstrCode.Length > 0 Then
                For j As Integer = 0 To rstrCode.Length - 1
                    If szCode <> "" Then szCode &= ","
                    ' Builds a quoted IN list with single quotes doubled, so AB'1 becomes 'AB''1'.
                    szCode &= "'" & Replace(rstrCode(j), "'", "''") & "'"
                Next ''for j
                ' These deletes run in the same batch as the two SELECTs below, so the selected
                ' rows already exclude the deleted codes.
                szCmd &= " DELETE TDOTrnHdr WHERE dotrnhdrRefDocNo IN (" & szCode & ")  and dotrnhdrType IN (5,7)" & vbCrLf
                szCmd &= " DELETE TDOTrnDtl WHERE dotrnhdrRefDocNo IN (" & szCode & ")  and dotrndtlType IN (5,7)" & vbCrLf
            End If ''If rstrCode.Length > 0 Then


            '-------INSERT BACK TO TABLE
            szCmd &= " SELECT * FROM TDOTrnHdr WHERE  dotrnhdrType IN (5,7) and dotrnhdrBchid=" & mdConst.gnBchid & vbCrLf
            ' The remaining type 5 and 7 headers of this branch and their details are read as the
            ' two result sets of the batch.
            szCmd &= " SELECT * FROM TDOTrnDtl WHERE dotrnhdrRefDocNo IN (SELECT dotrnhdrRefDocNo FROM TDOTrnHdr WHERE  dotrnhdrType IN (5,7) and dotrnhdrBchid=" & mdConst.gnBchid & ")" & vbCrLf
            If Not ds Is Nothing Then ds.Dispose()
            ds = New DataSet
            mdSQLFillData(szCmd, ds, Nothing)
            ' Names the result sets so the third call can identify header and detail data.
            ds.Tables(0).TableName = "TDOTrnHdr"
            ds.Tables(1).TableName = "TDOTrnDtl"
        Else
            clsCommon.LogException("Check HQ Accepted Error", Nothing)
            Exit Function
        End If

        ' Sends the accepted RefDocNos with the local type 5 and 7 data; any reply other than
        ' "Complete" ends the routine with False.
        Dim frtn As String = oHQ.SyncTransDO("0", _szCompanyCode, mdConst.gnBchid, False, lst.ToArray, ds)
        If frtn = "Complete" Then '' For PlsDel = True
        Else
            clsCommon.LogException("REturn Branch issue DO Error", Nothing)
            Exit Function
        End If

        _nProgress = 100
        DisplayMsg("D/O Sync Completed .....", _nProgress, "0")
        bReturn = True

        Return bReturn
    End Function

    ''' <summary>
    ''' Asks HQ for the expected software version and returns True only when it matches the running
    ''' assembly. On a mismatch it offers the updater, flags the mismatch, or tells the user; on an
    ''' empty reply or a failed call it pings a public host to decide between a no-internet and a
    ''' cannot-reach-server message. Every path except a match returns False.
    ''' </summary>
    Public Shared Function CheckUpdateAndInternetConnection(ByVal CompanyCode As String, Optional ByVal bIsHide As Boolean = False) As Boolean

        CheckUpdateAndInternetConnection = False
        mdUtil.mdWait(True)

        ' The version of the running assembly is what HQ compares against.
        Dim CurrentVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Dim szVersion As String = ""
        'Check Version
        Try
            Dim oHQ As WebSvcHQ.Service1
            oHQ = New WebSvcHQ.Service1
            ' Ten seconds, so a dead HQ fails quickly at startup.
            oHQ.Timeout = 10000

            oHQ.Url = mdConst.mdGetHQWebSvcURL("")
            szVersion = oHQ.GetSoftwareVersion1("2", CompanyCode, gnBchid, CurrentVersion)
            oHQ.Dispose()

            ' An empty reply skips the version test and goes to the connectivity messages below.
            If szVersion <> "" Then
                ' Dots are removed and the remaining digits compared as integers; equal values
                ' mean the program is current.
                Dim nCurrentVersion As Integer = mdVal(CurrentVersion.Replace(".", ""))
                Dim nNewVersion As Integer = mdVal(szVersion.Replace(".", ""))
                If nCurrentVersion = nNewVersion Then
                    Return True
                End If

                ' Interactive mode with wyUpdate.exe present offers an update; on Yes it starts
                ' the updater and kills the processes named mPos, mPosBack and lanlaTor, each kill
                ' in its own Try so one failure does not stop the next.
                If bIsHide = False AndAlso File.Exists("wyUpdate.exe") = True Then
                    If MsgBox(mdGetLangString("Global", "NewVersionFoundDoYouWantUpdate", ""), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        '' Need to force close the system first
                        Process.Start("wyUpdate.exe", "")
                        Try
                            For Each p As Process In Process.GetProcessesByName("mPos")
                                p.Kill()
                                p.WaitForExit()
                            Next
                        Catch ex As Exception
                            clsCommon.LogException("Force Close mPos : ", ex)
                        End Try

                        Try
                            For Each p As Process In Process.GetProcessesByName("mPosBack")
                                p.Kill()
                                p.WaitForExit()
                            Next
                        Catch ex As Exception
                            clsCommon.LogException("Force Close mPosBack : ", ex)
                        End Try

                        Try
                            For Each p As Process In clsCommon.GetProcessesByName("lanlaTor")
                                p.Kill()
                                p.WaitForExit()
                            Next
                        Catch ex As Exception
                            clsCommon.LogException("Force Close lanlaTor : ", ex)
                        End Try
                    End If
                ElseIf bIsHide = True Then
                    ' Hidden mode cannot ask, so it sets comInt32 to 1 in TCommon row 129 and
                    ' writes a log line instead.
                    Dim str As String
                    str = " UPDATE TCommon SET comInt32=1 WHERE comid=129"
                    mdDBExecString(str)
                    clsCommon.LogException("Version Not Match Please Use Lastest Program.", Nothing)
                Else
                    MsgBox(mdGetLangString("Global", "VersionNotMatchPleaseUseLastestProgram", ""), MsgBoxStyle.Exclamation)
                End If

                ' Any version mismatch returns False, so Load closes or exits.
                Exit Function
            End If

            Try
                ' A successful ping means the internet works, so the empty reply is reported as
                ' the server being unreachable.
                My.Computer.Network.Ping("www.google.com")
            Catch


                If bIsHide = True Then
                    clsCommon.LogException("CheckConnection.Error :" & mdGetLangString("Global", "NoInternetConnection", ""), Nothing)
                Else
                    MsgBox(mdGetLangString("Global", "NoInternetConnection", ""), MsgBoxStyle.Exclamation)
                End If
                Exit Function
            End Try

            'Version Function
            If bIsHide = True Then
                clsCommon.LogException("CheckConnection.Error :" & mdGetLangString("Global", "CannotConnectToServer", ""), Nothing)
            Else
                MsgBox(mdGetLangString("Global", "CannotConnectToServer", ""), MsgBoxStyle.Exclamation)
            End If
            Exit Function

        Catch ex As Exception


            ' When the HQ call throws, the ping decides which message is given: no internet if it
            ' fails, cannot reach the server if it succeeds.
            Try
                ' at intranet by pass 
                My.Computer.Network.Ping("www.google.com")
            Catch
                If bIsHide = True Then
                    clsCommon.LogException("CheckConnection.Error :" & mdGetLangString("Global", "NoInternetConnection", ""), Nothing)
                Else
                    MsgBox(mdGetLangString("Global", "NoInternetConnection", ""), MsgBoxStyle.Exclamation)
                End If
                Exit Function
            End Try

            MsgBox(mdGetLangString("Global", "CannotConnectToServer", ""), MsgBoxStyle.Exclamation)
        Finally
            ' Runs on every exit, including the early Return True, so the wait state set at the
            ' top is always cleared.
            mdWait(False)

        End Try

        Return False
    End Function
    Private Shared Function GetLastRowVersion() As Long
        Dim nVer As Long = 0

        Dim szSql As String = " SELECT CAST(@@DBTS as bigint) "

        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If sqlConn.IsConnOK(False) Then
                Try
                    nVer = sqlConn.ExecuteScalar(szSql)
                Catch ex As Exception
                    clsCommon.LogException("GetLastRowVersion : ", ex)
                End Try
            End If
        End Using

        Return nVer
    End Function

    ''' <summary>
    ''' Handles each non-empty table in the DataSet: adds its name to lstHasData, recreates an empty
    ''' "_sync" copy with the live table's columns, checks for an identity column, and inserts the
    ''' rows. Returns False at the first failure; staging tables created before then remain.
    ''' </summary>
    Private Shared Function InsertDataToTmpTable(ByVal dsData As DataSet, ByVal nBchid As Integer, ByRef lstHasData As List(Of String)) As Boolean
        InsertDataToTmpTable = False
        Dim sbd As New Text.StringBuilder()
        Dim szInCol As String = ""
        Dim szInVal As String = ""
        Dim szColumnList As String = "" ' col name
        Dim szValue As String = "" ' insert value
        Dim szColData As String = ""
        Dim szColName As String = ""
        Dim szSql As String = ""
        Try

            For a As Integer = 0 To dsData.Tables.Count - 1
                If dsData.Tables(a).Rows.Count <> 0 Then
                    lstHasData.Add(dsData.Tables(a).TableName)
                    Dim DataSet As New DataSet
                    Dim bIsIdentity As Boolean = False
                    Dim lst As List(Of String) = New List(Of String)
                    szInCol = clsDBExec.GetTableColumn(dsData.Tables(a).TableName, lst)
                    Dim szTmpTbl As String = dsData.Tables(a).TableName & "_sync"
                    ' Any staging table left by an earlier run is dropped first so each run starts
                    ' empty.
                    szSql = " IF EXISTS (SELECT * FROM sysobjects WHERE id = object_id(N'" & szTmpTbl & "') AND OBJECTPROPERTY(id, N'IsUserTable') = 1) "
                    szSql &= " BEGIN DROP TABLE " & szTmpTbl & " END " & vbCrLf
                    ' SELECT TOP 0 INTO copies the column definitions, identity property included,
                    ' without copying rows.
                    szSql &= " SELECT TOP 0 " & szInCol & " INTO " & szTmpTbl & " FROM " & dsData.Tables(a).TableName & " " & vbCrLf
                    ' DROP and SELECT INTO return no result set, so Tables(0) holds this count;
                    ' one identity column converts to True.
                    szSql &= " SELECT COUNT(*) FROM sys.identity_columns WHERE object_id = object_id(N'" & szTmpTbl & "') " & vbCrLf

                    Try
                        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                            If sqlConn.FillData(szSql, DataSet, Nothing) = True Then
                                bIsIdentity = DataSet.Tables(0)(0)(0)
                            Else
                                Exit Function
                            End If
                        End Using
                    Catch ex As Exception
                        clsCommon.LogException("Create Tmp Table : ", ex)
                        Exit Function
                    End Try


                    ' Customer and menu image tables go through parameterised commands because
                    ' they carry binary columns.
                    If dsData.Tables(a).TableName = "TCstmg" Then
                        Call InsertCstImage(dsData.Tables(a), szTmpTbl, nBchid)
                    ElseIf dsData.Tables(a).TableName = "TMnStoImg" Then
                        InsertMenuImage(dsData.Tables(a), szTmpTbl, nBchid)

                    Else
                        sbd = New Text.StringBuilder()
                        If bIsIdentity = True Then
                            sbd.Append(" SET IDENTITY_INSERT " & szTmpTbl & " ON " & vbCrLf)
                        End If
                        For b As Integer = 0 To dsData.Tables(a).Rows.Count - 1
                            szSql = ""
                            szInCol = ""
                            szInVal = ""
                            szColumnList = ""
                            For f As Integer = 0 To dsData.Tables(a).Columns.Count - 1
                                szColName = dsData.Tables(a).Columns(f).ColumnName
                                ' Columns whose names contain RowVer are skipped, since SQL Server
                                ' does not accept explicit values for rowversion columns.
                                If szColName Like "*RowVer*" Then Continue For
                                ' DBNull becomes a literal NULL, flagged as True so mdDBInstString
                                ' treats it as already formatted.
                                If dsData.Tables(a).Rows(b)(szColName) Is DBNull.Value Then
                                    mdDBInstString(szInCol, szInVal, szColName, "NULL", szColumnList, True)
                                Else
                                    mdDBInstString(szInCol, szInVal, szColName, dsData.Tables(a).Rows(b)(szColName), szColumnList, False)
                                End If
                            Next
                            mdSqlTSql.mdSQLTransInsertSimple(szSql, szTmpTbl, szInCol, szInVal)
                            sbd.Append(szSql)

                            ' Sends a batch every 1000 rows and at the last row; 2500 rows run at
                            ' b = 999, 1999 and 2499.
                            If (b + 1) Mod 1000 = 0 OrElse b = dsData.Tables(a).Rows.Count - 1 Then
                                ' Each batch runs on a new connection and IDENTITY_INSERT is per
                                ' session, so it is closed here and opened again for the next
                                ' batch.
                                If bIsIdentity = True Then
                                    sbd.Append(" SET IDENTITY_INSERT " & szTmpTbl & " OFF " & vbCrLf)
                                End If
                                Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                                    If sqlConn.IsConnOK(False) = True Then
                                        Try
                                            If sqlConn.ExecString(sbd.ToString()) = False Then
                                                Exit Function
                                            End If
                                        Catch ex As Exception
                                            clsCommon.LogException("Create Tmp Table : ", ex)
                                            Exit Function
                                        End Try
                                    Else
                                        clsCommon.LogException("Connection error : ", Nothing)
                                        Exit Function
                                    End If
                                End Using
                                sbd = New Text.StringBuilder()
                                If bIsIdentity = True Then
                                    sbd.Append(" SET IDENTITY_INSERT " & szTmpTbl & " ON " & vbCrLf)
                                End If
                            End If
                        Next 'For b As Integer = 0 To dsData.Tables(a).Rows.Count - 1
                    End If ''If dsData.Tables(a).TableName = "TCstmg" Then
                End If
            Next
        Catch ex As Exception
            clsCommon.LogException("InsertDataToTmpTable error : ", ex)
            Exit Function
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds a timestamped log entry; when given an exception, it appends the stack trace, source
    ''' and ToString of that exception and then of each inner exception until the chain ends.
    ''' </summary>
    Private Sub LogException(ByVal zsMsg As String, Optional ByVal exRef As Exception = Nothing)
        Dim sMsg As String
        Dim ex As Exception = exRef

        If ex Is Nothing Then
            sMsg = ">>>--------mdLogException--Message----- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
            sMsg &= zsMsg & vbCrLf & vbCrLf
        Else
            sMsg = "!!!>>>--------mdLogException--Exception------------------------------------ " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
            sMsg &= zsMsg & vbCrLf
            Do

                sMsg &= vbCrLf & "ex.StackTrace" & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf
                sMsg &= vbCrLf & "ex.Source" & vbCrLf & ex.Source & vbCrLf & vbCrLf
                sMsg &= vbCrLf & "ex.ToString" & vbCrLf & ex.ToString & vbCrLf & vbCrLf
                If ex.InnerException Is Nothing Then Exit Do
                sMsg &= "--------ex.InnerException.Message" & vbCrLf & ex.InnerException.Message & vbCrLf & vbCrLf
                sMsg &= "--------ex.InnerException--- " & vbCrLf & "ex.Message" & vbCrLf & ex.Message & vbCrLf & vbCrLf
                ex = ex.InnerException
            Loop
        End If
        LogFileException(sMsg)
    End Sub
    Private Sub LogFileException(ByVal szStr As String)
        ' Logs go to LogmPosSync.txt in the WorkFolder registry value; with no WorkFolder set
        ' nothing is written.
        Dim szRegWorkFolder As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szRegWorkFolder = "" Then Exit Sub

        Dim szFile As String = szRegWorkFolder & "\LogmPosSync.txt"

        subAppendAllText(szFile, szStr)
    End Sub

    ''' <summary>
    ''' The named mutex "mutexLogSync" serialises appends across threads and processes. If it cannot
    ''' be taken within 2 seconds the entry is dropped, and a file over 50,000,000 bytes is deleted
    ''' before the append so it starts again.
    ''' </summary>
    Private Sub subAppendAllText(ByVal szFile As String, ByVal value As String)
        Dim mut As Mutex = Nothing
        Dim locked As Boolean = False

        mut = New Threading.Mutex(False, "mutexLogSync")

        Dim st As Date = Now()
        Try
            locked = mut.WaitOne(2000)
            If locked = True Then
                If File.Exists(szFile) Then
                    Dim info As New IO.FileInfo(szFile)
                    If info.Length > 50000000 Then
                        File.Delete(szFile)
                    End If
                End If
                IO.File.AppendAllText(szFile, value)
            End If

        Catch ex As Threading.AbandonedMutexException
            ' An AbandonedMutexException still hands the mutex to this thread, so it is marked as
            ' held and released in Finally; the entry itself is not written.
            locked = True
        Catch ex As Exception
        Finally
            If locked Then
                mut.ReleaseMutex()
            End If
            mut.Dispose()
        End Try

    End Sub

    ''''=============for image =================================================================================
    ''''==================================================================================
    Private Shared Function InsertCstImage(ByVal dt As DataTable, ByVal szTableName As String, ByVal nBchid As Integer) As Boolean
        ' Inserts each customer image row into the staging table with parameters, fixing bchid to
        ' nBchid and cstmgSyncFlag to 0.
        Dim szSqlScript As String = ""
        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If sqlConn.IsConnOK(False) = True Then
                For Each dr As DataRow In dt.Rows
                    ''for img 
                    szSqlScript = "INSERT INTO " & szTableName & " (cstid, cstImg, cstSmlImg, bchid, cstmgSyncFlag) VALUES(" & "@cstid, @cstImg, @cstSmlImg," & nBchid & ",0" & ")"
                    Dim cmd As New SqlClient.SqlCommand
                    cmd.CommandText = szSqlScript
                    cmd.Parameters.Add("@cstid", SqlDbType.Int).Value = dr("cstid")
                    cmd.Parameters.Add("@cstImg", SqlDbType.Image).Value = dr("cstImg")
                    cmd.Parameters.Add("@cstSmlImg", SqlDbType.Image).Value = dr("cstSmlImg")
                    sqlConn.ExecuteCommand(cmd)

                Next
            End If
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Inserts each menu image row into the staging table with parameters, replacing bchid with
    ''' nBchid.
    ''' </summary>
    Private Shared Function InsertMenuImage(ByVal dt As DataTable, ByVal szTableName As String, ByVal nBchid As Integer) As Boolean
        Dim szSqlScript As String = ""
        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If sqlConn.IsConnOK(False) = True Then
                For Each dr As DataRow In dt.Rows
                    ''for img 
                    szSqlScript = "SET IDENTITY_INSERT " & szTableName & " ON " & vbCrLf
                    ' IDENTITY_INSERT is switched on and off within the same command text, so the
                    ' explicit mnstoimgid is accepted in the session that runs it.
                    szSqlScript &= "INSERT INTO " & szTableName & " (mnstoimgid, mnitmid, mncatid, stoitmid, stoitmCatid, mnstoimgIndex, mnstoimgTN, mnstoimgFS, bchid) "
                    szSqlScript &= "VALUES(@mnstoimgid, @mnitmid, @mncatid, @stoitmid, @stoitmCatid, @mnstoimgIndex, @mnstoimgTN, @mnstoimgFS, @bchid)" & vbCrLf
                    szSqlScript &= "SET IDENTITY_INSERT " & szTableName & " OFF " & vbCrLf
                    Dim cmd As New SqlClient.SqlCommand
                    cmd.CommandText = szSqlScript
                    cmd.Parameters.Add("@mnstoimgid", SqlDbType.Int).Value = dr("mnstoimgid")
                    cmd.Parameters.Add("@mnitmid", SqlDbType.Int).Value = dr("mnitmid")
                    cmd.Parameters.Add("@mncatid", SqlDbType.Int).Value = dr("mncatid")
                    cmd.Parameters.Add("@stoitmid", SqlDbType.Int).Value = dr("stoitmid")
                    cmd.Parameters.Add("@stoitmCatid", SqlDbType.Int).Value = dr("stoitmCatid")
                    cmd.Parameters.Add("@mnstoimgIndex", SqlDbType.Int).Value = dr("mnstoimgIndex")
                    cmd.Parameters.Add("@mnstoimgTN", SqlDbType.Image).Value = dr("mnstoimgTN")
                    cmd.Parameters.Add("@mnstoimgFS", SqlDbType.Image).Value = dr("mnstoimgFS")
                    cmd.Parameters.Add("@bchid", SqlDbType.Int).Value = nBchid
                    sqlConn.ExecuteCommand(cmd)

                Next
            End If
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Stages tables by writing each one to an XML file in the work folder. SQL Server loads the
    ''' file with OPENROWSET BULK and splits it into rows with nodes(), casting each column to the
    ''' type read from INFORMATION_SCHEMA. The file is deleted after a successful insert.
    ''' </summary>
    Private Function InsertXMLToTmpTable(ByVal dsData As DataSet, ByVal szMerchantCode As String, ByVal nBchid As Integer, ByRef lstHasData As List(Of String)) As Boolean
        InsertXMLToTmpTable = False
        Dim sbd As New Text.StringBuilder()
        Dim szInCol As String = ""
        Dim szInVal As String = ""
        Dim szColumnList As String = "" ' col name
        Dim szValue As String = "" ' insert value
        Dim szColData As String = ""
        Dim szColName As String = ""
        Dim szSql As String = ""
        Try

            For a As Integer = 0 To dsData.Tables.Count - 1
                If dsData.Tables(a).Rows.Count <> 0 Then
                    Dim dtStart As DateTime = Now
                    lstHasData.Add(dsData.Tables(a).TableName)
                    ' The file name combines szMerchantCode, the table name and the branch id, so
                    ' different tables and branches use separate files.
                    Dim szFilePath As String = clsCommon.GetWorkFolder() & szMerchantCode & "_" & dsData.Tables(a).TableName & "_" & nBchid & ".xml"

                    ' TCstmg goes through InsertCstImage and needs no XML file.
                    If dsData.Tables(a).TableName = "TCstmg" Then
                    Else
                        If IO.File.Exists(szFilePath) = True Then
                            IO.File.Delete(szFilePath)
                        End If
                        dsData.Tables(a).WriteXml(szFilePath)
                    End If



                    Dim DataSet As New DataSet
                    Dim bIsIdentity As Boolean = False
                    Dim lst As List(Of String) = New List(Of String)
                    szInCol = clsDBExec.GetTableColumn(dsData.Tables(a).TableName, lst)
                    Dim szTmpTbl As String = dsData.Tables(a).TableName & "_sync"
                    szSql = " IF EXISTS (SELECT * FROM sysobjects WHERE id = object_id(N'" & szTmpTbl & "') AND OBJECTPROPERTY(id, N'IsUserTable') = 1) "
                    szSql &= " BEGIN DROP TABLE " & szTmpTbl & " END " & vbCrLf
                    szSql &= " SELECT TOP 0 " & szInCol & " INTO " & szTmpTbl & " FROM " & dsData.Tables(a).TableName & " " & vbCrLf
                    szSql &= " SELECT COUNT(*) FROM sys.identity_columns WHERE object_id = object_id(N'" & szTmpTbl & "') " & vbCrLf
                    ' The third query returns column types in ordinal order; it is Tables(1)
                    ' because DROP and SELECT INTO return no result set.
                    szSql &= " SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.Columns where TABLE_NAME = '" & szTmpTbl & "' ORDER BY ORDINAL_POSITION " & vbCrLf

                    Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                        If sqlConn.IsConnOK(False) = True Then
                            Try
                                If sqlConn.FillData(szSql, DataSet, Nothing) = True Then
                                    bIsIdentity = DataSet.Tables(0)(0)(0)
                                Else
                                    Exit Function
                                End If
                            Catch ex As Exception
                                LogException("Create Tmp Table : ", ex)
                                Exit Function
                            End Try
                        Else
                            LogException("connection error : ")
                            Exit Function
                        End If
                    End Using


                    If dsData.Tables(a).TableName = "TCstmg" Then
                        Call InsertCstImage(dsData.Tables(a), szTmpTbl, nBchid)
                    ElseIf dsData.Tables(a).TableName = "TMnStoImg" Then
                        InsertMenuImage(dsData.Tables(a), szTmpTbl, nBchid)

                    Else
                        sbd = New Text.StringBuilder()
                        sbd.Append("DECLARE @xmldata as xml " & vbCrLf)
                        ' OPENROWSET BULK opens the path on the SQL Server side, so szFilePath has
                        ' to be readable by the server.
                        sbd.Append("SELECT @xmlData = BulkColumn FROM OPENROWSET (BULK '" & szFilePath & "', SINGLE_CLOB) as a " & vbCrLf)
                        If bIsIdentity = True Then
                            sbd.Append(" SET IDENTITY_INSERT " & szTmpTbl & " ON " & vbCrLf)
                        End If
                        sbd.Append(" INSERT INTO " & szTmpTbl & " (" & szInCol & ") " & vbCrLf)
                        sbd.Append(" SELECT " & vbCrLf)
                        For b As Integer = 0 To DataSet.Tables(1).Rows.Count - 1
                            Dim dr As DataRow = DataSet.Tables(1).Rows(b)
                            ' timestamp columns cannot take inserted values, so they are left out
                            ' of the shredded column list.
                            If dr("DATA_TYPE") = "timestamp" Then Continue For
                            Dim szTp As String = ""
                            If dr("CHARACTER_MAXIMUM_LENGTH") Is DBNull.Value Then
                                szTp = dr("DATA_TYPE")
                            Else
                                ' A length of -1 marks a max type and is mapped to nvarchar(max);
                                ' other lengths give, for example, nvarchar(50).
                                If dr("CHARACTER_MAXIMUM_LENGTH") = -1 Then
                                    szTp = "nvarchar(max)"
                                Else
                                    szTp = dr("DATA_TYPE") & "(" & dr("CHARACTER_MAXIMUM_LENGTH") & ")"
                                End If

                            End If
                            ' Each column is read from the first matching child element, and the
                            ' comma is left off after the last column row.
                            sbd.Append(" [Table].[Column].value('" & dr("COLUMN_NAME") & "[1]', '" & szTp & "') as '" & dr("COLUMN_NAME") & "'" & If(b = DataSet.Tables(1).Rows.Count - 1, "", ",") & " " & vbCrLf)
                        Next
                        ' The XPath expects WriteXml's output to have a NewDataSet root with one
                        ' element per row named after the table.
                        sbd.Append(" FROM @xmlData.nodes('/NewDataSet/" & dsData.Tables(a).TableName & "') as [Table]([Column]) " & vbCrLf)
                        If bIsIdentity = True Then
                            sbd.Append(" SET IDENTITY_INSERT " & szTmpTbl & " OFF " & vbCrLf)
                        End If

                        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                            If sqlConn.IsConnOK(False) = True Then
                                Try
                                    sqlConn._nCmdTimeOut = 0
                                    If sqlConn.ExecString(sbd.ToString()) = False Then
                                        Exit Function
                                    Else
                                        ' The XML file is deleted only after a successful insert.
                                        IO.File.Delete(szFilePath)
                                    End If
                                Catch ex As Exception
                                    LogException("Create Tmp Table : ", ex)
                                    Exit Function
                                End Try
                            Else
                                LogException("Connection error : ")
                                Exit Function
                            End If
                        End Using
                        Dim dur As TimeSpan = Now - dtStart
                        LogException("InsertXMLToTmpTable : " & dsData.Tables(a).TableName & ", Row Count : " & dsData.Tables(a).Rows.Count & ", Use Total Second : " & dur.TotalSeconds)

                    End If ''If dsData.Tables(a).TableName = "TCstmg" Then
                End If
            Next
        Catch ex As Exception
            clsCommon.LogException("InsertXMLToTmpTable error : ", ex)
            Exit Function
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Stamps the lock row each interval so other terminals keep seeing it as fresh; the timer is
    ''' stopped during the database write so ticks cannot overlap, and Tag is set back to True
    ''' afterwards so RunWorkerCompleted still releases the lock.
    ''' </summary>
    Private Sub tmSync_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmSync.Tick
        tmSync.Stop()
        tmSync.Tag = False
        Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If sqlConn.IsConnOK(False) Then
                sqlConn.ExecString("UPDATE TCommon SET comDateTime=GETDATE() WHERE comid=139")
            Else
                LogException("Connection error : ")
            End If
        End Using
        tmSync.Start()
        tmSync.Tag = True
    End Sub

    ''' <summary>
    ''' Fetches buffered purchase headers and details from HQ, saves the headers for this branch
    ''' locally through dlgGdRcvInfo.SaveFromHQ, and sends the saved header ids back for deletion.
    ''' Returns True when HQ has nothing to send or when the delete call replies "Complete".
    ''' </summary>
    Private Function DoBranchesPurchaseInOut() As Boolean
        DoBranchesPurchaseInOut = False
        Dim dr As DataRow
        Dim ds As DataSet

        Dim oHQ As WebSvcHQ.Service1
        Dim nProg As Integer = 0
        Try

            _nProgress = 10
            DisplayMsg("Branches Purchase In Out Start Sync .....", _nProgress, "0")

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

        oHQ = New WebSvcHQ.Service1
        oHQ.Timeout = 120000
        oHQ.Url = mdGetHQWebSvcURL("")


        Dim szStRet As String
        ds = New DataSet
        szStRet = oHQ.GetBranchesPurchaseInOut("0", _szCompanyCode, mdConst.gnBchid, ds)
        If szStRet = "Complete" Then
            ' With no header rows the exchange ends as a success without calling the delete
            ' method.
            If ds.Tables(0).Rows.Count = 0 Then
                _nProgress = 100
                DisplayMsg("Branches Purchase In Out Sync Completed .....", _nProgress, "0")
                Return True
            End If
        Else
            _szError = szStRet
            clsCommon.LogException("Check Branches In Out Error", Nothing)
            Exit Function
        End If

        _nProgress = 50
        DisplayMsg("Branches Purchase In Out Start Sync .....", _nProgress, "0")


        Dim ListOfInvalidSave As New List(Of Integer)
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            dr = ds.Tables(0).Rows(i)
            ' HQ may return rows for other branches; only this branch's headers are saved.
            If gnBchid <> dr("bchid") Then Continue For

            ' Details are matched by grbuffhdrid and sorted by grbuffdtlIndex so they are passed
            ' to SaveFromHQ in line order.
            Dim DetailDr As DataRow() = ds.Tables(1).Select("grbuffhdrid=" & dr("grbuffhdrid"), "grbuffdtlIndex")
            ' Ids of headers for which SaveFromHQ returns True are collected into
            ' ListOfInvalidSave.
            If dlgGdRcvInfo.SaveFromHQ(dr, DetailDr) Then
                ListOfInvalidSave.Add(dr("grbuffhdrid"))
            End If
        Next


        ' The collected ids go to HQ even when the list is empty; any reply other than "Complete"
        ' becomes _szError.
        szStRet = oHQ.DeleteBranchesPurchaseInOut("0", _szCompanyCode, mdConst.gnBchid, ListOfInvalidSave.ToArray)

        If szStRet = "Complete" Then
        Else
            _szError = szStRet
            clsCommon.LogException("Delete Buffer Purchase In Out Error", Nothing)
            Exit Function
        End If


        _nProgress = 100
        DisplayMsg("Branches Purchase In Out Sync Completed .....", _nProgress, "0")
        DoBranchesPurchaseInOut = True
    End Function

End Class
