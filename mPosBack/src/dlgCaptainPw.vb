''' <summary>
''' Collects a numeric password or card number from the on-screen pad or the keyboard Enter key,
''' then checks it according to _nViewType, which the caller sets before showing the dialog. In the
''' two captain modes a matching user is enough. In the permission modes the user's level flags are
''' looked up, and one bitmask chosen per mode must overlap them. A passed check closes the dialog
''' with OK and leaves the matched name in _szUserName for the caller; a failed check clears the
''' entry so the user can retry.
''' </summary>
Public Class dlgCaptainPw
    Public Enum enumViewType
        CaptainByPassword
        CaptainByCardNumber
        PermissionPrintOriginalReceipt 'reprint OR
        PermissionRePrintKitchen 'reprint Kitchen For Update
        PermissionEditItemAfterSend 'edit item (price,... /after send to kitchen)
        PermissionOpenDrawer 'open cash drawer
        PermissionViewCustList
        PermissionDeleteItemAfterSend 'delete item after send
        PermissionDeleteAllAfterSend
        PermissionDeleteBeforeSend
        PermissionChangeOrderUser
    End Enum

    ''' <summary>
    ''' Chosen by the caller before the dialog is shown; it decides both the title and which check
    ''' CheckUserName runs.
    ''' </summary>
    Public _nViewType As dlgCaptainPw.enumViewType
    ''' <summary>
    ''' Holds the matched name after any lookup. A permission failure can leave a found name here,
    ''' so read it only after DialogResult is OK.
    ''' </summary>
    Public _szUserName As String

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub dlgUsrPw_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgCaptainPw))
        CtlPadNum1.TextBoxControl = txtPw
        CtlPadNum1.KeyMinus = False
        CtlPadNum1.KeyDot = False

        ' Every mode other than the two captain modes is a permission check.
        If _nViewType = enumViewType.CaptainByPassword _
            Or _nViewType = enumViewType.CaptainByCardNumber Then
            lbTitle.Text = "Captain Identity"
        Else
            lbTitle.Text = "Input Permission"
        End If

        txtPw.Focus()
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        ' The pad sends either a command word ("enter", "clear", "back") or a digit string. A
        ' failed check empties the box but keeps the dialog open.
        If szNum = "enter" Then
            If CheckUserName(txtPw.Text) = True Then
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                txtPw.Text = ""
            End If
        ElseIf szNum = "clear" Then
            ' Clear works in two stages: the first press empties the box, and a press on an empty
            ' box closes the dialog with Cancel.
            If txtPw.Text = "" Then
                DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            Else
                txtPw.Text = ""
            End If
        ElseIf szNum = "back" Then
        Else
            ' Removes any selected characters before the digit is appended at the end.
            txtPw.SelectedText = ""
            txtPw.Text = txtPw.Text & szNum
        End If
    End Sub

    Private Sub txtPw_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPw.KeyDown
        ' Stops Enter from going on to KeyPress, whatever modifier keys are held.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True ' Key press No use
        End If

        ' KeyData matches only a bare Enter, so Shift+Enter is swallowed but not validated.
        If e.KeyData = Keys.Enter Then
            e.Handled = True

            If CheckUserName(txtPw.Text) = True Then
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                txtPw.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the entry passes the check for the current mode. An empty entry fails
    ''' without a message.
    ''' </summary>
    Private Function CheckUserName(ByVal szPassword As String) As Boolean
        Dim nLevel As mdConst.enumUsrLevel
        Dim nRptLevel As mdConst.enumUsrRptLevel
        Dim nLevel2 As mdConst.enumUsrLevel2
        Dim nRptLevel2 As mdConst.enumUsrRptLevel2

        CheckUserName = False
        If szPassword = "" Then Exit Function

        ' The captain modes jump straight to success once a name is found and skip the level
        ' checks.
        If _nViewType = enumViewType.CaptainByPassword Then
            _szUserName = mdLogon.mdGetUser(txtPw.Text)
            If _szUserName = "" Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "WrongUser", ""), _
                                  MsgBoxStyle.OkOnly)
                Exit Function
            End If
            GoTo HERE
        ElseIf _nViewType = enumViewType.CaptainByCardNumber Then
            _szUserName = mdLogon.mdGetUserByCardNum(txtPw.Text)
            If _szUserName = "" Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "WrongUser", ""), _
                                  MsgBoxStyle.OkOnly)
                Exit Function
            End If
            GoTo HERE
        End If

        ' The level variables passed here are what the permission mask is tested against below.
        _szUserName = mdLogon.mdGetUserLevel(txtPw.Text, nLevel, nRptLevel, nLevel2, nRptLevel2)
        If _szUserName = "" Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "WrongUser", ""), _
                              MsgBoxStyle.OkOnly)
            Exit Function
        End If

        Dim nPermission As Long
        ' Selects which level field is tested. Only PermissionChangeOrderUser tests nLevel2.
        Dim bLevel1 As Boolean = True
        Select Case _nViewType
            Case enumViewType.PermissionPrintOriginalReceipt
                nPermission = 281474976710656L
            Case enumViewType.PermissionRePrintKitchen
                nPermission = 32L
            Case enumViewType.PermissionEditItemAfterSend
                nPermission = 4L
            Case enumViewType.PermissionOpenDrawer
                nPermission = 16384L
            Case enumViewType.PermissionViewCustList
                nPermission = 9007199254740992L
            Case enumViewType.PermissionDeleteItemAfterSend
                nPermission = 8L
            Case enumViewType.PermissionDeleteAllAfterSend
                nPermission = 536870912L
            Case enumViewType.PermissionDeleteBeforeSend
                nPermission = 4611686018427387904L
            Case enumViewType.PermissionChangeOrderUser
                bLevel1 = False
                nPermission = 16L
            ' Reached by any enum value without a mask case here.
            Case Else
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PermissionNotFound", ""), _
                                  MsgBoxStyle.OkOnly)
                Exit Function
        End Select

        If bLevel1 = True Then
            ' For example, PermissionEditItemAfterSend uses mask 4. An nLevel of 6 gives 6 And 4 =
            ' 4, which passes. An nLevel of 3 gives 0 and fails with no message shown.
            If (nLevel And nPermission) <> 0 Then
                GoTo HERE
            End If
            Exit Function
        Else
            ' A nonzero overlap falls through to the shared success label.
            If (nLevel2 And nPermission) = 0 Then
                Exit Function
            End If
        End If

HERE:
        CheckUserName = True
    End Function

End Class
