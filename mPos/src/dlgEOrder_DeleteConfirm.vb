''' <summary>
''' A confirmation dialog that makes the user pick one of two mutually exclusive actions before
''' confirming. Clicking btCancelAll sets _nType to 1 and clicking btUnclaim sets it to 2; the
''' chosen button shows a checkbox image and the other button's image is cleared. On load the choice
''' is reset to 0. OK closes with DialogResult.OK only once _nType is 1 or 2, and _nType is public
''' so it can still be read after closing.
''' </summary>
Public Class dlgEOrder_DeleteConfirm
    Public _nType As Integer = 0
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub dlgMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgEOrder_DeleteConfirm))
        ' Passing btNo as sender matches neither option button, so the Else branch runs. This sets
        ' _nType to 0 and clears both images, even if _nType was set before the dialog was shown.
        btCancel_ClickButtonArea(btNo, Nothing)
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' A value of 0, or any value other than 1 or 2, means no choice was made, so the dialog
        ' stays open.
        If _nType <> 1 AndAlso _nType <> 2 Then
            dlgMsgBox.ShowMsg(Me, "Must Choose one action.", MsgBoxStyle.OkOnly)
            Return
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNo.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancelAll.ClickButtonArea, btUnclaim.ClickButtonArea
        If Sender.Equals(btCancelAll) Then
            _nType = 1
            btCancelAll.SideImage = Global.mPos.My.Resources.Resources.checkbox_56
            ' The other button's image is disposed and cleared, so only one option ever shows a
            ' check.
            If btUnclaim.SideImage IsNot Nothing Then
                btUnclaim.SideImage.Dispose()
                btUnclaim.SideImage = Nothing
            End If
        ElseIf Sender.Equals(btUnclaim) Then
            _nType = 2
            btUnclaim.SideImage = Global.mPos.My.Resources.Resources.checkbox_56
            If btCancelAll.SideImage IsNot Nothing Then
                btCancelAll.SideImage.Dispose()
                btCancelAll.SideImage = Nothing
            End If
        Else
            _nType = 0
            If btCancelAll.SideImage IsNot Nothing Then
                btCancelAll.SideImage.Dispose()
                btCancelAll.SideImage = Nothing
            End If
            If btUnclaim.SideImage IsNot Nothing Then
                btUnclaim.SideImage.Dispose()
                btUnclaim.SideImage = Nothing
            End If
        End If
    End Sub
End Class
