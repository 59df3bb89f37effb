''' <summary>
''' Price override for the selected line or the whole bill. The caller reads _DiscountType (the line,
''' a bill discount or extra charges), _bModeAmount (amount or percent) and the value in txtAmt; for
''' a line a leading "+" raises the price instead of lowering it.
''' </summary>
Public Class dlgOrder_Discount
    Public _DiscountType As enumDiscountType = enumDiscountType.OneItem
    Public _bModeAmount As Boolean = False

    Private Sub dlgOrder_Discount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CtlPadNum1.TextBoxControl() = txtAmt
        ShowSel()
    End Sub

    Private Sub dlgOrder_Discount_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtAmt.Focus()
        txtAmt.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>The chosen type and mode buttons are drawn in orange.</summary>
    Private Sub ShowSel()
        For Each bt As CButtonLib.CButton In New CButtonLib.CButton() {btOneItem, btExtraDiscount, btExtraCharges, btAmount, btPercent}
            Dim bSel As Boolean = (bt Is btOneItem AndAlso _DiscountType = enumDiscountType.OneItem) _
                OrElse (bt Is btExtraDiscount AndAlso _DiscountType = enumDiscountType.Discount) _
                OrElse (bt Is btExtraCharges AndAlso _DiscountType = enumDiscountType.ExtraCharges) _
                OrElse (bt Is btAmount AndAlso _bModeAmount) OrElse (bt Is btPercent AndAlso Not _bModeAmount)
            bt.ColorFillBlend.iColor = If(bSel, New Color() {Color.Orange, Color.DarkOrange}, New Color() {Color.SteelBlue, Color.MidnightBlue})
            bt.Invalidate()
        Next
        btPlus.Enabled = (_DiscountType = enumDiscountType.OneItem)
    End Sub

    Private Sub btType_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOneItem.ClickButtonArea, btExtraDiscount.ClickButtonArea, btExtraCharges.ClickButtonArea
        If Sender Is btOneItem Then
            _DiscountType = enumDiscountType.OneItem
        ElseIf Sender Is btExtraDiscount Then
            _DiscountType = enumDiscountType.Discount
        Else
            _DiscountType = enumDiscountType.ExtraCharges
        End If
        ' Bill discounts and charges are entered unsigned.
        If _DiscountType <> enumDiscountType.OneItem Then txtAmt.Text = txtAmt.Text.TrimStart("+"c)
        ShowSel()
    End Sub

    Private Sub btMode_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btAmount.ClickButtonArea, btPercent.ClickButtonArea
        _bModeAmount = (Sender Is btAmount)
        ShowSel()
    End Sub

    ''' <summary>Toggles the "+" that turns a line discount into a price increase.</summary>
    Private Sub btPlus_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPlus.ClickButtonArea
        txtAmt.Text = If(txtAmt.Text.StartsWith("+"), txtAmt.Text.Substring(1), "+" & txtAmt.Text)
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtAmt.Text = ""
        ElseIf szNum = "back" Then
            If txtAmt.Text.Length > 0 Then txtAmt.Text = txtAmt.Text.Substring(0, txtAmt.Text.Length - 1)
        Else
            txtAmt.SelectedText = ""
            txtAmt.Text += szNum
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' "+" raises a line's price (btPlus), a bill's never.
        Dim bRaise As Boolean = _DiscountType = enumDiscountType.OneItem AndAlso txtAmt.Text.StartsWith("+")
        ' A percentage above 100 would turn the line or bill negative.
        If Not _bModeAmount AndAlso mdUtil.mdVal(txtAmt.Text) > 100 AndAlso Not bRaise Then Exit Sub
        ' A discount above the user's maximum in Discount Option (percent or ringgit, as the mode);
        ' a user without one, a line's raised price, extra charges and the new price the key code or eyewear setups type have no limit.
        If _DiscountType <> enumDiscountType.ExtraCharges AndAlso Not bRaise AndAlso clsKeyCode.GetKeyCode() <> "pKhG54" AndAlso gStartUpType <> enumStartUpType.POS_Eyewear Then
            Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT dscntoptionMaxPercent, dscntoptionMaxMoney FROM TDscntOption WHERE usrid=@p0 AND bchid=@p1 ", CInt(glUsrid), gnBchid).Tables(0)
            Dim oMax As Object = If(dt.Rows.Count = 0, DBNull.Value, dt.Rows(0)(If(_bModeAmount, 1, 0)))
            If Not IsDBNull(oMax) AndAlso mdUtil.mdVal(txtAmt.Text) > CDbl(oMax) Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "DiscountCannotOver", "") & " " & CDec(oMax).ToString("#,##0.00"), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
