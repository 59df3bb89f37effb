''' <summary>
''' Lists the repayments of this branch (TRepym), those taken at the POS's change dialog and those
''' entered here; dlgCustRepayment adds one or, given its id, edits it.
''' </summary>
Public Class frmCustRepaymentList
    ''' <summary>
    ''' Rows of the current grid, reloaded after any add or edit that ends with OK.
    ''' </summary>
    Private _dtList As DataTable

    Private Sub frmCustRepaymentList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmCustRepaymentList))
        ' The grid is read-only with one row selected at a time, so CurrentRow is the single
        ' record btEdit opens.
        dgLV.ReadOnly = True
        dgLV.RowHeadersVisible = False
        dgLV.AllowUserToAddRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)
        Call LoadDetail()
    End Sub

    Private Sub LoadDetail()
        ' Only this branch's rows, newest id first; repymid is fetched only to pass to the edit
        ' dialog and is then hidden.
        _dtList = mdSqlComm.mdSQLFillParam(" SELECT repymid, repymRcpStr, repymCstName, repymTotalAmt, repymRepayAmt, repymBalAmt, repymMemo, repymCreateDate FROM TRepym WHERE bchid=@p0 ORDER BY repymid DESC ", gnBchid).Tables(0)
        dgLV.DataSource = _dtList
        dgLV.Columns("repymid").Visible = False
        dgLV.Columns("repymRcpStr").HeaderText = mdTools.mdGetLangString(Me.Name, "ReceiptNo", "Receipt No")
        dgLV.Columns("repymCstName").HeaderText = mdTools.mdGetLangString(Me.Name, "Customer", "Customer")
        dgLV.Columns("repymTotalAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalAmt", "Total")
        dgLV.Columns("repymRepayAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "RepayAmt", "Repayment")
        dgLV.Columns("repymBalAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "BalAmt", "Outstanding")
        dgLV.Columns("repymMemo").HeaderText = mdTools.mdGetLangString(Me.Name, "Memo", "Memo")
        dgLV.Columns("repymCreateDate").HeaderText = mdTools.mdGetLangString(Me.Name, "Date", "Date")
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgCustRepayment
        ' Cancel leaves the list as it was; OK reloads it so the new repayment shows.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
    End Sub

    ''' <summary>
    ''' Shared by the Edit button and a cell double-click; with no current row, as in an empty list,
    ''' nothing opens.
    ''' </summary>
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click, dgLV.CellDoubleClick
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        Dim dlg As New dlgCustRepayment
        ' The hidden id selects the record the dialog edits instead of adding one.
        dlg._id = dgLV.CurrentRow.Cells("repymid").Value
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
    End Sub
End Class
