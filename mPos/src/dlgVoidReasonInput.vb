''' <summary>
''' Collects one line of text from the user, with a reshaped multiline layout when
''' _bIsChangeItemName is set. Callers must set both public flags before the form loads, because
''' Load reads the layout flag only once. After it closes, the result is given by DialogResult OK or
''' Cancel, and the typed text remains in txtReason.
''' </summary>
Public Class dlgVoidReasonInput
    Public _bIsChangeItemName As Boolean = False
    Public _bAllowEmpty As Boolean = False

    Private Sub dlgVoidReasonInput_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Item-name mode turns the box into a 120 px tall multiline field holding up to 250
        ' characters, and grows the form by 50 px to make room.
        If _bIsChangeItemName Then
            Me.lbReason.Text = "Item Name"
            Me.lbReason.Top = 20
            Me.txtReason.Top = 55
            Me.txtReason.Height = 120
            Me.txtReason.Multiline = True
            Me.txtReason.MaxLength = 250
            Me.txtReason.ScrollBars = ScrollBars.Both
            Me.Height = Me.Height + 50
        End If
    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' Whitespace-only text counts as empty, so the dialog simply stays open without any
        ' message.
        If (Not _bAllowEmpty) AndAlso txtReason.Text.Trim() = "" Then
            Return
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cancel_Button.ClickButtonArea
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
