''' <summary>
''' Number pad for one amount: a custom price, the government tax or the service fee percent.
''' </summary>
Public Class dlgOrder_Number
    ''' <summary>Shown when the dialog opens, and holds the entered number after OK.</summary>
    Public _decNum As Decimal = 0
    ''' <summary>Zero is refused unless the caller allows it.</summary>
    Public _bAllowZeroAmt As Boolean = False

    Private Sub dlgOrder_Number_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CtlPadNum1.TextBoxControl() = txtPrice
        txtPrice.Text = _decNum.ToString("0.00")
    End Sub

    Private Sub dlgOrder_Number_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtPrice.Focus()
        txtPrice.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtPrice.Text = ""
        ElseIf szNum = "back" Then
            If txtPrice.Text.Length > 0 Then txtPrice.Text = txtPrice.Text.Substring(0, txtPrice.Text.Length - 1)
        Else
            ' A selected value is replaced by the first digit typed.
            txtPrice.SelectedText = ""
            txtPrice.Text += szNum
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        Dim decNum As Decimal = mdUtil.mdVal(txtPrice.Text)
        If decNum = 0 AndAlso Not _bAllowZeroAmt Then Exit Sub
        _decNum = decNum
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
