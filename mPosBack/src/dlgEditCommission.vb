''' <summary>
''' Modal dialog that reports OK or Cancel through DialogResult and, on each load, fills the
''' commission with 100 and selects the first commission type.
''' </summary>
Public Class dlgEditCommission
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgEditCommission_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' These defaults are applied on every load, so any values set before ShowDialog are
        ' replaced.
        txtCommission.Text = "100"
        cbTypeCommissionPercent.SelectedIndex = 0
    End Sub
End Class
