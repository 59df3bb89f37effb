''' <summary>
''' Weight entry for an item priced by weight: the caller prices the line as rate x weight + base
''' from txtRate and txtWeight, and lbTitle names the unit.
''' </summary>
Public Class dlgOrder_PriceRate

    Private Sub dlgOrder_PriceRate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CtlPadNum1.TextBoxControl() = txtWeight
    End Sub

    Private Sub dlgOrder_PriceRate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtWeight.Focus()
        txtWeight.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub txtNum_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWeight.Enter, txtRate.Enter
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
        ' A weight and a rate are both needed to price the line.
        If mdUtil.mdVal(txtWeight.Text) <= 0 OrElse mdUtil.mdVal(txtRate.Text) <= 0 Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
