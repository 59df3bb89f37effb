''' <summary>
''' The programs' message box: a dialog with large buttons for the touch screens, shown with the
''' MsgBox styles (buttons, icon, default button) and answering with a MsgBoxResult.
''' </summary>
Public Class dlgMsgBox
    ''' <summary>
    ''' Each call builds a fresh dialog. SetStyle turns the style bits into buttons, an icon and a
    ''' default button, and stores each button's answer in its Tag. A click copies that Tag here
    ''' before the dialog closes, and ShowMsg returns it. If the dialog closes without a button
    ''' click, Ok is returned.
    ''' </summary>
    Private _nResult As MsgBoxResult = MsgBoxResult.Ok

    Public Shared Function ShowMsg(ByVal fOwner As IWin32Window, ByVal szMsg As String, _
                                   Optional ByVal nStyle As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Using dlg As New dlgMsgBox
            dlg.Text = Application.ProductName
            dlg.lbMsg.Text = szMsg
            dlg.SetStyle(nStyle)
            dlg.ShowDialog(fOwner)
            ' The dialog is disposed only after the answer has been read.
            Return dlg._nResult
        End Using
    End Function

    Private Sub SetStyle(ByVal nStyle As MsgBoxStyle)
        Dim aResult() As MsgBoxResult
        ' The low three bits choose the buttons. For example YesNo plus Question is 4 + 32 = 36,
        ' and 36 And 7 = 4. Any unlisted value gives a single OK.
        Select Case nStyle And 7
            Case MsgBoxStyle.OkCancel : aResult = {MsgBoxResult.Ok, MsgBoxResult.Cancel}
            Case MsgBoxStyle.AbortRetryIgnore : aResult = {MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore}
            Case MsgBoxStyle.YesNoCancel : aResult = {MsgBoxResult.Yes, MsgBoxResult.No, MsgBoxResult.Cancel}
            Case MsgBoxStyle.YesNo : aResult = {MsgBoxResult.Yes, MsgBoxResult.No}
            Case MsgBoxStyle.RetryCancel : aResult = {MsgBoxResult.Retry, MsgBoxResult.Cancel}
            Case Else : aResult = {MsgBoxResult.Ok}
        End Select

        ' Buttons fill from bt1 in answer order, and the unused ones are hidden.
        Dim aButton() As Button = {bt1, bt2, bt3}
        For i As Integer = 0 To aButton.Length - 1
            aButton(i).Visible = i < aResult.Length
            If i < aResult.Length Then
                aButton(i).Tag = aResult(i)
                ' Ok.ToString gives "Ok", hence the special label.
                aButton(i).Text = If(aResult(i) = MsgBoxResult.Ok, "OK", aResult(i).ToString)
                ' Escape answers Cancel, or the only button when there is just one.
                If aResult(i) = MsgBoxResult.Cancel OrElse aResult.Length = 1 Then Me.CancelButton = aButton(i)
            End If
        Next
        ' DefaultButton2 and DefaultButton3 are 256 and 512.
        Dim nDefault As Integer = Math.Min((nStyle And &H300) \ &H100, aResult.Length - 1)
        ' The index is clamped to the buttons shown. DefaultButton3 with YesNo gives 2, which
        ' becomes 1.
        Me.AcceptButton = aButton(nDefault)
        Me.ActiveControl = aButton(nDefault)

        ' Bits 16 to 64 pick the icon. With none set, the image is left as it was.
        Select Case nStyle And &H70
            Case MsgBoxStyle.Critical : picIcon.Image = SystemIcons.Error.ToBitmap
            Case MsgBoxStyle.Question : picIcon.Image = SystemIcons.Question.ToBitmap
            Case MsgBoxStyle.Exclamation : picIcon.Image = SystemIcons.Warning.ToBitmap
            Case MsgBoxStyle.Information : picIcon.Image = SystemIcons.Information.ToBitmap
        End Select
    End Sub

    Private Sub bt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1.Click, bt2.Click, bt3.Click
        ' DialogResult only closes the modal dialog. The real answer is the Tag.
        _nResult = CType(sender, Button).Tag
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
