' Applies the current culture's text on load, closes with a Cancel result, and hands its painting
' to clsForm.DoPaint.
Imports mPosBack.mdTools

Public Class dlgChrSumClose

    Private Sub dlgChrSumClose_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgChrSumClose))
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

End Class
