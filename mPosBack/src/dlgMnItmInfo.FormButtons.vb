Imports DevExpress.XtraEditors.DXErrorProvider
Partial Public Class dlgMnItmInfo
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When Save fails the dialog stays open and DialogResult is left unset, so the caller only
        ' ever sees OK after a successful save.
        If Save() = False Then Exit Sub
        ' DialogResult is set before Close so that a caller reading it once the dialog has closed
        ' gets OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel saves nothing, but items already stored through Save and New remain stored.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaveAndNew.Click
        ' A failed Save skips both the message and the id reset, so the same item can be corrected
        ' and saved again.
        If Save() = False Then Exit Sub
        MsgBox(mdTools.mdGetLangString("Global", "SaveSuccessful", ""), MsgBoxStyle.Exclamation)
        ' The dialog stays open with no DialogResult set for the next item: its id and the names
        ' and PLU of the item just saved are cleared (Save fills an empty receipt name with the
        ' name), while its prices, categories and properties stay to be entered over.
        _nId = 0
        txtName.Text = "" : txtRcpName.Text = "" : txtKtnName.Text = "" : txtPLU.Text = ""
    End Sub
End Class
