''' <summary>
''' A confirm-or-cancel dialog whose buttons only set DialogResult to OK or Cancel and close,
''' leaving the caller to act on the result. On load, it passes the form to mdChgCulture.
''' </summary>
Public Class dlgUsrOdrPrinter
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgUsrOdrPrinter_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(dlgUsrOdrPrinter))
    End Sub
End Class
