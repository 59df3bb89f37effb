Imports System.IO
Imports Xunit

' Tools > Send Log File (dlgSendLogFile): the logs of the work folder, zipped by PKZIPC.exe from the
' program's folder, go up to the cloud server's log upload page (upload1.aspx), which the web proxy
' (stubs/MessageHub) hands on to the HQ stand-in, which keeps them in its data folder. (The database's
' backup that goes with them is made by the program started again with -runbackup, which under the
' test runner is the runner: the backup itself is tried in HqSyncTests' -schedulebackup.)
Public Class SendLogFileTests

    Private Const DBName As String = "mPosBackSendLogTest"

    ' The HQ stand-in's upload folder, as its start.sh chooses its data folder.
    Private Shared Function UploadFolder() As String
        Dim szDir As String = Environment.GetEnvironmentVariable("HQ_DATA")
        If String.IsNullOrEmpty(szDir) Then szDir = If(Environment.UserName = "root", "/var/lib/mpos-hqwebsvc", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local/share/mpos-hqwebsvc"))
        Return Path.Combine(szDir, "upload")
    End Function

    <Fact>
    Public Sub LogFileZipReachesTheUploadPage()
        UseDatabase(DBName)
        Dim dtStart As Date = Now.AddSeconds(-1)
        Dim szLine As String = NewNumber("Send Log File test ")
        clsCommon.LogException(szLine, Nothing)
        PutPKZIPC() ' the logs are zipped with it
        Dim szError As String = Nothing
        Dim nMsg As Integer = 0
        MenuJobTests.OnMain(Sub(main)
                                nMsg = WhenShown(Of dlgSendLogFile)(Sub(dlg)
                                                                        ' It works in the background; an error leaves it open with its Close button.
                                                                        Dim dtEnd As Date = Now.AddMinutes(2)
                                                                        While dlg.Visible AndAlso Not dlg.btClose.Visible AndAlso Now < dtEnd
                                                                            Application.DoEvents()
                                                                            Threading.Thread.Sleep(50)
                                                                        End While
                                                                        If dlg.Visible Then szError = dlg.txtMsg.Text
                                                                    End Sub, Sub() main.SendLogFileToolStripMenuItem.PerformClick())
                            End Sub)
        Assert.Null(szError)
        Assert.Equal(1, nMsg) ' sent
        ' mPos_<date>_<time>_<company>_<branch>.zip, with the program's log in it.
        Dim szZip As String = Assert.Single(Directory.GetFiles(UploadFolder(), "mPos_*_MyCompany_0.zip").Where(Function(s) File.GetLastWriteTime(s) >= dtStart))
        Using zip As Compression.ZipArchive = Compression.ZipFile.OpenRead(szZip), sr As New StreamReader(zip.GetEntry("LogmPos.txt").Open())
            Assert.Contains(szLine, sr.ReadToEnd())
        End Using
    End Sub

End Class
