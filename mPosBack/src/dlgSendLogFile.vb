' Collects a database backup and a set of log files into a timestamped temporary folder,
' compresses it with an external executable, and uploads the archive. On load the dialog starts a
' background worker that runs SendLogToCloud. That method reports progress through CallBack_Msg
' and leaves any failure text in _szError, which the completion handler reads to choose between a
' success message and an error view. SendLogToFTP is a shared variant with no UI: it skips the
' work when the database timestamp has not moved since its last upload, and it uploads over FTP.
' Both build the archive the same way, so a change to naming or to the file list usually belongs
' in both.
Imports System.ComponentModel

Public Class dlgSendLogFile

    ''' <summary>
    ''' An empty string means success. SendLogToCloud sets it on the worker thread, and
    ''' RunWorkerCompleted reads it after DoWork has returned.
    ''' </summary>
    Public _szError As String = ""

    Friend WithEvents bgwkSync As New System.ComponentModel.BackgroundWorker

    Private Sub bgwkSync_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkSync.DoWork
        ' SendLogToCloud catches its own exceptions, so failures reach the completion handler
        ' through _szError rather than e.Error.
        SendLogToCloud()
    End Sub


    Private Sub bgwkSync_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkSync.RunWorkerCompleted
        If _szError = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "SendLogFileSuccess", ""), MsgBoxStyle.Information, "Information")
            Me.Close()
        Else
            ' The wait picture and secondary text are hidden, and the message and Close button
            ' move up 20 pixels to fill the gap. The Close button is hidden at load, so this is
            ' the only path that shows it.
            txtMsg.Text = "Error: " & _szError
            txtMsg.ForeColor = Color.Red

            picWait.Visible = False
            txtMsg.Top = txtMsg.Top - 20
            txtMsg1.Visible = False
            btClose.Top = btClose.Top - 20
            btClose.Visible = True
        End If

    End Sub

    Private Delegate Sub DoStuffDelegate(ByVal data As String, ByVal szPrevData As String)
    ''' <summary>
    ''' Called from the worker to show status text. When szPrevData is empty, txtMsg1 keeps whatever
    ''' it showed before. The disposed check stops a late callback from touching controls after the
    ''' form has closed.
    ''' </summary>
    Public Sub CallBack_Msg(ByVal data As String, ByVal szPrevData As String)
        If Me.IsDisposed Then Return

        If Me.InvokeRequired Then
            ' Invoke blocks the worker until the UI thread has run this method again, where
            ' InvokeRequired is False.
            Me.Invoke(New DoStuffDelegate(AddressOf CallBack_Msg), data, szPrevData)
        Else
            If szPrevData = "" Then
                txtMsg.Text = data
            Else
                txtMsg.Text = data
                txtMsg1.Text = szPrevData
            End If

        End If

    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub dlgWaitDlgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Localises the form before the worker starts. The Close button stays hidden until a
        ' failure reveals it.
        mdTools.mdChgCulture(Me, GetType(dlgSendLogFile))

        btClose.Visible = False

        bgwkSync.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' The steps run in this order: read the company, build the folder name, back up the database
    ''' into the folder, copy whichever logs exist, compress, delete the folder, then upload the
    ''' zip. Any exception at any step ends the run with its message in _szError.
    ''' </summary>
    Public Sub SendLogToCloud()
        Try
            CallBack_Msg("Getting Information", "")

            Dim szSQL As String
            szSQL = " SELECT * FROM TCompany "


            Dim tDT As New DataTable

            mdSqlComm.mdSQLFillData(szSQL, tDT, Nothing)

            Dim szMchtId As String
            ' Only ASCII letters and digits survive, so the space replacement that follows finds
            ' nothing. For example, "Ab & Cd Store 12" becomes "AbCdStore12". If TCompany has no
            ' rows, Rows(0) throws and the outer Catch handles it.
            szMchtId = System.Text.RegularExpressions.Regex.Replace(tDT.Rows(0).Item("cmpName").ToString(), "[^a-zA-Z0-9]", "")
            szMchtId = szMchtId.Replace(" ", "_")

            If szMchtId.Length > 15 Then
                szMchtId = szMchtId.Substring(0, 15)
            End If

            ' The name follows the pattern mPos_yyyyMMdd_HHmmss_<merchant>_<branch>, so each run
            ' in a different second gets a fresh folder and zip.
            Dim szFileName As String = String.Format("{0}_{1}_{2}_{3}_{4}", "mPos", Now.Year.ToString("0000") & Now.Month.ToString("00") & _
                             Now.Day.ToString("00"), Now.Hour.ToString("00") & _
                                                Now.Minute.ToString("00") & Now.Second.ToString("00"), szMchtId, gnBchid)

            ' Log paths below are built by plain concatenation, so this relies on GetTmpFolder
            ' returning a path that ends with a separator.
            Dim szFilePath As String = clsCommon.GetTmpFolder() & szFileName
            Dim szFileZip As String = clsCommon.GetTmpFolder() & szFileName & ".zip"

            If System.IO.Directory.Exists(szFilePath) = False Then System.IO.Directory.CreateDirectory(szFilePath)

            CallBack_Msg("Backup Database", "")

            clsSQLBackupRestore.DoBackup("", szFilePath & "\", "")

            CallBack_Msg("Copy Log File", "")

            ' Each log is optional, and a missing one is skipped without error.
            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogmPos.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogmPos.txt", szFilePath & "\LogmPos.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogTorvabex.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogTorvabex.txt", szFilePath & "\LogTorvabex.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LoglanlaTor.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LoglanlaTor.txt", szFilePath & "\LoglanlaTor.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogmPosSync.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogmPosSync.txt", szFilePath & "\LogmPosSync.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogRevPay.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogRevPay.txt", szFilePath & "\LogRevPay.txt")
            End If

            CallBack_Msg("Compress Log File", "")
            Dim startInfo As New System.Diagnostics.ProcessStartInfo

            ' UseShellExecute must be False for CreateNoWindow to apply. Both the zip path and the
            ' wildcard source are quoted so that spaces in the temporary path survive.
            startInfo.UseShellExecute = False
            startInfo.WorkingDirectory = szFilePath
            startInfo.FileName = Application.StartupPath & "\PKZIPC.exe"
            startInfo.Arguments = " -add """ & szFileZip & """ """ & szFilePath & "\*.*"""
            startInfo.WindowStyle = ProcessWindowStyle.Hidden
            startInfo.CreateNoWindow = True

            Dim ProcessObj As System.Diagnostics.Process
            ProcessObj = System.Diagnostics.Process.Start(startInfo)
            ' The method waits for compression to finish before the folder is deleted. The exit
            ' code is not checked, so a failed compression only surfaces when the upload runs.
            ProcessObj.WaitForExit()
            ProcessObj.Dispose()

            Try
                ' Cleanup failures are swallowed so they cannot turn a good upload into an error.
                ' The zip itself stays in the temporary folder.
                System.IO.Directory.Delete(szFilePath, True)
            Catch ex As Exception

            End Try

            CallBack_Msg("Sending Log File", "")
            Dim szMsg As String = ""
            ' UploadFile returns failure text through szMsg. On success, a notification naming the
            ' zip is sent before _szError is cleared.
            If clsCommon.UploadFile(szFileZip, szMsg, "http://{0}:56980/upload1.aspx") Then
                clsCommon.SendToPostchat("YOUR_POSTCHAT_ID", "YOUR_POSTCHAT_NUMBER", szFileZip & " Uploaded.", enumPostchatMsgType.Text)
                _szError = ""
            Else
                _szError = szMsg
            End If
        Catch ex As Exception
            clsCommon.LogException("SendLogToCloud.Error ", ex)
            _szError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Runs without the dialog. Failures are logged and sent through SendToPostchat rather than
    ''' thrown to the caller.
    ''' </summary>
    Public Shared Sub SendLogToFTP()
        Dim szMchtId As String = ""
        Dim szFileName As String = ""
        Dim szFilePath As String = ""

        Try
            Dim szSQL As String

            ''Check Backup Log
            szSQL = ""
            ' One batch returns three result sets: the company, the schedule-backup row, and the
            ' current @@DBTS. @@DBTS is the database's last-used rowversion value, which rises
            ' whenever a rowversion column changes.
            szSQL &= " SELECT * FROM TCompany " & vbCrLf
            szSQL &= " SELECT * FROM TCommon WHERE comid=" & enumTCommon.ScheduleBackup & vbCrLf
            szSQL &= " SELECT CAST(@@DBTS as bigint) " & vbCrLf

            Dim tDs As New DataSet

            mdSqlComm.mdSQLFillData(szSQL, tDs, Nothing)

            ' An equal value means nothing changed since the last successful upload. The stored
            ' value is only written after a successful upload, so a failed run retries on the next
            ' call.
            If tDs.Tables(1).Rows(0).Item("comInt64") = tDs.Tables(2).Rows(0).Item(0) Then
                'No Changes
                Exit Sub
            End If


            ' The merchant id is preferred, upper-cased. It falls back to the sanitised company
            ' name exactly as SendLogToCloud builds it, and the branch comes from the bchid
            ' column.
            szMchtId = tDs.Tables(0).Rows(0).Item("cmpMchtId").ToString.ToUpper
            If szMchtId = "" Then
                szMchtId = System.Text.RegularExpressions.Regex.Replace(tDs.Tables(0).Rows(0).Item("cmpName").ToString(), "[^a-zA-Z0-9]", "")
                szMchtId = szMchtId.Replace(" ", "_")

                If szMchtId.Length > 15 Then
                    szMchtId = szMchtId.Substring(0, 15)
                End If
            End If

            szFileName = String.Format("{0}_{1}_{2}_{3}_{4}", "mPos", Now.Year.ToString("0000") & Now.Month.ToString("00") & _
                             Now.Day.ToString("00"), Now.Hour.ToString("00") & _
                                                Now.Minute.ToString("00") & Now.Second.ToString("00"), szMchtId, tDs.Tables(0).Rows(0).Item("bchid"))

            szFilePath = clsCommon.GetTmpFolder() & szFileName
            Dim szFileZip As String = clsCommon.GetTmpFolder() & szFileName & ".zip"

            If System.IO.Directory.Exists(szFilePath) = False Then System.IO.Directory.CreateDirectory(szFilePath)

            clsSQLBackupRestore.DoBackup("", szFilePath & "\", "")
            ' Four logs are copied here; LogRevPay.txt is not included, unlike in SendLogToCloud.
            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogmPos.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogmPos.txt", szFilePath & "\LogmPos.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogTorvabex.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogTorvabex.txt", szFilePath & "\LogTorvabex.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LoglanlaTor.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LoglanlaTor.txt", szFilePath & "\LoglanlaTor.txt")
            End If

            If System.IO.File.Exists(clsCommon.GetTmpFolder() & "LogmPosSync.txt") Then
                System.IO.File.Copy(clsCommon.GetTmpFolder() & "LogmPosSync.txt", szFilePath & "\LogmPosSync.txt")
            End If

            Dim startInfo As New System.Diagnostics.ProcessStartInfo

            startInfo.UseShellExecute = False
            startInfo.WorkingDirectory = szFilePath
            startInfo.FileName = Application.StartupPath & "\PKZIPC.exe"
            startInfo.Arguments = " -add """ & szFileZip & """ """ & szFilePath & "\*.*"""
            startInfo.WindowStyle = ProcessWindowStyle.Hidden
            startInfo.CreateNoWindow = True

            Dim ProcessObj As System.Diagnostics.Process
            ProcessObj = System.Diagnostics.Process.Start(startInfo)
            ProcessObj.WaitForExit()
            ProcessObj.Dispose()

            Try
                System.IO.Directory.Delete(szFilePath, True)
            Catch ex As Exception

            End Try


            Dim request As System.Net.WebClient = New System.Net.WebClient
            request.Credentials = New System.Net.NetworkCredential("YOUR_FTP_USER", "YOUR_FTP_PASSWORD")

            ' UploadFile throws on failure, which skips the timestamp update below.
            request.UploadFile("ftp://backup.example//Bkup_A/Backup/" & szFileName & ".zip", szFileZip)

            Using SQLCtrl1 As New clsSQLConn(mdConst.mdGetSQLConnectString)
                ' Stores the @@DBTS value read at the start, so changes made during the backup
                ' still count as new on the next run.
                SQLCtrl1.ExecString("UPDATE TCommon SET comInt64=" & tDs.Tables(2).Rows(0).Item(0) & " WHERE comid=" & enumTCommon.ScheduleBackup)
            End Using

        Catch ex As Exception
            clsCommon.LogException("SendLogToFTP.Error ", ex)
            ' szFileName is still empty here if the failure happened before the name was built.
            clsCommon.SendToPostchat("YOUR_POSTCHAT_ID_2", "YOUR_POSTCHAT_NUMBER_2", szFileName & vbNewLine & " Error : " & ex.Message, enumPostchatMsgType.Text)
        End Try

    End Sub

End Class
