''' <summary>
''' Lets a cashier redeem a customer's loyalty points against a payment. The caller sets _nCstid and
''' _decPaymentAmt before showing the dialog, because the Load handler reads both to fetch the
''' redeem rate and point balance and to fill the display boxes. Points are typed into
''' txtPointRedeem by keyboard or number pad, and each change refreshes the amount preview. The OK
''' button, the pad's enter token and the Enter key all route through Save, and only a passing Save
''' writes _nCustRedeemPoint and _nCustRedeemAmt and closes with DialogResult.OK, so callers should
''' read those results only on OK.
''' </summary>
Public Class dlgOrder_RedeemRecv

    Public _nCstid As Integer = 0
    Public _decPaymentAmt As Decimal = 0
    Public _decCustPointRedeemRate As Decimal = 0

    ''' <summary>
    ''' Balance values are filled by InitVal; the redeem pair stays at zero unless Save succeeds.
    ''' </summary>
    Public _decCustPointBalAmt As Decimal = 0
    Public _nCustBalPoint As Integer = 0
    Public _nCustRedeemPoint As Integer = 0
    Public _nCustRedeemAmt As Decimal = 0

    Private Sub CButton1_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' A failed Save has already shown its message, so the dialog stays open for the entry to
        ' be corrected.
        If Not Save() Then
            Return
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCashRecv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(dlgOrder_RedeemRecv))
        Call InitVal()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DoPaint(Me, sender, e)
    End Sub

    Private Sub dlgCashRecv_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Selecting all lets the first keystroke or pad digit replace the existing entry instead
        ' of extending it.
        txtPointRedeem.Focus()
        txtPointRedeem.SelectAll()
    End Sub

    Private Sub InitVal()
        'Get cust redeem Rate
        Dim sSql As String = ""
        Dim oDS As New DataSet
        ' Only the first column of the first returned row is used as the rate.
        sSql = sSql & " Select comMoney FROM TSyncCommon WHERE comid=" & 6 & " and bchid=" & gnBchid & " ; "
        Call mdSQLFillData(sSql, oDS, Nothing)

        ' If no row matches this branch, the rate keeps its default of zero.
        If oDS.Tables(0).Rows.Count > 0 Then
            _decCustPointRedeemRate = mdVal(oDS.Tables(0)(0)(0))
        End If

        '--------------- Get Cust Balance Point ------------
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            Call clsCustPoint_C2B.CheckBalancePoint(_nCstid, _nCustBalPoint, 0)
            _decCustPointBalAmt = clsCustPoint_C2B.ConvertPointToAmount(_nCustBalPoint, _decCustPointRedeemRate)
        Else
            _nCustBalPoint = clsCustPoint.CheckBalancePoint(_nCstid)
            _decCustPointBalAmt = clsCustPoint.ConvertPointToAmount(_nCustBalPoint, _decCustPointRedeemRate)
        End If

        txtPointBal.Text = _nCustBalPoint.ToString
        txtAmtBal.Text = _decCustPointBalAmt.ToString("#,##0.00;-#,##0.00")

        txtPaymentAmt.Text = _decPaymentAmt.ToString("#,##0.00;-#,##0.00")

    End Sub

    Private Function Save() As Boolean
        Save = False

        Dim decRedeemAmt As Decimal = 0
        Dim nRedeemPoint As Integer = 0

        ' CInt rounds a fractional value to the nearest integer, ties to even, and throws on
        ' values outside Integer range.
        nRedeemPoint = CInt(mdVal(txtPointRedeem.Text.Trim))
        ' This uses clsCustPoint on both key-code paths, unlike the balance conversion in InitVal.
        decRedeemAmt = clsCustPoint.ConvertPointToAmount(nRedeemPoint, _decCustPointRedeemRate)

        ' Checks run in order: positive, then within balance, then amount within payment. For
        ' example, with a balance of 100 points, entering 150 stops at the second check.
        If nRedeemPoint <= 0 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PointRedeemIsZero", ""), MsgBoxStyle.OkOnly)
            Exit Function
        End If

        If nRedeemPoint > _nCustBalPoint Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NotEnoughPointToRedeem", ""), MsgBoxStyle.OkOnly)
            Exit Function
        End If

        If decRedeemAmt > _decPaymentAmt Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "RedeemAmountCannotMoreThanPaymentAmount", ""), MsgBoxStyle.OkOnly)
            Exit Function
        End If

        _nCustRedeemPoint = nRedeemPoint
        _nCustRedeemAmt = decRedeemAmt

        Return True

    End Function

    Private Sub CtlPadNum1_NumClick(ByVal sender As System.Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        ' Apart from the three command tokens, every token is treated as text to append.
        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtPointRedeem.Text = ""
        ElseIf szNum = "back" Then
            If txtPointRedeem.Text.Length = 0 Then Exit Sub
            txtPointRedeem.Text = txtPointRedeem.Text.Substring(0, txtPointRedeem.Text.Length - 1)
        Else
            ' Clearing the selection first means a digit pressed after the SelectAll in the Shown
            ' handler replaces the old entry. The digit is then appended at the end.
            txtPointRedeem.SelectedText = ""
            txtPointRedeem.Text = txtPointRedeem.Text & szNum
        End If

    End Sub

    Private Sub txtPaymentAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPointRedeem.KeyDown
        ' KeyCode matches Enter with any modifier, so the key is always suppressed. KeyData below
        ' matches only plain Enter, so only plain Enter submits.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
        End If

        If e.KeyData = Keys.Enter Then
            e.Handled = True
            btOK.PerformClick()
        End If
    End Sub

    Private Sub txtPointRedeem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPointRedeem.TextChanged

        Dim decAmt As Decimal = 0D
        ' This runs on every edit, so typing and pad clicks both refresh the preview.
        decAmt = mdVal(txtPointRedeem.Text.Trim)

        txtAmtRedeem.Text = clsCustPoint.ConvertPointToAmount(decAmt, _decCustPointRedeemRate).ToString("#,##0.00;-#,##0.00")

    End Sub


End Class
