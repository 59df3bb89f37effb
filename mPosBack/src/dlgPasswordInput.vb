' A modal dialog that checks an entered password or card value against active users and grants or
' refuses one permission, chosen by the check type the caller sets in _enumCheckType before
' showing it. The OK button calls DoLogon. On success the dialog sets DialogResult OK and closes,
' and the caller then reads _usrName, _usrCommLevel and, for GetUserInfo, _usrid. Cancel closes
' with DialogResult Cancel. The error label is cleared on load and on every edit of the password
' box.
Imports System.Windows.Forms

Public Class dlgPasswordInput
    ''' <summary>
    ''' Only the GetUserInfo check fills this field. Other checks leave it unchanged.
    ''' </summary>
    Public _usrid As Integer
    Public _usrName As String
    Public _usrCommLevel As String
    ''' <summary>
    ''' The caller must set this before showing the dialog. If it is Non, DoLogon returns False even
    ''' when a user is found, because no branch handles that value.
    ''' </summary>
    Public _enumCheckType As enumCheckType

    Public Enum enumCheckType
        Non = 0
        CheckUserCommLevel = 1
        CheckUserLevelCanVoidPurchaseInOut
        CheckUserLevelCanVoidBranchesStockTrans
        CheckUserLevelCanVoidSalesinvoice
        CheckUserPassword
        CheckUserLevelCanVoidStockDeposit
        CheckUserLevelCanDoEorderTableQRcode
        GetUserInfo
    End Enum

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim Result As Boolean

        ' Blank or whitespace-only input keeps the dialog open and shows no message.
        If txtPassword.Text.Trim = "" Then
            Exit Sub
        End If

        Result = DoLogon(txtPassword.Text)
        If Not Result Then
            Exit Sub
        End If

        ' This is reached only when DoLogon returns True. A failed check keeps the dialog open so
        ' the user can retry.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgPasswordInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Localizes the form's texts, then clears any leftover error text.
        Call mdTools.mdChgCulture(Me, GetType(dlgPasswordInput))
        lbError.Text = ""

    End Sub

    Function DoLogon(ByVal szPassword As String) As Boolean

        If szPassword = "" Then Return False
        Dim bResult As Boolean, Result As Boolean
        Dim szSQL As String = ""
        Dim tableUser As New DataTable()
        '---
        Result = False
        ' The password is encrypted before the comparison. Its quotes are then doubled so the
        ' encrypted text can sit inside the SQL string literals below.
        szSQL = clsKeyCode.GetPasswordEncrypt(szPassword)
        szSQL = Replace(szSQL, "'", "''")

        ' Branch 9999 limits the lookup to users of that branch, while any other branch searches
        ' all users. Matching either the password column or the card column lets a card value be
        ' entered in place of a password.
        If gnBchid = 9999 Then
            szSQL = "Select usrid,usrLevel,usrName,usrCommLevel,usrRptLevel, usrLevel2, usrRptLevel2 from VUser where bchid=" & gnBchid & " and usrActive<>0 and (usrPassword='" & szSQL & "' or usrMegnaticCard='" & szSQL & "')"
        Else
            szSQL = "Select usrid,usrLevel,usrName,usrCommLevel,usrRptLevel, usrLevel2, usrRptLevel2 from VUser where usrActive<>0 and (usrPassword='" & szSQL & "' or usrMegnaticCard='" & szSQL & "')"
        End If

        ' If the query fails, the method returns False without setting any error text.
        bResult = mdSQLFillData(szSQL, tableUser, Nothing)

        If Not bResult Then
            Return False
        End If

        ' Only the first matching row is used, even if several users share the same credential.
        If tableUser.Rows.Count > 0 Then

            If _enumCheckType = enumCheckType.CheckUserCommLevel Then
                ' The check passes when the comm level is 4 or lower. For example, level 3 passes
                ' and level 5 fails.
                If CLng(tableUser.Rows(0).Item("usrCommLevel")) <= 4 Then
                    _usrCommLevel = CStr(CLng(tableUser.Rows(0).Item("usrCommLevel")))
                    _usrName = tableUser.Rows(0).Item("usrName")
                    Result = True
                End If

            ElseIf _enumCheckType = enumCheckType.CheckUserLevelCanVoidPurchaseInOut Then
                ' Tests one bit of the 64-bit usrLevel mask. CLng(2 ^ 32) is 4294967296, so a
                ' usrLevel of 4294967296 passes and 4294967295 fails.
                If (CLng(tableUser.Rows(0).Item("usrLevel")) And CLng(2 ^ 32)) <> 0 Then
                    _usrCommLevel = ""
                    _usrName = tableUser.Rows(0).Item("usrName")
                    Result = True
                End If

            ElseIf _enumCheckType = enumCheckType.CheckUserLevelCanVoidBranchesStockTrans Then
                If (CLng(tableUser.Rows(0).Item("usrLevel")) And CLng(2 ^ 38)) <> 0 Then
                    _usrCommLevel = ""
                    _usrName = tableUser.Rows(0).Item("usrName")
                    Result = True
                End If

            ElseIf _enumCheckType = enumCheckType.CheckUserLevelCanVoidSalesinvoice Then
                If (CLng(tableUser.Rows(0).Item("usrLevel")) And CLng(2 ^ 7)) <> 0 Then
                    _usrCommLevel = ""
                    _usrName = tableUser.Rows(0).Item("usrName")
                    Result = True
                End If

            ElseIf _enumCheckType = enumCheckType.CheckUserPassword Then
                _usrCommLevel = ""
                _usrName = tableUser.Rows(0).Item("usrName")
                ' Succeeds only when the password belongs to the user already named in glUsrName.
                If glUsrName = _usrName Then Result = True
            ElseIf _enumCheckType = enumCheckType.CheckUserLevelCanVoidStockDeposit Then
                If (CLng(tableUser.Rows(0).Item("usrLevel")) And CLng(2 ^ 42)) <> 0 Then
                    _usrCommLevel = ""
                    _usrName = tableUser.Rows(0).Item("usrName")
                    Result = True
                End If

            ElseIf _enumCheckType = enumCheckType.CheckUserLevelCanDoEorderTableQRcode Then
                ' This check reads usrLevel2 instead of usrLevel. Bit 2 has the value 4, so a
                ' usrLevel2 of 6 passes and 3 fails.
                If (CLng(tableUser.Rows(0).Item("usrLevel2")) And CLng(2 ^ 2)) <> 0 Then
                    _usrCommLevel = ""
                    _usrName = tableUser.Rows(0).Item("usrName")
                    Result = True
                End If
            ElseIf _enumCheckType = enumCheckType.GetUserInfo Then
                ' Unlike the other branches, this one succeeds for any found user and also returns
                ' usrid.
                Me._usrCommLevel = CStr(mdVal(tableUser.Rows(0).Item("usrCommLevel")))
                Me._usrName = tableUser.Rows(0).Item("usrName")
                Me._usrid = tableUser.Rows(0).Item("usrid")
                Result = True
            End If
        Else
            lbError.Text = "Invalid Password!"
            Return False
        End If

        ' Every found user reaches this line, whether or not the check passed. Result alone
        ' decides the return value.
        lbError.Text = "No Permission!"
        Return Result

    End Function

    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged
        ' Clears the error message as soon as the user edits the password.
        lbError.Text = ""
    End Sub
End Class
