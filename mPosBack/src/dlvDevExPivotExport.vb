''' <summary>
''' A dialog that lists fixed export formats in a combo box and closes with OK or Cancel, so its
''' caller can read DialogResult and the chosen format.
''' </summary>
Public Class dlvDevExPivotExport

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close makes ShowDialog return OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlvDevExPivotExport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlvDevExPivotExport))
        ' Five formats are added in this order, so any index-based read of the selection depends
        ' on it.
        Me.cbExport.Properties.Items.Add("CSV")
        Me.cbExport.Properties.Items.Add("PDF")
        Me.cbExport.Properties.Items.Add("Text")
        Me.cbExport.Properties.Items.Add("XLS")
        Me.cbExport.Properties.Items.Add("XLSX")

    End Sub
End Class
