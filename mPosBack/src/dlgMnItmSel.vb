''' <summary>
''' Hosts a ctlMnItm control that is switched to selection mode and started on load; OK calls the
''' control's AddItem, while Cancel closes the dialog with a Cancel result.
''' </summary>
Public Class dlgMnItmSel
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ctlMnItm.AddItem()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnItmSel_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgMnItmSel))
        ctlMnItm._FormType = ctrlMnItm.enumFormType.TypeSel
        ctlMnItm.Start()
    End Sub
End Class
