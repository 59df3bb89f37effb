''' <summary>
''' Asks for a reference typed on the pad or keyboard: the card number of a payment, the receipt
''' number of a returned item, or a table's reference number. The caller reads txtNum.
''' </summary>
Public Class dlgOrder_PymCardNum
    Public Enum enumViewType
        CardNum = 0
        TableRefNo
    End Enum
    Public _Type As enumViewType = enumViewType.CardNum
    ''' <summary>An empty entry is refused when set.</summary>
    Public _bRequiredRefNo As Boolean = False

    Private Sub dlgOrder_PymCardNum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _Type = enumViewType.TableRefNo Then lbTitle.Text = "Table Ref. No"
        CtlPadNum1.TextBoxControl() = txtNum
    End Sub

    Private Sub dlgOrder_PymCardNum_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtNum.Focus()
        txtNum.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtNum.Text = ""
        ElseIf szNum = "back" Then
            If txtNum.Text.Length > 0 Then txtNum.Text = txtNum.Text.Substring(0, txtNum.Text.Length - 1)
        Else
            txtNum.SelectedText = ""
            txtNum.Text += szNum
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        If _bRequiredRefNo AndAlso txtNum.Text.Trim = "" Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
