''' <summary>
''' Asks for a report name. OK closes the dialog with DialogResult.OK only when txtName holds
''' non-blank text; otherwise the dialog stays open. Cancel closes it with DialogResult.Cancel, and
''' Load applies mdTools.mdChgCulture to the form.
''' </summary>
Public Class dlgRptSaveAsName

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If txtName.Text.Trim = "" Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRptSaveAsName_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgRptSaveAsName))
    End Sub
End Class
