''' <summary>
''' Lets the user pick a customer and set that customer's password, stored in encrypted form in
''' TCst. Choosing a customer through the list dialog stores its id in _nCstid and shows its name.
''' OK passes that id to SavePassword, which validates the two entries, runs an UPDATE followed by a
''' row count, and returns True only when that count is above zero. The dialog closes with OK only
''' on that success.
''' </summary>
Public Class dlgCstResetPwd
    Private Const _szDummyPw As String = "~![}{~%*"
    ''' <summary>
    ''' Customer id targeted by the UPDATE; stays 0 until a customer is chosen.
    ''' </summary>
    Dim _nCstid As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' On failure the dialog stays open so the entries can be corrected.
        If SavePassword(_nCstid) = False Then
            Return
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChangePassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgCstResetPwd))
    End Sub

    Function SavePassword(ByVal id As Integer) As Boolean
        Dim bResult As Boolean = False
        Dim dt As DataTable
        '--------------------------------------------------------------------------
        If txtPw.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "PasswordCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If
        ' Both entries are compared trimmed, and the trimmed text is what gets encrypted.
        If txtPw.Text.Trim <> txtVerPw.Text.Trim Then
            MsgBox(mdTools.mdGetLangString("Global", "UserPasswordVerifyError", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If


        mdUtil.mdWait(True)

        Dim szSQL As String = ""
        ' The encrypted value has single quotes doubled so it fits inside the N'' literal.
        szSQL += " UPDATE TCst SET cstPassword=N'" & Replace(clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim), "'", "''") & "'" & " WHERE cstid=" & id & vbCrLf

        ' SELECT @@ROWCOUNT makes the batch return a row, whose first cell is read below as an Integer;
        ' a count above zero means success.
        szSQL += " SELECT @@ROWCOUNT " & vbCrLf

        dt = New DataTable

        ' Branch id 9999 or 0 always runs locally; otherwise the cloud path is used when the key
        ' code matches or a company code is set.
        If mdConst.gnBchid = 9999 OrElse mdConst.gnBchid = 0 Then
            mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode = "AhF7R4" OrElse Not clsCommon.GetCompanyCode = "" Then
            mdSqlComm.mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else
            mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)
        End If

        ' A String in the first cell is shown as a message; an Integer count of zero returns False
        ' without any message.
        If TypeOf (dt(0)(0)) Is Integer AndAlso CInt(dt(0)(0)) > 0 Then
            bResult = True
        ElseIf TypeOf (dt(0)(0)) Is String Then
            MsgBox(dt(0)(0), MsgBoxStyle.Exclamation)
        End If

        mdUtil.mdWait(False)

        Return bResult
    End Function


    Private Sub btCstSel_Click(sender As Object, e As EventArgs) Handles btCstSel.Click
        Dim dlg As New dlgCstListSel
        dlg._nCstType = enumTCstType.Personal
        dlg._nViewType = enumTCstViewType.Cst
        With dlg
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Only an OK result replaces the stored id and name, so cancelling keeps the
                ' earlier choice.
                _nCstid = ._id
                txtName.Text = ._szCstName
            End If
        End With
    End Sub
End Class
