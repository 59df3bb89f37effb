''' <summary>
''' Modal dialog for entering a name and choosing a colour, with the result reported through
''' DialogResult. OK will not close the dialog while the name is blank. The colour button opens
''' dlgColor and copies the chosen colours onto itself.
''' </summary>
Public Class dlgEditInfo

    Public _idParent As Integer

    Private Sub dlgCatInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Language - change
        mdTools.mdChgCulture(Me, GetType(dlgCatInfo))
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A name of only whitespace counts as blank, so the dialog stays open with no result set.
        If txtName.Text.Trim = "" Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btBackColor_Click(sender As System.Object, e As System.EventArgs) Handles btColor.Click
        Dim dlg As New dlgColor
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' When dlgColor returns OK but no button is active, the colour button takes this
            ' dialog's own colours.
            If dlg._btActive Is Nothing Then
                btColor.ForeColor = ForeColor
                btColor.BackColor = BackColor
            Else
                btColor.ForeColor = dlg._btActive.ForeColor
                btColor.BackColor = dlg._btActive.BackColor
            End If

        End If
    End Sub

End Class
