''' <summary>
''' Modal dialog that lets the logged-in user change their password, with both boxes preloaded with
''' a sentinel text. On OK, SavePassword validates the two boxes and, if the text was changed, sends
''' one SQL batch that rejects a password already held by another user and otherwise stores the
''' encrypted value. The dialog closes with OK only when SavePassword returns True; a failed check
''' leaves it open for correction.
''' </summary>
Public Class dlgChangePassword
    ''' <summary>
    ''' Sentinel preloaded into both boxes; if it is still there on OK, no database write happens
    ''' and the save counts as successful.
    ''' </summary>
    Private Const _szDummyPw As String = "~![}{~%*"
    Private _nUsrid As Int32 = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If SavePassword(_nUsrid) = False Then
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChangePassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgChangePassword))
        _nUsrid = glUsrid
        txtName.Text = glUsrName
        txtPw.Text = _szDummyPw
        txtVerPw.Text = _szDummyPw
    End Sub

    Public Function SavePassword(ByVal id As Integer) As Boolean
        SavePassword = False
        If txtPw.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "PasswordCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' Both values are trimmed before comparing, so "1234 " and "1234" count as a match.
        If txtPw.Text.Trim <> txtVerPw.Text.Trim Then
            MsgBox(mdTools.mdGetLangString("Global", "UserPasswordVerifyError", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If
        mdUtil.mdWait(True)

        ' Database work runs only when the user replaced the sentinel.
        If _szDummyPw <> txtPw.Text.Trim Then

            Dim sSQLQU As String = ""
            ' Branch 9999 or 0 checks duplicates only within that branch and updates TUser. Any
            ' other branch checks duplicates across every user, then inserts or updates the user's
            ' TUsrFingerPnt row.
            If (gnBchid = 9999 OrElse gnBchid = 0) Then
                sSQLQU = " declare @Count int " & vbCrLf
                sSQLQU += " select @Count=(Select count(*) From VUser Where usrid<>" & id & " AND usrPassword=N'" & mdDBUtil.mdSQLMkStr(clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim)) & "' AND bchid=" & gnBchid & ") " & vbCrLf
                ' On a duplicate, the batch returns the localized message text and stops before
                ' any write.
                sSQLQU += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PasswordAlreadyExist", "")) & "' RETURN END " & vbCrLf
                sSQLQU += " UPDATE TUser SET usrPassword=N'" & mdDBUtil.mdSQLMkStr(clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim)) & "' where usrid=" & id
            Else
                sSQLQU = " declare @Count int " & vbCrLf
                sSQLQU += " select @Count=(Select count(*) From VUser Where usrid<>" & id & " AND usrPassword=N'" & mdDBUtil.mdSQLMkStr(clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim)) & "') " & vbCrLf
                sSQLQU += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PasswordAlreadyExist", "")) & "' RETURN END " & vbCrLf

                sSQLQU += " select @Count=(Select count(*) From TUsrFingerPnt where usrid=" & id & ")" & vbCrLf
                sSQLQU += " if @Count=0 BEGIN  " & vbCrLf
                sSQLQU += " INSERT INTO TUsrFingerPnt (usrPassword,usrid,bchid) VALUES(N'" & mdDBUtil.mdSQLMkStr(clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim)) & "'," & id & "," & gnBchid & ") "
                sSQLQU += " END ELSE BEGIN " & vbCrLf
                sSQLQU += " UPDATE TUsrFingerPnt SET usrPassword=N'" & mdDBUtil.mdSQLMkStr(clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim)) & "' where usrid=" & id
                sSQLQU += " END  " & vbCrLf
                sSQLQU += " SELECT 1 " & vbCrLf
            End If

            Dim nval = mdSqlComm.mdSQLTransEndRet(sSQLQU)
            ' A String result is the duplicate message; any other result, including Integer 1, is
            ' treated as success.
            If TypeOf nval Is Integer Then
            ElseIf TypeOf nval Is String Then
                MsgBox(nval, MsgBoxStyle.Exclamation)
                mdUtil.mdWait(False)
                Exit Function
            End If
        End If
        SavePassword = True
        mdUtil.mdWait(False)
    End Function

    ''' <summary>
    ''' Lets only digits and Backspace through; for example, typing "a" sets Handled and the key is
    ''' dropped, while "5" is accepted.
    ''' </summary>
    Private Sub txtPw_TextChanged(ByVal sender As Object, e As KeyPressEventArgs) Handles txtPw.KeyPress, txtVerPw.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then Exit Sub
        Dim bIsNumber As Boolean = Char.IsDigit(e.KeyChar)
        If bIsNumber = False Then e.Handled = True

    End Sub

End Class
