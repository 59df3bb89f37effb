' Sends the local database to the cloud in three steps: a backup to a temp file, an upload of that
' file, then a web service call that restores it on the HQ side. All three run on a background
' worker started when the form loads. The worker reports each step through DisplayMsg, which moves
' itself onto the UI thread. Any failure stops the worker, is logged, and is stored in _szError.
' RunWorkerCompleted then closes the form on success or shows the error in red.
Imports System.IO

Public Class dlgUploadDbToCloud
    ''' <summary>
    ''' The signature matches DisplayMsg, so DisplayMsg can re-invoke itself on the UI thread.
    ''' </summary>
    Delegate Sub CallMsgDelegate(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)
    Public _szMerchantCode As String = ""
    Public _szError As String = ""
    Dim _szPData As String = ""
    Dim _nProgress As Integer = 0
    Dim _bComplete As Boolean = False
    Dim _bHasError As Boolean = False

    Dim _szLogLoc As String = clsCommon.GetTmpFolder() + "LogUploadCloud.txt"
    Friend WithEvents bgwkSync As New System.ComponentModel.BackgroundWorker


    Sub DisplayMsg(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)
        If Me.InvokeRequired Then
            Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
            Me.Invoke(d, New Object() {data, szPrevData, szPercent})
        Else
            ' A message equal to the previous one is skipped, so the running log gains no
            ' duplicate lines.
            If _szPData = data Then Return
            _szPData = data
            lblMainMsg.Text = data
            lblMsg.Text = lblMsg.Text + data + vbCrLf
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If bgwkSync.IsBusy Then bgwkSync.CancelAsync()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgUploadDbToCloud_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closing is blocked while the worker runs; Cancel is also disabled
        ' until the worker finishes.
        If bgwkSync.IsBusy AndAlso e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then e.Cancel = True
    End Sub

    Private Sub dlgDBUpload_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblMsg.Text = ""
        lblMainMsg.Text = ""
        lblMainMsg.ForeColor = Color.Black

        Cancel_Button.Enabled = False
        bgwkSync.RunWorkerAsync()
    End Sub

    Private Sub bgwkSync_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwkSync.DoWork
        _szError = ""
        Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
        Dim sw As DateTime = Now

        Dim szFileBakFullLoc As String = clsCommon.GetTmpFolder() + "mPos_" + _szMerchantCode + "_SyncDB.rbak"
        ' The status file name comes from the backup name. For example, merchant code "M1" gives
        ' "mPos_M1_SyncDB.rbak" and "temp\bl_mPos_M1_SyncDB.tmp". A stale status file is removed
        ' first so its old content is not read.
        Dim szTempFileFullLoc As String = clsCommon.GetTmpFolder() + "temp\bl_" + Path.GetFileNameWithoutExtension(szFileBakFullLoc) + ".tmp"
        Try
            If File.Exists(szTempFileFullLoc) Then
                File.Delete(szTempFileFullLoc)
            End If
        Catch ex As Exception
        End Try

        'Do backup database
        d.Invoke("Backup Database.....", "", "")
        clsSQLBackupRestore.DoBackup("", szFileBakFullLoc, "")

        ' The status file is polled. "process" waits one second, "complete" moves on to the
        ' upload, and text starting with "error" ends the work. Other content is read again at
        ' once. If the file is missing, ReadAllText throws, and the exception reaches
        ' RunWorkerCompleted as e.Error.
        Do While True
            Dim szLine As String = File.ReadAllText(szTempFileFullLoc)
            If szLine = "process" Then
                Threading.Thread.Sleep(1000)
            ElseIf szLine = "complete" Then
                File.Delete(szTempFileFullLoc)
                Exit Do
            ElseIf szLine.StartsWith("error") Then
                _szError = "Backup Error : " + szLine
                clsCommon.LogToFile(_szLogLoc, "DoUploadDbToCloud.Error1 : " + szLine)
                File.Delete(szTempFileFullLoc)
                Exit Sub
            End If
        Loop

        'Do Upload File
        d.Invoke("Uploading Database To Cloud.....", "", "")
        Dim szError As String = ""
        ' When the upload fails without a message, a generic one is used instead.
        If Not clsCommon.UploadFile(szFileBakFullLoc, szError, "http://{0}:56980/upload.aspx") Then
            If szError = "" Then
                _szError = "Upload Database Failed"
                clsCommon.LogToFile(_szLogLoc, "DoUploadDbToCloud.Error2 : Upload DB Failed")
                Exit Sub
            Else
                _szError = szError
                clsCommon.LogToFile(_szLogLoc, "DoUploadDbToCloud.Error2 : " + szError)
                Exit Sub
            End If
        End If

        'Restore Database 
        d.Invoke("Restoring Database.....", "", "")
        Try
            Dim opws As New WebSvcHQ.Service1
            opws.Timeout = 120000 '2 minutes timeout
            opws.Url = mdConst.mdGetHQWebSvcURL("")
            Dim szRet As String = opws.RestoreDB("0", _szMerchantCode, "HQ", Path.GetFileName(szFileBakFullLoc))
            ' Any reply containing "error", in any case, counts as a failure; the "error|" prefix
            ' is stripped before display and logging.
            If szRet.ToLower.Contains("error") Then
                _szError = "Restore Error : " + szRet.Replace("error|", "")
                clsCommon.LogToFile(_szLogLoc, "DoUploadDbToCloud.Error3 : " + szRet.Replace("error|", ""))
                Exit Sub
            End If

        Catch ex As Exception
            _szError = "Restore Error : " + ex.Message
            clsCommon.LogToFile(_szLogLoc, "DoUploadDbToCloud.Error4 : " + ex.Message)
            Exit Sub
        End Try

        Dim lv_Elapsed As TimeSpan = Now - sw
        clsCommon.LogToFile(_szLogLoc, "DoUploadDbToCloud.Completed : " + CStr(lv_Elapsed.TotalMinutes) + " Minutes")
        d.Invoke("Upload Database To Cloud Completed.....", "", "")
    End Sub

    Private Sub bgwkSync_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkSync.RunWorkerCompleted
        Cancel_Button.Enabled = True
        ' An exception not caught in DoWork is used only when no specific error was already
        ' recorded.
        If e.Error IsNot Nothing AndAlso _szError = "" Then _szError = e.Error.Message
        ' Success closes the form at once; on failure the dialog stays open and Cancel is
        ' re-enabled so the user can read the error.
        If _szError = "" Then
            Me.Close()
        Else
            lblMainMsg.ForeColor = Color.Red
            lblMainMsg.Text = _szError
            lblMsg.Text = lblMsg.Text + _szError + vbCrLf
            pbProgress.Visible = False
        End If
    End Sub

End Class
