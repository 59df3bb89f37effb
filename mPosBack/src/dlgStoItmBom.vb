''' <summary>
''' A dialog for editing the bill of materials of one stock item: a grid of component items, each
''' with a quantity and a unit. On load it sets the culture, styles the grid and builds the column
''' schema of _dtList, then fills the rows. Rows come from the caller's _dtRefList or, if that is
''' absent, from VStoItmBom for the given branch and item. The user adds components through an item
''' picker, deletes the selected row, edits quantities and, when the UOM module is on, double-clicks
''' a unit to choose another. On OK, Save commits the edits and hands the table back to the caller
''' through _dtRefList.
''' </summary>
Public Class dlgStoItmBom
    ''' <summary>
    ''' Backing table of the grid; its columns exist only after InitListItem runs.
    ''' </summary>
    Private _dtList As New DataTable
    Public _stoitmid As Integer
    ''' <summary>
    ''' Branch id used only by the database query in DispDetail.
    ''' </summary>
    Public _nRefBchid As Integer
    ''' <summary>
    ''' Serves as both input and output: the caller may pass existing rows, and after Save it holds
    ''' the edited table.
    ''' </summary>
    Public _dtRefList As DataTable
    Private _nLVDirtyRow As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' The dialog closes with OK only when Save reports success.
        If Not Save() Then
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Setting DialogResult closes the modal dialog, so FormClosing still asks the user to
        ' confirm.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub dlgStoAdjInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a cancelled close asks for confirmation; OK sets DialogResult to OK before closing,
        ' so it is never prompted.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox(mdGetLangString("Global", "AreYouSureToCancel"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dlgBchDOInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call mdTools.mdChgCulture(Me, GetType(dlgStoItmBom))
        ' InitListItem must run before DispDetail, because Merge with MissingSchemaAction.Ignore
        ' keeps only the columns already defined.
        Call InitListStyle()
        Call InitListItem()
        Call DispDetail()
    End Sub

    Private Function DispDetail() As Boolean
        Dim dt As New DataTable

        ' With _stoitmid = 0, only the caller's rows are used. With _stoitmid = 5 and no
        ' _dtRefList, VStoItmBom is read for that branch and item 5. A negative id loads nothing.
        If _stoitmid = 0 Then
            If _dtRefList IsNot Nothing Then
                ' Source columns outside the schema built in InitListItem are dropped.
                _dtList.Merge(_dtRefList, False, MissingSchemaAction.Ignore)
            End If
        ElseIf _stoitmid > 0 Then
            If _dtRefList IsNot Nothing Then
                _dtList.Merge(_dtRefList, False, MissingSchemaAction.Ignore)
            ElseIf _dtList.Rows.Count = 0 Then
                mdSQLFillData(" Select * from VStoItmBom where bchid=" & _nRefBchid & " AND stoitmid=" & _stoitmid & " ; ", dt, Nothing)
                _dtList.Merge(dt, False, MissingSchemaAction.Ignore)
            End If
        End If
        Return True

    End Function

    Private Sub InitListStyle()

        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True

        dgLV.AllowUserToAddRows = False

        dgLV.ReadOnly = False

    End Sub

    Private Sub InitListItem()

        ' The view is on the same table, so the columns added below show through it when the grid
        ' is bound.
        Dim dv As New DataView(_dtList)

        _dtList.Columns.Add("stoitmbomid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmbomMapItmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmbomMapUomid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmbomQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmbomUnit", Type.GetType("System.String"))
        ' Binding while auto-generation is still on creates the grid columns that are looked up by
        ' name below.
        dgLV.DataSource = dv

        dgLV.AutoGenerateColumns = False

        dgLV.Columns("stoitmbomid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmbomMapItmid").Visible = False
        dgLV.Columns("stoitmbomMapUomid").Visible = False

        dgLV.Columns("stoitmCode").HeaderText = mdGetLangString(Me.Name, "ItemCode")
        ' Code, name and unit are read-only, which leaves Qty as the only cell the user can edit.
        dgLV.Columns("stoitmCode").ReadOnly = True
        dgLV.Columns("stoitmName").HeaderText = mdGetLangString(Me.Name, "ItemName")
        dgLV.Columns("stoitmName").ReadOnly = True

        dgLV.Columns("stoitmbomUnit").HeaderText = mdGetLangString(Me.Name, "Unit")
        dgLV.Columns("stoitmbomUnit").ReadOnly = True

        dgLV.Columns("stoitmbomQty").HeaderText = mdGetLangString(Me.Name, "Qty")
        ' Shows at most four decimals and drops trailing zeros, so 2.50 displays as "2.5" and 1 as
        ' "1".
        dgLV.Columns("stoitmbomQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoitmbomQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmbomQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(249, 244, 232)

        Call clsLV.LVAutoColumn(dgLV)

    End Sub

    Private Function Save() As Boolean

        ' Committing here removes rows marked deleted by btDelete and sets the remaining rows to
        ' Unchanged, so the caller receives plain rows without pending states.
        _dtList.AcceptChanges()
        If _dtRefList IsNot Nothing Then
            _dtRefList.Dispose()
            _dtRefList = Nothing
        End If
        ' The caller reads the result from _dtRefList once the dialog returns OK.
        _dtRefList = _dtList
        Return True
    End Function


    ''' <summary>
    ''' Opens the unit picker for the component item. On OK it writes the chosen unit name and uom
    ''' id into the given row; on cancel the row is left as it was.
    ''' </summary>
    Private Sub DoUomEdit(ByVal stoitmid As Integer, ByVal rowIndex As Integer)

        Dim dlg As New dlgUomSelect

        dlg._stoitmid = stoitmid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            dgLV.Rows(rowIndex).Cells("stoitmbomUnit").Value = dlg._drRet("unitName")
            dgLV.Rows(rowIndex).Cells("stoitmbomMapUomid").Value = dlg._drRet("stoitmuomid")
        End If
        dlg.Dispose()

    End Sub

    Private Sub dgLV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick

        ' Unit editing is possible only when the UOM bit is set in gModuleType; a RowIndex of -1
        ' means the header was clicked, so it is ignored.
        If (gModuleType And enumModuleType.UOM) <> 0 Then

            '' get real uomid
            If e.RowIndex >= 0 AndAlso dgLV.Columns(e.ColumnIndex).Name = "stoitmbomUnit" Then

                ' Passes the component's item id, not the parent _stoitmid, so the units offered
                ' belong to the component.
                Call DoUomEdit(CInt(dgLV.Rows(e.RowIndex).Cells("stoitmbomMapItmid").Value), e.RowIndex)
                Exit Sub

            End If
        End If

    End Sub

    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit

    End Sub

    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating

        ' Runs only while an editor is open, so leaving a cell without editing it skips the check.
        If dgLV.EditingControl Is Nothing Then
            Exit Sub
        End If
        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmbomQty" Then

            ' Before the edit is committed, the typed quantity text is replaced by whatever mdVal
            ' returns for it.
            dgLV.EditingControl.Text = mdVal(dgLV.EditingControl.Text)
            Exit Sub

        End If

    End Sub


    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

        Dim dlg As New dlgItmListSel
        Dim dr As DataRow
        Dim i As Integer


        dlg._bUseCost = True
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' Adds one row per selected picker row with a quantity of 1. The uom id stays 0 until
            ' a unit is chosen by double-click, and stoitmbomid and stoitmid are left empty.
            For i = 0 To (dlg.dgLV.SelectedRows.Count - 1)

                dr = _dtList.NewRow
                dr("stoitmbomMapItmid") = dlg.dgLV.SelectedRows(i).Cells("stoitmid").Value
                dr("stoitmCode") = dlg.dgLV.SelectedRows(i).Cells("stoitmCode").Value
                dr("stoitmName") = dlg.dgLV.SelectedRows(i).Cells("stoitmName").Value
                dr("stoitmbomUnit") = dlg.dgLV.SelectedRows(i).Cells("UnitName").Value
                dr("stoitmbomQty") = 1
                dr("stoitmbomMapUomid") = 0
                _dtList.Rows.Add(dr)

            Next

            Call clsLV.LVAutoColumn(dgLV)

        End If

    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click

        ' These guards skip an empty grid, a grid holding only the placeholder new row, a
        ' selection on that placeholder, and the case where no cell is selected.
        If dgLV.Rows.Count = 0 Then
            Exit Sub
        End If

        If dgLV.Rows.Count = 1 AndAlso dgLV.Rows(0).IsNewRow = True Then
            Exit Sub
        End If

        If dgLV.SelectedCells.Count > 0 AndAlso dgLV.Rows(dgLV.SelectedCells(0).RowIndex).IsNewRow = True Then
            Exit Sub
        End If

        If dgLV.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        ' Deleting through the DataRowView marks the row deleted and hides it from the view; the
        ' row is removed for good by AcceptChanges in Save.
        CType(dgLV.Rows(dgLV.SelectedCells(0).RowIndex).DataBoundItem, DataRowView).Delete()

    End Sub
End Class
