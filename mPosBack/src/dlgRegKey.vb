''' <summary>
''' A dialog that passes itself and its type to mdTools.mdChgCulture on load, then reports OK or
''' Cancel to its caller through DialogResult and closes on either button.
''' </summary>
Public Class dlgRegKey

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRegKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs in the Load handler, so whatever mdChgCulture does to the form happens before
        ' the dialog first appears. It receives this instance and the dlgRegKey type.
        Call mdTools.mdChgCulture(Me, GetType(dlgRegKey))
    End Sub
End Class
