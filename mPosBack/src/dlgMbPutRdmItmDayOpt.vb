' A dialog for building a list of redemption-day options of two kinds, held as rows of a typed
' table and shown in a grid. On load it fills the type combo box, creates an empty working table,
' binds the grid to it and merges in any rows from the reference table. Add updates the first row
' of the selected type if there is one, or appends a new row otherwise. Selecting a grid row
' copies its values back into the input boxes for that type, and Delete removes the selected row.
' The working table is public, so it can still be read after the dialog closes.
Imports mPosBack.dsMMember

Public Class dlgMbPutRdmItmDayOpt
    ''' <summary>
    ''' Rows to preload. This is read only during Load, so it must be set before the form is shown;
    ''' Nothing means the list starts empty.
    ''' </summary>
    Public _dtRdmExRef As TMchtRdmInfoExDataTable
    ''' <summary>
    ''' The table the grid is bound to. Each Load replaces it with a new empty table before the
    ''' reference rows are merged in.
    ''' </summary>
    Public _dtRdmEx As TMchtRdmInfoExDataTable

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMbPutRdmItmDayOpt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Lookup source for the combo box: id holds the enum value used as SelectedValue, and
        ' itmName holds the text shown.
        Dim _dt As New DataTable
        Dim _dr As DataRow

        _dt.Columns.Add("id", Type.GetType("System.Int32"))
        _dt.Columns.Add("itmName", Type.GetType("System.String"))

        _dr = _dt.NewRow
        _dr("id") = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueRedeemDay
        _dr("itmName") = "Maximum sequence item day"
        _dt.Rows.Add(_dr)

        _dr = _dt.NewRow
        _dr("id") = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueSpecifyRedeemDay
        _dr("itmName") = "Maximum sequence specify item day"
        _dt.Rows.Add(_dr)

        cbType.DisplayMember = "itmName"
        cbType.ValueMember = "id"
        cbType.DataSource = _dt

        cbType.SelectedIndex = 0

        ' The table must exist before InitListItem, because that method binds the grid to it.
        _dtRdmEx = New TMchtRdmInfoExDataTable
        InitListStyle()
        InitListItem()

        ' Both panels sit at the same spot just below the combo box, and
        ' cbType_SelectedIndexChanged shows only one of them at a time.
        pnlTypeContinueSpecifyDay.Top = cbType.Top + cbType.Height + 5

        pnlTypeContinueDay.Top = pnlTypeContinueSpecifyDay.Top
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.AllowUserToResizeRows = False

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False

        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        dgLV.ColumnHeadersVisible = False

        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub

    Private Sub InitListItem()
        Dim oDv As New DataView(_dtRdmEx)
        dgLV.DataSource = oDv

        ' Every bound column is hidden and then only TypeName is shown, so the grid lists one type
        ' label per row. This relies on the grid columns matching the table columns by index.
        For i As Integer = 0 To _dtRdmEx.Columns.Count - 1
            dgLV.Columns(i).Visible = False
        Next

        dgLV.Columns("TypeName").Visible = True

        ' The merge runs after binding, so the merged rows reach the grid through the DataView.
        If _dtRdmExRef IsNot Nothing Then
            _dtRdmEx.Merge(_dtRdmExRef)
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim _dr As TMchtRdmInfoExRow = Nothing
        Dim _bNew As Boolean = True

        ' Finds the first row whose type matches the selection, so a type already listed is edited
        ' in place rather than added again.
        For i As Integer = 0 To _dtRdmEx.Rows.Count - 1
            If (_dtRdmEx(i).mchtrdminfexType = cbType.SelectedValue) Then
                _dr = _dtRdmEx(i)
                _bNew = False
                Exit For
            End If
        Next

        If (cbType.SelectedValue = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueRedeemDay) Then
            'Add Day
            If (mdVal(txtTypeContinueDayCount.Text) <= 0) Then
                Exit Sub
            End If

            If (_bNew) Then
                _dr = _dtRdmEx.NewRow
            End If

            ' The combo's display text becomes the grid label, e.g. "Maximum sequence item day".
            _dr("TypeName") = cbType.Text
            _dr.mchtrdminfexType = cbType.SelectedValue
            _dr.mchtrdminfexInt01 = mdVal(txtTypeContinueDayCount.Text)

            If (_bNew) Then
                _dtRdmEx.Rows.Add(_dr)
            End If
        ElseIf (cbType.SelectedValue = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueSpecifyRedeemDay) Then
            If (mdVal(txtTypeContinueSpecifyDayCount.Text) <= 0) Then
                Exit Sub
            End If

            If (_bNew) Then
                _dr = _dtRdmEx.NewRow
            End If

            _dr("TypeName") = cbType.Text
            _dr.mchtrdminfexType = cbType.SelectedValue
            _dr.mchtrdminfexInt01 = mdVal(txtTypeContinueSpecifyDayCount.Text)
            ' Both item names are trimmed and stored even when they are empty.
            _dr.mchtrdminfexStr01 = txtTypeContinueSpecifyItmName1.Text.Trim
            _dr.mchtrdminfexStr02 = txtTypeContinueSpecifyItmName2.Text.Trim

            If (_bNew) Then
                _dtRdmEx.Rows.Add(_dr)
            End If
        End If

        ' Selects the grid row at the index of the table's last row, which assumes the grid shows
        ' rows in table order.
        If (_bNew) Then
            dgLV.Rows(_dtRdmEx.Rows.Count - 1).Selected = True
        End If
    End Sub

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' Deleting through the DataRowView drops the row from the view. A row added since the last
        ' AcceptChanges is removed outright; other rows stay in the table marked Deleted.
        CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Delete()
    End Sub

    Private Sub cbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbType.SelectedIndexChanged
        ' Only the two known types switch panels; any other value leaves the visibility as it was.
        If (cbType.SelectedValue = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueSpecifyRedeemDay) Then
            pnlTypeContinueSpecifyDay.Visible = True
            pnlTypeContinueDay.Visible = False
        ElseIf (cbType.SelectedValue = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueRedeemDay) Then
            pnlTypeContinueSpecifyDay.Visible = False
            pnlTypeContinueDay.Visible = True
        End If
    End Sub

    Private Sub dgLV_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.SelectionChanged
        Dim _typ As clsMMemberCom.enumMchtRdmInfoType

        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' Hidden columns still carry their values, so the type can be read from them.
        _typ = CInt(dgLV.SelectedRows(0).Cells("mchtrdminfexType").Value)

        If (_typ = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueRedeemDay) Then
            ' Only the boxes for the row's type are filled; the other panel keeps whatever text it
            ' had before.
            txtTypeContinueDayCount.Text = dgLV.SelectedRows(0).Cells("mchtrdminfexInt01").Value
        ElseIf (_typ = clsMMemberCom.enumMchtRdmInfoType.TypeTotalContinueSpecifyRedeemDay) Then
            txtTypeContinueSpecifyDayCount.Text = dgLV.SelectedRows(0).Cells("mchtrdminfexInt01").Value
            txtTypeContinueSpecifyItmName1.Text = dgLV.SelectedRows(0).Cells("mchtrdminfexStr01").Value
            txtTypeContinueSpecifyItmName2.Text = dgLV.SelectedRows(0).Cells("mchtrdminfexStr02").Value
        End If
    End Sub
End Class
