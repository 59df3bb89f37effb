''' <summary>
''' Lists the delivery orders (TDOTrnHdr) sent to this branch or by it: the stock issues and sales
''' invoices written for another branch, which the sync brings over. View opens one in dlgGdRcvInfo,
''' where the receiving branch takes it in as goods received and so accepts it; the head office
''' only looks.
''' </summary>
Public Class frmDOTrnList
    Private _dtList As DataTable

    Private Sub frmDOTrnList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmDOTrnList))
        dgLV.ReadOnly = True
        dgLV.RowHeadersVisible = False
        dgLV.AllowUserToAddRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)
        Call LoadDetail()
    End Sub

    Private Sub LoadDetail()
        _dtList = mdSqlComm.mdSQLFillParam(" SELECT dotrnhdrRefDocNo, dotrnhdrRefNo, dotrnhdrDocDate, dotrnhdrBchid, bchid, dotrnhdrAmt, dotrnhdrIsAccept, dotrnhdrVoidRefNo, dotrnhdrMemo " & _
                                           " FROM TDOTrnHdr WHERE bchid=@p0 OR dotrnhdrBchid=@p0 ORDER BY dotrnhdrDocDate DESC ", gnBchid).Tables(0)
        dgLV.DataSource = _dtList
        dgLV.Columns("dotrnhdrRefDocNo").HeaderText = mdTools.mdGetLangString(Me.Name, "DocNo", "Doc No")
        dgLV.Columns("dotrnhdrRefNo").HeaderText = mdTools.mdGetLangString(Me.Name, "RefNo", "Ref No")
        dgLV.Columns("dotrnhdrDocDate").HeaderText = mdTools.mdGetLangString(Me.Name, "DocDate", "Date")
        dgLV.Columns("dotrnhdrBchid").HeaderText = mdTools.mdGetLangString(Me.Name, "FromBranch", "From Branch")
        dgLV.Columns("bchid").HeaderText = mdTools.mdGetLangString(Me.Name, "ToBranch", "To Branch")
        dgLV.Columns("dotrnhdrAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "Amount", "Amount")
        dgLV.Columns("dotrnhdrIsAccept").HeaderText = mdTools.mdGetLangString(Me.Name, "Accepted", "Accepted")
        dgLV.Columns("dotrnhdrVoidRefNo").HeaderText = mdTools.mdGetLangString(Me.Name, "VoidRefNo", "Void Ref No")
        dgLV.Columns("dotrnhdrMemo").HeaderText = mdTools.mdGetLangString(Me.Name, "Memo", "Memo")
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click, dgLV.CellDoubleClick
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        Dim dlg As New dlgGdRcvInfo
        dlg._RefDocNo = dgLV.CurrentRow.Cells("dotrnhdrRefDocNo").Value.ToString
        dlg._bchid = gnBchid
        dlg._Type = enumRcvhdrLineType.RcvhdrLineRecv
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
        dlg.Dispose()
    End Sub
End Class
