Imports Xunit

' frmMain, the back office's main window, made as mdMain makes it after the login: its menu opens
' each job's form inside the window.
Public Class MainMenuTests

    <Fact>
    Public Sub MenuItemOpensItsFormOnceInTheMainWindow()
        UseNewDatabase("mPosBackMainMenuTest")
        Dim frm As New frmMain
        mdMain.fMain = frm
        frm.Show()
        ' The admin's rights enable the item; a second click brings the open list to the front.
        frm.MnMainUserAccounts.PerformClick()
        frm.MnMainUserAccounts.PerformClick()
        Dim child As Form = Assert.Single(frm.MdiChildren)
        Assert.IsType(Of frmUserList)(child)
        Assert.Equal("User Accounts", child.Text)

        ' Closing asks first; once confirmed, the main window reference is let go.
        Assert.Equal(1, AnswerMessageBoxes(Sub() frm.Close()))
        Assert.Null(mdMain.fMain)
    End Sub

End Class
