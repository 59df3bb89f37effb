''' <summary>
''' Shows a dialog that asks for a queue number and a dine-in or take-away choice, and hands both
''' back in _szTableNo, with a "TA" prefix marking take-away. The caller may set _szTableNo before
''' the dialog opens. On load, DispDetail either splits that value back into the choice and the
''' number, or, when it is empty, selects dine-in and, in automatic mode, fills in a number from
''' clsCommon.GetQueueNo. The on-screen pad and the form's key presses both write into txtNumber. OK
''' builds the result only when both a number and a choice are present.
''' </summary>
Public Class dlgOrder_Queue

    Private _bInit As Boolean = False
    ''' <summary>
    ''' Holds the choice: 0 means none, 1 take-away and 2 dine-in; btOK_Click rejects 0.
    ''' </summary>
    Private _nTakeAway As Integer = 0
    ''' <summary>
    ''' The caller reads this after OK: take-away with number 12 gives "TA12", and dine-in with 12
    ''' gives "12".
    ''' </summary>
    Public _szTableNo As String = ""

    Private Sub dlgOrder_SpTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgOrder_Queue))

        CtlPadNum1.TextBoxControl = txtNumber
        CtlPadNum1.KeyMinus = False


        lbTitle.Text = mdTools.mdGetLangString(Me.Name, "EnterQueueNo", "")

        DispDetail()

        _bInit = True
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Sub DispDetail()

        ' An empty value marks a new order, so Cancel is disabled and the user can only leave
        ' through OK.
        If _szTableNo = "" Then
            If gnQueueNoType = enumQueueNoType.Auto Then
                txtNumber.Text = clsCommon.GetQueueNo.ToString
            End If
            btCancel.Enabled = False
            btDineIn_ClickButtonArea(btDineIn, Nothing)

        Else
            If _szTableNo.StartsWith("TA") Then
                _nTakeAway = 1
                btDineIn_ClickButtonArea(btTakeAway, Nothing)
            Else
                _nTakeAway = 2
                btDineIn_ClickButtonArea(btDineIn, Nothing)
            End If

            ' Replace removes every "TA" in the value, not just the prefix, so "TA12" becomes
            ' "12".
            txtNumber.Text = _szTableNo.Replace("TA", "")
        End If
        ' In automatic mode the number is already set, so the text box and the pad are both locked
        ' against edits.
        If gnQueueNoType = enumQueueNoType.Auto Then
            txtNumber.ReadOnly = True
            CtlPadNum1.Enabled = False
        Else
            txtNumber.ReadOnly = False
            CtlPadNum1.Enabled = True
        End If
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick

        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtNumber.Text = ""
        ElseIf szNum = "back" Then
            If txtNumber.Text.Length = 0 Then
                Exit Sub
            End If
            ' Drops the last character, so "123" becomes "12"; the check above keeps an empty box
            ' from calling Substring with length -1.
            txtNumber.Text = txtNumber.Text.Substring(0, txtNumber.Text.Length - 1)
        Else
            ' Deletes any selected text first, then appends the digit at the end of the box.
            txtNumber.SelectedText = ""
            txtNumber.Text += szNum
        End If

    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub dlgBarcode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Keys typed while the text box has focus or is read-only are left to it; other keys are routed into it.
        If ActiveControl.Equals(txtNumber) OrElse txtNumber.ReadOnly Then

        Else
            ' ChrW(8) is the backspace key, which trims one character the same way the pad's
            ' "back" key does.
            If e.KeyChar = ChrW(8) Then
                If txtNumber.Text.Length = 0 Then
                    Exit Sub
                End If
                txtNumber.Text = txtNumber.Text.Substring(0, txtNumber.Text.Length - 1)
            Else
                txtNumber.Focus()
                txtNumber.Text += e.KeyChar
                ' Puts the caret at the end so that later typing continues after the appended
                ' character.
                txtNumber.SelectionStart = txtNumber.Text.Length
            End If

        End If

    End Sub

    Private Sub frmOrder_Login_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtNumber.Focus()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click

        If txtNumber.Text.Trim = "" Then
            dlgMsgBox.ShowMsg(Me, "Queue No Cannot Empty", vbOKOnly)
            Exit Sub
        End If

        If _nTakeAway = 0 Then
            dlgMsgBox.ShowMsg(Me, "Choose Dine In or Take Away", vbOKOnly)
            Exit Sub
        End If


        ' Trimming is done here, so " 7 " with take-away chosen becomes "TA7".
        _szTableNo = If(_nTakeAway = 1, "TA", "") + txtNumber.Text.Trim


        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and Sender decides which choice is set; any other sender
    ''' clears both. The chosen button gets the checkbox image, and the other button's image is
    ''' disposed and removed.
    ''' </summary>
    Private Sub btDineIn_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDineIn.ClickButtonArea, btTakeAway.ClickButtonArea
        If Sender.Equals(btDineIn) Then
            _nTakeAway = 2
            btDineIn.SideImage = My.Resources.checkbox_56
            If btTakeAway.SideImage IsNot Nothing Then
                btTakeAway.SideImage.Dispose()
                btTakeAway.SideImage = Nothing
            End If

        ElseIf Sender.Equals(btTakeAway) Then
            _nTakeAway = 1

            btTakeAway.SideImage = My.Resources.checkbox_56
            If btDineIn.SideImage IsNot Nothing Then
                btDineIn.SideImage.Dispose()
                btDineIn.SideImage = Nothing
            End If

        Else
            _nTakeAway = 0
            If btDineIn.SideImage IsNot Nothing Then
                btDineIn.SideImage.Dispose()
                btDineIn.SideImage = Nothing
            End If
            If btTakeAway.SideImage IsNot Nothing Then
                btTakeAway.SideImage.Dispose()
                btTakeAway.SideImage = Nothing
            End If
        End If

    End Sub

End Class
