''' <summary>
''' Each button stores its dlgSalesInvoice.ViewType in the public _nType and closes with an OK
''' result, so the caller should read _nType only after OK; otherwise it keeps its default.
''' </summary>
Public Class dlgSalesInvTypeSel
    Public _nType As dlgSalesInvoice.ViewType

    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        _nType = dlgSalesInvoice.ViewType.Customer
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btFranchise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFranchise.Click
        _nType = dlgSalesInvoice.ViewType.Franchise
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
