''' <summary>
''' Lists the GST codes of this branch (TGSTAcc); they are added and edited in dlgGSTAccInfo, which at
''' the head office writes them for every branch. Only the head office (gnBchid 9999) or a stand-alone
''' shop (0) adds codes, as with the SST codes.
''' </summary>
Public Class frmGSTAccList
    ''' <summary>
    ''' Rows of the current grid, replaced whenever LoadDetail runs.
    ''' </summary>
    Private _dtList As DataTable

    Private Sub frmGSTAccList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmGSTAccList))
        ' Only the Add button is hidden at a branch; Edit and double-click still open
        ' dlgGSTAccInfo for the branch's own codes.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then btAdd.Visible = False
        dgLV.ReadOnly = True
        dgLV.RowHeadersVisible = False
        dgLV.AllowUserToAddRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)
        Call LoadDetail()
    End Sub

    Private Sub LoadDetail()
        ' Lists only this branch's codes, ordered by code; gstaccid is hidden and only passed to
        ' the edit dialog.
        _dtList = mdSqlComm.mdSQLFillParam(" SELECT gstaccid, gstaccCode, gstaccDesp, gstaccPercent, gstaccAccCode, gstaccIsPurchaseCode FROM TGSTAcc WHERE bchid=@p0 ORDER BY gstaccCode ", gnBchid).Tables(0)
        dgLV.DataSource = _dtList
        dgLV.Columns("gstaccid").Visible = False
        dgLV.Columns("gstaccCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Code", "Code")
        dgLV.Columns("gstaccDesp").HeaderText = mdTools.mdGetLangString(Me.Name, "Description", "Description")
        dgLV.Columns("gstaccPercent").HeaderText = mdTools.mdGetLangString(Me.Name, "Percent", "%")
        dgLV.Columns("gstaccAccCode").HeaderText = mdTools.mdGetLangString(Me.Name, "AccCode", "Account Code")
        dgLV.Columns("gstaccIsPurchaseCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Purchase", "Purchase")
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgGSTAccInfo
        ' Reloads only on OK, so a cancelled dialog leaves the grid unchanged.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
    End Sub

    ''' <summary>
    ''' Handles both the button and a double-click on a cell; an empty grid has no current row, so
    ''' nothing opens.
    ''' </summary>
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click, dgLV.CellDoubleClick
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        Dim dlg As New dlgGSTAccInfo
        ' Passing the id makes the dialog edit that code rather than add a new one.
        dlg._id = dgLV.CurrentRow.Cells("gstaccid").Value
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
    End Sub
End Class
