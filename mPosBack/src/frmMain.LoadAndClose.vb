Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the shared settings first, then enables the menu for the user's rights. The receipt
    ''' timer runs only for the store key that the POS screen starts it for.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call InitVal()
        Call DoUserAccessPermission()
        Call DoVisibleMenu()

        If clsKeyCode.GetKeyCode = "C7yR" Then
            tmAlterRcp.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs the close confirmation. The window stays open when the user picks Cancel; otherwise the
    ''' global main-window reference is released.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If lcbExit Then Return

        ' Prompts only when the close has not already been cancelled, so the user is not asked
        ' about a close that will not happen.
        If e.Cancel = False Then
            ' The prompt text is looked up from the language resources, so it follows the current
            ' UI language.
            If MsgBox(mdTools.mdGetLangString("resLang", "AreYouSureToClose", ""), vbInformation + vbOKCancel) = vbCancel Then
                e.Cancel = True
                ' Returns before the reference is cleared, so a cancelled close keeps mdMain.fMain
                ' pointing at this still-open window.
                Exit Sub
            End If
        End If

        If e.Cancel Then Exit Sub

        ' Reached only after the prompt was accepted, so mdMain.fMain no longer points
        ' at this window.
        mdMain.fMain = Nothing
    End Sub


End Class
