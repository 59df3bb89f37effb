''' <summary>
''' Edits one order line: its name, quantity and unit price. _decPrice keeps the price the line had;
''' the new one is read from txtPrice.
''' </summary>
Public Class dlgOrder_Price
    Public _bEdit As Boolean = False
    ''' <summary>Locks the name, so only quantity and price can change.</summary>
    Public _bReadOnly As Boolean = False
    Public _szItmName As String = ""
    Public _nItmId As Integer = 0
    Public _decQty As Decimal = 1
    Public _decPrice As Decimal = 0

    Private Sub dlgOrder_Price_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtName.Text = _szItmName
        txtName.ReadOnly = _bReadOnly
        txtQty.Text = _decQty.ToString("0.###")
        ' A new line starts with an empty price; an edited one shows its current price.
        txtPrice.Text = If(_bEdit, _decPrice.ToString("0.00"), "")
        CtlPadNum1.TextBoxControl() = txtPrice
    End Sub

    Private Sub dlgOrder_Price_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtPrice.Focus()
        txtPrice.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>The number pad types into whichever of quantity and price was entered last.</summary>
    Private Sub txtNum_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Enter, txtPrice.Enter
        CtlPadNum1.TextBoxControl() = sender
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        Dim txt As TextBox = CtlPadNum1.TextBoxControl()
        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txt.Text = ""
        ElseIf szNum = "back" Then
            If txt.Text.Length > 0 Then txt.Text = txt.Text.Substring(0, txt.Text.Length - 1)
        Else
            txt.SelectedText = ""
            txt.Text += szNum
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        If mdUtil.mdVal(txtQty.Text) = 0 OrElse txtName.Text.Trim = "" Then Exit Sub
        ' As in the quantity dialog's price mode, a zero price needs AllowItemPriceZero = "1".
        If mdUtil.mdVal(txtPrice.Text) = 0 AndAlso mdRegistry.mdRegGetLocalMachineString("AllowItemPriceZero", "0") <> "1" Then Exit Sub
        _szItmName = txtName.Text.Trim
        _decQty = mdUtil.mdVal(txtQty.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
