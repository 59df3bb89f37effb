' Edits which table group and department pairs a menu item is mapped to, per branch. Load fills
' the branch picker when the global branch id is 9999, reads three TCommon settings that decide
' how many rows may be kept, builds lcdtList as the grid's source, then loads rows through
' sluBch_EditValueChanged and DispDetail. Add, edit and delete change lcdtList and set _bDirty,
' and Save turns each row's RowState into one SQL batch inside a transaction. The caller must set
' _nMnItmId and _szItmName before showing the dialog, because Load and every query read them.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views

Public Class dlgMnItmMapPnt

    Public _nMnItmId As Integer = 0
    Public _szItmName As String = ""
    ''' <summary>
    ''' Rows are bound to the grid through a DataView, and each row's RowState decides what Save
    ''' writes.
    ''' </summary>
    Private lcdtList As New DataTable
    Private _dtGrpEdit As New DataTable

    ''' <summary>
    ''' Holds the branch whose rows are shown. Inserts and dlgEditPnt use it, and DispDetail uses it
    ''' to put the picker back when the user keeps unsaved changes.
    ''' </summary>
    Private _nBchid As Integer = 0
    ''' <summary>
    ''' Set by the add, edit and delete buttons and cleared by Save. While it is True, DispDetail
    ''' asks before it replaces the rows.
    ''' </summary>
    Private _bDirty As Boolean = False

    ''' <summary>
    ''' Cleared at load when any of the three settings is 1. Save then refuses more than one row
    ''' that is not deleted.
    ''' </summary>
    Private _bCanMultiKtn As Boolean = True

    ''' <summary>
    ''' Handles both buttons. OK saves and closes with OK, while btSave saves, reloads the current
    ''' branch and stays open. If Save returns False the dialog stays as it is.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click, btSave.Click
        If Save() = False Then
            Return
        End If
        If sender.Equals(OK_Button) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' Rereads the rows from the database after saving. _bDirty is now False, so DispDetail
            ' does not prompt.
            sluBch_EditValueChanged(Nothing, Nothing)
            MsgBox("Record Saved", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgKitchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgMnItmMapPnt))

        ' The picker, its label and btSave are shown only in this branch mode. Otherwise rows
        ' always load for gnBchid.
        If gnBchid = 9999 Then
            Dim szSQL As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 AND bchinfoid<>9999 order by bchinfoid ; "
            Call mdSQLFillData(szSQL, _dtGrpEdit)
            sluBch.Properties.DataSource = _dtGrpEdit
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code"), True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name"), True, False)

            ' Selects the first branch in bchinfoid order.
            sluBch.EditValue = _dtGrpEdit.Rows(0)("bchinfoid")
        Else
            OK_Button.Text = "Save"
            lbBch.Visible = False
            sluBch.Visible = False
            btSave.Visible = False
        End If

        '----- For Can multi Ktn
        Dim dsCheck As New DataSet
        ' Three SELECTs are sent in one call, and each fills its own table in dsCheck in order.
        Dim szSqlCheck As String = ""
        szSqlCheck &= " SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.DeptPrintModifyItem
        szSqlCheck &= " SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.DeptPrintDeleteItem
        szSqlCheck &= " SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.DeptPrintMoveTable
        Call mdSQLFillData(szSqlCheck, dsCheck)

        ' For example, values 0, 1, 0 stop at the second table and set _bCanMultiKtn to False.
        For i As Integer = 0 To dsCheck.Tables.Count - 1
            If dsCheck.Tables(i).Rows(0)(0) = 1 Then
                _bCanMultiKtn = False
                Exit For
            End If
        Next

        txtName.Text = _szItmName
        ' InitListItem must run before the rows load, because it creates the lcdtList columns that
        ' DispDetail merges into.
        Call InitListStyle()
        Call InitListItem()

        sluBch_EditValueChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Full-row single selection lets btEdit and btDel act on exactly one row. Adding rows in the
    ''' grid is off, so new rows come only from btAdd.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Columns added after the DataView is created still show through it. The grid generates its
    ''' columns when DataSource is set, so they can be found by name afterwards. Ids are hidden, and
    ''' names are read-only because only dlgEditPnt changes them.
    ''' </summary>
    Private Sub InitListItem()
        Dim dtView As New DataView(lcdtList)
        lcdtList.Columns.Add("mapitmpntid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("tblgrpid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("tblgrpName", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        dtView.AllowNew = True

        dgLV.DataSource = dtView
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("mapitmpntid").Visible = False
        dgLV.Columns("tblgrpid").Visible = False
        dgLV.Columns("ktnid").Visible = False

        dgLV.Columns("tblgrpName").ReadOnly = True
        dgLV.Columns("tblgrpName").HeaderText = "Table Group"
        dgLV.Columns("ktnName").ReadOnly = True
        dgLV.Columns("ktnName").HeaderText = "Department"

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Drawing.Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' If there are unsaved changes and the user answers No, the current rows stay. If the picker
    ''' moved, it is set back with the handler detached so the reset does not call DispDetail again.
    ''' Otherwise lcdtList is replaced with the VMapItmPnt rows for this item and branch.
    ''' </summary>
    Private Sub DispDetail(ByVal nBchid As Integer)
        If _bDirty = True Then
            If MsgBox("Not yet save. Do you wish to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                If sluBch.Visible AndAlso nBchid <> _nBchid Then
                    RemoveHandler sluBch.EditValueChanged, AddressOf sluBch_EditValueChanged
                    sluBch.EditValue = _nBchid
                    AddHandler sluBch.EditValueChanged, AddressOf sluBch_EditValueChanged
                End If
                Return
            End If
        End If
        _nBchid = nBchid
        Dim dt As New DataTable
        Dim szSQL As String = _
        " Select * from VMapItmPnt where mnitmid=" & _nMnItmId & _
        " AND bchid=" & nBchid & _
        " Order by mapitmpntid"
        Call mdSQLFillData(szSQL, dt)

        lcdtList.Clear()
        ' MissingSchemaAction.Ignore copies only the five columns lcdtList defines and drops any
        ' other view columns.
        lcdtList.Merge(dt, False, MissingSchemaAction.Ignore)
        clsLV.LVAutoColumn(dgLV)

    End Sub

    Private Function Save() As Boolean
        Dim RecAf As Object
        Save = False

        ' For example, two rows plus one deleted row give nCount 2, so Save is refused.
        If _bCanMultiKtn = False Then
            Dim nCount As Integer = 0
            For i As Integer = 0 To lcdtList.Rows.Count - 1
                If lcdtList.Rows(i).RowState <> DataRowState.Deleted Then
                    nCount += 1
                End If
            Next
            If nCount > 1 Then
                MsgBox("Department Print Modify Item, Delete Item and Move Table cannot map more than 1 department. ", MsgBoxStyle.Exclamation)
                Return False
            End If
        End If


        Dim szStr2 As String
        ' Rejects two rows that have both the same department name and the same table group name.
        szStr2 = IsDuplicate("ktnName", "tblgrpName")

        If szStr2 <> "" Then
            MsgBox(mdGetLangString(Me.Name, "CannotDuplicateName") & ": '" & szStr2 & "'", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim szfld As String = ""
        Dim szvalue As String = ""
        Dim szSet As String = ""
        Dim sSQL As String = ""


        Call mdWait(True)

        sSQL &= " begin transaction " & vbNewLine
        For i As Integer = 0 To lcdtList.Rows.Count - 1
            ' A deleted row's values can be read only through DataRowVersion.Original. A row added
            ' and then deleted is removed from the table by Delete, so it never reaches this loop.
            If lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                If lcdtList.Rows(i)("mapitmpntid", DataRowVersion.Original) IsNot DBNull.Value Then
                    Call mdSQLTransDelete(sSQL, "TMapItmPnt", "mapitmpntid=" & lcdtList.Rows(i)("mapitmpntid", DataRowVersion.Original))
                End If
            Else
                szfld = "" : szvalue = "" : szSet = ""
                ' szfld and szvalue build the INSERT column and value lists, and szSet builds the
                ' UPDATE SET clause. bchid goes only into inserts, so an existing row keeps its
                ' branch.
                Call mdDBInstString(szfld, szvalue, "mnitmid", _nMnItmId, szSet)
                Call mdDBInstString(szfld, szvalue, "tblgrpid", lcdtList.Rows(i)("tblgrpid"), szSet)
                Call mdDBInstString(szfld, szvalue, "ktnid", lcdtList.Rows(i)("ktnid"), szSet)

                If lcdtList.Rows(i).RowState = DataRowState.Added Then
                    Call mdDBInstString(szfld, szvalue, "bchid", _nBchid)
                    Call mdSQLTransInsert(sSQL, "TMapItmPnt", szfld, szvalue)
                Else
                    ' Every row that is neither Added nor Deleted is written with an UPDATE,
                    ' whether or not it changed.
                    Call mdSQLTransSet(sSQL, "TMapItmPnt", szSet, "mapitmpntid=" & lcdtList.Rows(i)("mapitmpntid"))
                End If
            End If
        Next
        sSQL &= " COMMIT TRANSACTION " & vbNewLine
        sSQL &= " SELECT 1 " & vbNewLine

        ' The whole batch runs in one call. RecAf is not checked, so Save returns True once the
        ' call returns.
        RecAf = mdSQLTransEndRet(sSQL)

        _bDirty = False
        Save = True
        Call mdWait(False)
    End Function

    ''' <summary>
    ''' The new row gets mapitmpntid 0 as a placeholder and RowState Added, so Save inserts it with
    ''' the current branch.
    ''' </summary>
    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        Dim dlg As New dlgEditPnt
        dlg._nBchid = _nBchid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _bDirty = True

            Dim dr As DataRow = lcdtList.NewRow
            dr("mapitmpntid") = 0
            dr("tblgrpid") = dlg._nTblGrpid
            dr("ktnid") = dlg._nKtnid
            dr("tblgrpName") = dlg._szTblGrpName
            dr("ktnName") = dlg._szKtnName

            lcdtList.Rows.Add(dr)
            clsLV.LVAutoColumn(dgLV)
        End If
    End Sub

    ''' <summary>
    ''' Writing the grid cells updates the bound DataRow, so the row becomes Modified, or stays
    ''' Added if it is new.
    ''' </summary>
    Private Sub btEdit_Click(sender As Object, e As EventArgs) Handles btEdit.Click
        If dgLV.SelectedRows.Count <> 1 Then
            Return
        End If
        Dim dlg As New dlgEditPnt
        dlg._nBchid = _nBchid
        dlg._nTblGrpid = dgLV.CurrentRow.Cells("tblgrpid").Value
        dlg._nKtnid = dgLV.CurrentRow.Cells("ktnid").Value
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _bDirty = True
            dgLV.CurrentRow.Cells("tblgrpid").Value = dlg._nTblGrpid
            dgLV.CurrentRow.Cells("ktnid").Value = dlg._nKtnid
            dgLV.CurrentRow.Cells("tblgrpName").Value = dlg._szTblGrpName
            dgLV.CurrentRow.Cells("ktnName").Value = dlg._szKtnName

            clsLV.LVAutoColumn(dgLV)
        End If
    End Sub

    Private Sub btDel_Click(sender As Object, e As EventArgs) Handles btDel.Click
        If dgLV.SelectedRows.Count <> 1 Then
            Return
        End If
        If MsgBox("Are you sure to delete this record?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        _bDirty = True
        ' Deleting through the DataRowView marks a saved row Deleted and keeps its original
        ' mapitmpntid for Save. An unsaved Added row is removed outright.
        CType(dgLV.CurrentRow.DataBoundItem, DataRowView).Delete()
    End Sub

    ''' <summary>
    ''' In picker mode an empty EditValue is ignored. Otherwise rows always come from gnBchid.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(sender As Object, e As EventArgs) Handles sluBch.EditValueChanged
        If sluBch.Visible Then
            If sluBch.EditValue Is Nothing Then
                Exit Sub
            End If
            Call DispDetail(sluBch.EditValue)
        Else
            Call DispDetail(gnBchid)
        End If
    End Sub

    ''' <summary>
    ''' Compares every ordered pair of grid rows and skips the grid's placeholder new row. It
    ''' returns the trimmed strColumn text of the first match, or "" if there is none. The DataView
    ''' hides deleted rows, so they are not compared.
    ''' </summary>
    Private Function IsDuplicate(ByVal strColumn As String, Optional ByVal strColumn2 As String = "") As String
        Dim nRow As Integer
        Dim nRow1 As Integer

        For nRow = 0 To Me.dgLV.RowCount - 1

            If Me.dgLV.Rows(nRow).IsNewRow Then
                Continue For
            End If
            For nRow1 = 0 To Me.dgLV.RowCount - 1

                If Me.dgLV.Rows(nRow1).IsNewRow Then
                    Continue For
                End If
                If nRow <> nRow1 Then

                    If strColumn2 = "" Then
                        If CStr(Me.dgLV.Rows(nRow).Cells(strColumn).Value).Trim = CStr(Me.dgLV.Rows(nRow1).Cells(strColumn).Value).Trim Then
                            Return CStr(Me.dgLV.Rows(nRow).Cells(strColumn).Value).Trim
                        End If
                    Else
                        ' Only strColumn is trimmed. For example, "Kitchen" and "Kitchen " with
                        ' equal strColumn2 values return "Kitchen".
                        If CStr(Me.dgLV.Rows(nRow).Cells(strColumn).Value).Trim = CStr(Me.dgLV.Rows(nRow1).Cells(strColumn).Value).Trim Then
                            If Me.dgLV.Rows(nRow).Cells(strColumn2).Value = Me.dgLV.Rows(nRow1).Cells(strColumn2).Value Then
                                Return CStr(Me.dgLV.Rows(nRow).Cells(strColumn).Value).Trim
                            End If
                        End If
                    End If

                End If
            Next
        Next

        Return ""
    End Function
End Class
