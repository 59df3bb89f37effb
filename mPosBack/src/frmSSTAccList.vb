''' <summary>
''' Lists the SST codes of this branch (TSSTAcc); they are added and edited in dlgSSTAccInfo, which
''' at the head office writes them for every branch. Only the head office (gnBchid 9999) or a
''' stand-alone shop (0) adds and deletes codes, as with users.
''' </summary>
Public Class frmSSTAccList
    Private _dtList As DataTable

    Private Sub frmSSTAccList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmSSTAccList))
        ' Branches can still open and edit codes, but adding and deleting are hidden.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            btAdd.Visible = False : btDel.Visible = False
        End If
        ' With single, whole-row selection, CurrentRow is the one code that edit and delete act
        ' on.
        dgLV.ReadOnly = True
        dgLV.RowHeadersVisible = False
        dgLV.AllowUserToAddRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)
        Call LoadDetail()
    End Sub

    Private Sub LoadDetail()
        ' Only rows whose bchid equals this branch's id are listed, so the head office sees the
        ' rows stored under 9999. The list is reloaded after every add, edit or delete that
        ' succeeds.
        _dtList = mdSqlComm.mdSQLFillParam(" SELECT sstaccid, sstaccCode, sstaccDesp, sstaccPercent, sstaccAccCode, sstaccActive FROM TSSTAcc WHERE bchid=@p0 ORDER BY sstaccCode ", gnBchid).Tables(0)
        dgLV.DataSource = _dtList
        ' The id stays in the grid, hidden, because edit and delete read it from the current row.
        dgLV.Columns("sstaccid").Visible = False
        dgLV.Columns("sstaccCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Code", "Code")
        dgLV.Columns("sstaccDesp").HeaderText = mdTools.mdGetLangString(Me.Name, "Description", "Description")
        dgLV.Columns("sstaccPercent").HeaderText = mdTools.mdGetLangString(Me.Name, "Percent", "%")
        dgLV.Columns("sstaccAccCode").HeaderText = mdTools.mdGetLangString(Me.Name, "AccCode", "Account Code")
        dgLV.Columns("sstaccActive").HeaderText = mdTools.mdGetLangString(Me.Name, "Active", "Active")
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgSSTAccInfo
        ' A dialog without an id adds a new code, and the list reloads only when it returns OK.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
    End Sub

    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click, dgLV.CellDoubleClick
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        Dim dlg As New dlgSSTAccInfo
        ' The id must be set before ShowDialog so the dialog opens that code.
        dlg._id = dgLV.CurrentRow.Cells("sstaccid").Value
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadDetail()
    End Sub

    ''' <summary>
    ''' A code that a stock or menu item uses stays; the head office deletes it for every branch.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", "Are you sure to delete this item?"), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' If a stock-item account or a menu item still refers to the code, the batch returns the
        ' in-use message (@p2) and deletes nothing. Otherwise the row is deleted only for this
        ' branch, or whatever its branch when @p1 is 9999.
        Dim szSQL As String = " IF EXISTS(SELECT * FROM TStoItmAcc WHERE sstaccid=@p0) OR EXISTS(SELECT * FROM TMnItem WHERE sstaccid=@p0) BEGIN SELECT @p2 RETURN END " & vbCrLf & _
                              " DELETE FROM TSSTAcc WHERE sstaccid=@p0 AND (@p1=9999 OR bchid=@p1) " & vbCrLf
        mdDBUpdateChangeTable(szSQL, "TSSTAcc", "")
        ' The final SELECT returns an empty string, so an empty first cell means the delete ran.
        szSQL &= " SELECT N'' "
        ' The first cell of the first result is either the in-use message or that empty string.
        Dim szRet As String = mdSqlComm.mdSQLFillParam(szSQL, dgLV.CurrentRow.Cells("sstaccid").Value, gnBchid, _
                                                       mdTools.mdGetLangString("Global", "CannotDeleteItemInUse", "Cannot delete item in use")).Tables(0).Rows(0)(0).ToString
        ' A code in use keeps the list as it is and only shows the message.
        If szRet <> "" Then
            MsgBox(szRet, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Call LoadDetail()
    End Sub
End Class
