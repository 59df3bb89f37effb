' Tests logging in and out of the retail POS screen against one POS started once per class through
' the shared flag. Every test calls Start first and then logs in with a password. The tests cover
' the admin log-in and exit, a refused password, the back office hand-over, and the idle log-out.
' The idle test changes a setting in both the database and memory, and restores it whatever
' happens.
Imports Xunit

' Logging in at frmOrder_Login, leaving the POS screen, the back office hand-over and the
' automatic log-out.
Public Class LoginTests

    Private Shared _bStarted As Boolean = False

    Private Shared Sub Start()
        If _bStarted Then Exit Sub
        StartPos("mPosLoginTest", enumStartUpType.POS_RetailBarcode)
        _bStarted = True
    End Sub

    <Fact>
    Public Sub LogInShowsThePosScreenAndExitComesBack()
        Start()
        Dim fLogin As frmOrder_Login = LogIn("1234")
        Dim f As frmMainRetail = _fOrder_Retail
        Assert.True(f.Visible)
        Assert.False(fLogin.Visible)
        Assert.Equal("admin", f.lbLoginUser.Text)

        f.btExit.PerformClick()
        Assert.False(f.Visible)
        Assert.True(fLogin.Visible)
        Assert.Equal("", fLogin.txtPassword.Text)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedAndBackOfficeHandsOver()
        Start()
        Dim fLogin As frmOrder_Login = LogIn("9999")
        Assert.Equal("Wrong Password", fLogin.lbMsg.Text)
        Assert.True(fLogin.Visible)

        fLogin.txtPassword.Text = "1234"
        fLogin.btMain.PerformClick()
        Assert.Equal(enumLoginType.TypeMain, gLoginType)
        ' After the hand-over the login form may be closed or only hidden, and either state
        ' passes.
        Assert.True(fLogin.IsDisposed OrElse Not fLogin.Visible)
    End Sub

    <Fact>
    Public Sub IdleScreenLogsOutAfterTheSetTime()
        Start()
        ' Advanced Setting's auto-logout, in seconds (TCommon 120).
        mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=@p0 WHERE comid=120 ", 1)
        Try
            Dim fLogin As frmOrder_Login = LogIn("1234")
            Dim f As frmMainRetail = _fOrder_Retail
            Assert.True(f.Visible)
            ' With the log-out set to 1 second, this waits up to 5 seconds and pumps messages so
            ' the screen's timer can fire.
            Dim dtEnd As Date = Now.AddSeconds(5)
            Do While f.Visible AndAlso Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.False(f.Visible)
            Assert.True(fLogin.Visible)
        Finally
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=0 WHERE comid=120 ")
            gnAutoLogoutInterval = 0
        End Try
    End Sub

End Class
