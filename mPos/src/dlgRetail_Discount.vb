''' <summary>
''' Line discount for the retail order: either a new unit price (_bModePrice) or a percent of the
''' catalogue price in txtAmt, where a leading "+" is a surcharge and no sign a discount.
''' </summary>
Public Class dlgRetail_Discount
    ''' <summary>
    ''' True means txtAmt holds a new unit price, False a percent. The mode buttons change it, and
    ''' the caller reads it after OK to know how to apply txtAmt.
    ''' </summary>
    Public _bModePrice As Boolean = False

    Private Sub dlgRetail_Discount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Binds the on-screen keypad to txtAmt so its keys edit the amount; the keypad's own
        ' NumClick event is handled below.
        CtlPadNum1.TextBoxControl() = txtAmt
        ShowSel()
    End Sub

    Private Sub dlgRetail_Discount_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtAmt.Focus()
        txtAmt.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub ShowSel()
        ' The active mode's button is drawn orange and the other blue; Invalidate forces the new
        ' colours to paint.
        btPrice.ColorFillBlend.iColor = If(_bModePrice, New Color() {Color.Orange, Color.DarkOrange}, New Color() {Color.SteelBlue, Color.MidnightBlue})
        btPercent.ColorFillBlend.iColor = If(_bModePrice, New Color() {Color.SteelBlue, Color.MidnightBlue}, New Color() {Color.Orange, Color.DarkOrange})
        btPrice.Invalidate()
        btPercent.Invalidate()
        ' The "+" key is disabled in price mode because a surcharge sign has meaning only for a
        ' percent.
        btPlus.Enabled = Not _bModePrice
    End Sub

    Private Sub btMode_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPrice.ClickButtonArea, btPercent.ClickButtonArea
        _bModePrice = (Sender Is btPrice)
        ' On switching to price mode every leading "+" is removed, since a price takes no
        ' surcharge sign; for example, "+10" becomes "10".
        If _bModePrice Then txtAmt.Text = txtAmt.Text.TrimStart("+"c)
        ShowSel()
    End Sub

    Private Sub btPlus_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPlus.ClickButtonArea
        ' Toggles the surcharge sign: "5" becomes "+5" and "+5" becomes "5".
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
            ' The selection is deleted first, so the first digit typed after the Shown handler's
            ' SelectAll replaces the old amount. For example, with "10" selected, pressing 5 gives
            ' "5" rather than "105".
            txtAmt.SelectedText = ""
            txtAmt.Text += szNum
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' In percent mode, a discount above 100 is refused silently and the dialog stays open.
        ' "120" is rejected, "+120" is accepted as a surcharge, and price mode accepts any value.
        If Not _bModePrice AndAlso mdUtil.mdVal(txtAmt.Text) > 100 AndAlso Not txtAmt.Text.StartsWith("+") Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
