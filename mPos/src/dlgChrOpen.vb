''' <summary>
''' Records a cashier's cash amount and memo, entered with the on-screen number pad and keyboard,
''' and saves them through _cChrCtrl.SaveOpen using the type in _nType. The amount can be typed or
''' filled from the cash-count dialog. That dialog's integer list is kept in _lstCashCount and
''' passed on at save. Any typed change to the amount drops that list. Callers set _cChrCtrl and
''' _nType before showing, since Save depends on both. OK closes with an OK result only when Save
''' returns True.
''' </summary>
Public Class dlgChrOpen

    Public _nID As Integer
    Dim _bInit As Boolean = False

    Dim _lstCashCount As List(Of Integer)
    Dim _decLost As Decimal = 0
    Dim _trnhdrid As Integer = 0
    Public _cChrCtrl As clsChrCtrl
    Public _nType As mdConst.enumChrType = enumChrType.TypeNon

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' With the cancel button hidden, OK saves nothing and closes with a Cancel result.
        If btCancel.Visible = False Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        If Save() = False Then Exit Sub

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChrOpen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgChrOpen))
        ' The number pad edits only the amount box and the keyboard edits only the memo box.
        CtlPadNum1.TextBoxControl = txtAmt
        CtlPadKeyboard1.TextBoxControl = txtMemo
    End Sub

    Private Sub Form1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub CtlPadNum1_NumClick(sender As Object, szNum As String) Handles CtlPadNum1.NumClick
        Dim bClear As Boolean = False

        ' Enter does nothing here. A clear or a typed character sets bClear, so the stored cash
        ' count is dropped because the amount no longer comes from it.
        If szNum = "enter" Then
        ElseIf szNum = "clear" Then
            bClear = True
            CtlPadNum1.TextBoxControl.Text = ""
        Else
            bClear = True
            ' Deletes any selection before appending at the end. For example, with "12.50" fully
            ' selected, pressing 3 leaves "3".
            CtlPadNum1.TextBoxControl.SelectedText = ""
            CtlPadNum1.TextBoxControl.Text &= szNum
        End If

        If bClear = True AndAlso _lstCashCount IsNot Nothing Then
            _lstCashCount.Clear()
            _lstCashCount = Nothing
        End If
    End Sub

    Private Sub btCashCount_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashCount.ClickButtonArea
        Dim frm As New dlgOrder_CashCount
        Dim decCashCount As Decimal = 0

        ' The count dialog gets a copy, so cancelling it leaves the stored list untouched.
        If _lstCashCount IsNot Nothing Then frm._lstCashCount = New List(Of Integer)(_lstCashCount)

        ' Only a closing count turns on the count dialog's warning flag. Other types hide its
        ' total-cash fields and relabel the received field "Total".
        If _nType = enumChrType.TypeClose Then
            frm._bWarningMsg = True
        Else
            frm.lbTtlCash.Visible = False
            frm.txtTtlCash.Visible = False
            frm.lbCashRcv.Text = "Total"
        End If

        frm.lbTitle.Text = lbAmt.Text
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            decCashCount = frm._decAmt
            _lstCashCount = New List(Of Integer)(frm._lstCashCount)
            ' The count result is shown with two decimals, so 125.5 becomes "125.50".
            txtAmt.Text = decCashCount.ToString("0.00")
        End If
        frm.Dispose()
    End Sub

    Private Function Save() As Boolean
        Dim bRes As Boolean = False

        If _nType = enumChrType.TypeOpen OrElse _nType = enumChrType.TypePendingClose Then
            Dim nPrevCashierStatus As clsChrCtrl.enumChrStatus = clsChrCtrl.GetCashierStatus("")
            Dim nChrType As mdConst.enumChrType = _nType

            ' An already open cashier blocks the save. A pending close blocks it too unless
            ' gbAllowChrPendingClose is set.
            If nPrevCashierStatus = clsChrCtrl.enumChrStatus.ChrAlreadyOpen Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), MsgBoxStyle.Information)
                Return bRes
            ElseIf nPrevCashierStatus = clsChrCtrl.enumChrStatus.ChrPendingClose Then
                If mdConst.gbAllowChrPendingClose = True Then
                    ' Switches this dialog's type to pending close, and it stays switched even if
                    ' the save below fails.
                    _nType = enumChrType.TypePendingClose
                Else
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), MsgBoxStyle.Information)
                    Return bRes
                End If
            End If
        End If

        ' An empty amount returns False with no message, so the dialog stays open. A zero amount
        ' asks first, and answering No also returns False.
        If txtAmt.Text = "" Then
            'Empty Amount
        ElseIf mdUtil.mdVal(txtAmt.Text) = 0 AndAlso dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AmountIsEmptyAreYouSureToSave", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.No Then
            'well.... the user want to reenter amount again.
        Else
            ' Only this result lets OK close the dialog.
            bRes = _cChrCtrl.SaveOpen(Me, mdUtil.mdVal(txtAmt.Text), txtMemo.Text.Trim, _lstCashCount, _nType, "", "")

        End If
        Return bRes
    End Function

    Private Sub CtlPadKeyboard1_NumClick(sender As Object, szNum As String) Handles CtlPadKeyboard1.NumClick
        If szNum = "enter" Then
            ' Enter on the memo keyboard runs the same path as pressing OK, including the save.
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            CtlPadKeyboard1.TextBoxControl.Text = ""
        ElseIf szNum = "back" Then
            ' Back on an empty memo does nothing. Otherwise it drops the last character, so "abc"
            ' becomes "ab".
            If CtlPadKeyboard1.TextBoxControl.Text.Length = 0 Then Exit Sub

            CtlPadKeyboard1.TextBoxControl.Text = CtlPadKeyboard1.TextBoxControl.Text.Substring(0, CtlPadKeyboard1.TextBoxControl.Text.Length - 1)
        Else
            CtlPadKeyboard1.TextBoxControl.SelectedText = ""
            CtlPadKeyboard1.TextBoxControl.Text &= szNum
        End If
    End Sub

End Class
