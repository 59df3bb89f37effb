''' <summary>
''' A dialog whose Cancel button closes it with a Cancel result; on load it passes itself and its
''' type to mdChgCulture, and each paint is handed to clsForm.DoPaint.
''' </summary>
Public Class dlgChrSumClose
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChrSumClose_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgChrSumClose))
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

End Class
