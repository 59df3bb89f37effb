''' <summary>
''' Lists goods-receive and goods-return headers in a grid, filtered by a document-date range and an
''' optional supplier. On load, the table columns and grid layout are set up first, then the
''' supplier combo is filled, then the list is queried. DispDetail either reloads the whole filtered
''' list or refreshes a single header by id after a dialog closes. After every load, LVRefreshHeader
''' fills the display-only columns (void mark, type text, formatted number) from the raw fields. The
''' add, view and double-click actions all open dlgGdRcvInfo and then refresh through DispDetail
''' with the id the dialog leaves behind.
''' </summary>
Public Class frmGdRcvList
    Public _dtList As New DataTable
    Public _dtSpr As New DataTable

    Private Sub frmPmtSchd_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(frmGdRcvList))
        ' InitListItem must run before InitVal, because InitVal calls LVRefreshHeader, which reads
        ' _dtList columns that only exist after InitListItem adds them.
        InitListStyle()
        InitListItem()
        InitVal()
        ' Zero means no single record, so this loads the full list using the date pickers and the
        ' supplier combo that InitVal has just bound.
        DispDetail(0)
    End Sub

    Private Sub InitVal()
        Dim Sqlstr As String
        Dim Row As DataRow
        'Supplier
        Sqlstr = " SELECT cstsprid,cstsprName FROM  TCstSpr  where cstsprIsCst=0 and cstsprActive=1 "
        Call mdSQLFillData(Sqlstr, _dtSpr, Nothing)
        ' The "(All)" row gets id 0 and sits at index 0, so it is the default selection and fails
        ' DispDetail's "> 0" test, leaving the supplier unfiltered.
        Row = _dtSpr.NewRow()
        Row("cstsprid") = 0
        Row("cstsprName") = "(All)"
        _dtSpr.Rows.InsertAt(Row, 0)
        LVRefreshHeader()
        cbSpr.DisplayMember = "cstsprName"
        cbSpr.ValueMember = "cstsprid"
        cbSpr.DataSource = _dtSpr
    End Sub
    ''' <summary>
    ''' An id above zero re-queries just that header; zero queries by date range and supplier. A
    ''' single-record refresh keeps the other rows already in _dtList.
    ''' </summary>
    Private Sub DispDetail(id As Integer)
        Dim Sqlstr As String
        Sqlstr = " SELECT * FROM  VGdRcvHdr  "
        If id > 0 Then
            Sqlstr = Sqlstr & " where gdRcvhdrid=" & id
        Else
            ' The upper bound is exclusive and set one day past dpTo. For example, dpTo on the
            ' 10th gives "< 11th", which keeps the 10th itself inside the range.
            Sqlstr = Sqlstr & " where gdRcvhdrDocDate >= " & mdSQLDateTime(dpFrom.Value, False) & " AND gdRcvhdrDocDate < " & mdSQLDateTime(dpTo.Value.AddDays(1), False)
            ' SelectedValue is 0 for the "(All)" row, so no Sprid condition is added in that case.
            If cbSpr.SelectedValue > 0 Then
                Sqlstr = Sqlstr + (" AND Sprid=" & cbSpr.SelectedValue)
            End If
        End If
        Dim i As Integer
        If id > 0 Then
            ' The existing row for this id is removed before the single record is fetched again,
            ' so the list holds one row per header, not the old copy beside the new one.
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i)("gdRcvhdrid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If
            Next i
        End If

        Call mdSQLFillData(Sqlstr, _dtList, Nothing)
        LVRefreshHeader()
        If id > 0 Then
            ' Clears any earlier selection and selects only the row for this id, so the record
            ' just saved or viewed is highlighted.
            For i = 0 To dgLV.Rows.Count - 1
                If dgLV.Rows(i).Selected Then
                    dgLV.Rows(i).Selected = False
                End If
                If dgLV.Rows(i).Cells("gdRcvhdrid").Value = id Then
                    dgLV.Rows(i).Selected = True
                End If
            Next i
        End If
        gcList.DataSource = _dtList
    End Sub
    Private Sub InitListStyle()
        'DATA GRID
        'Style of cell
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False

        dgLV.ReadOnly = True
    End Sub
    Private Sub InitListItem()
        ' The grid binds to a view of _dtList, so rows the queries load into _dtList show up
        ' without rebinding dgLV.
        Dim dvListView As DataView = New DataView(_dtList)
        Dim mStyle As DataGridViewCellStyle
        Dim mFont As System.Drawing.Font

        ' The columns are declared ahead of any query, so the grid columns exist and can be styled
        ' below. Display-only columns such as Void and the *Str fields are filled later by
        ' LVRefreshHeader.
        _dtList.Columns.Add("Void", System.Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvhdrLineType", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("gdRcvhdrLineTypeStr", System.Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvhdrRefNo", System.Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvhdrRefid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("gdRcvhdrRefidStr", System.Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvhdrDocDate", System.Type.GetType("System.DateTime"))
        _dtList.Columns.Add("gdRcvhdrid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("gdRcvhdrCreatedUser", System.Type.GetType("System.String"))
        _dtList.Columns.Add("SprName", System.Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvhdrVoidDate", System.Type.GetType("System.DateTime"))
        _dtList.Columns.Add("gdRcvhdrAmt", System.Type.GetType("System.Decimal"))


        dvListView.AllowNew = True
        dgLV.DataSource = dvListView
        ' Columns were already generated by the DataSource assignment above, so turning this off
        ' afterwards keeps the existing set and their styling.
        dgLV.AutoGenerateColumns = False

        mStyle = dgLV.Columns("Void").DefaultCellStyle
        ' If the column has no font of its own, the grid's font is cloned so its size and unit can
        ' serve as the base for the larger symbol font.
        If mStyle.Font Is Nothing Then
            mStyle.Font = CType(dgLV.Font.Clone, System.Drawing.Font)
        End If
        ' The Void column draws its text in Wingdings 2, 10 points larger than the base font and
        ' bold, so the "O" set by LVRefreshHeader shows as a symbol rather than a letter.
        mFont = New System.Drawing.Font("Wingdings 2", mStyle.Font.Size + 10, FontStyle.Bold, mStyle.Font.Unit)

        mStyle = New DataGridViewCellStyle(dgLV.Columns("Void").DefaultCellStyle)
        mStyle.Font = mFont
        mStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Void").DefaultCellStyle = mStyle
        dgLV.Columns("Void").HeaderText = "Void"
        dgLV.Columns("Void").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.Columns("gdRcvhdrVoidDate").Visible = False
        dgLV.Columns("gdRcvhdrLineType").Visible = False
        dgLV.Columns("gdRcvhdrRefid").Visible = False
        dgLV.Columns("gdRcvhdrid").Visible = False
        dgLV.Columns("gdRcvhdrDocDate").HeaderText = "Date"
        dgLV.Columns("gdRcvhdrDocDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("gdRcvhdrCreatedUser").HeaderText = "Creator"
        dgLV.Columns("SprName").HeaderText = "Supplier"
        dgLV.Columns("gdRcvhdrAmt").HeaderText = "Amount"
        dgLV.Columns("gdRcvhdrAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("gdRcvhdrAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvhdrAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("gdRcvhdrLineTypeStr").HeaderText = "Type"
        dgLV.Columns("gdRcvhdrRefidStr").HeaderText = "No."
        dgLV.Columns("gdRcvhdrRefNo").HeaderText = "Ref No."

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    ''' <summary>
    ''' Runs after every fill to derive display values from raw fields, then resizes the columns to
    ''' fit all cells.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim row As Integer
        For row = 0 To _dtList.Rows.Count - 1
            If Not IsDBNull(_dtList.Rows(row)("gdRcvhdrVoidDate")) Then
                _dtList.Rows(row)("Void") = "O"
            Else
                _dtList.Rows(row)("Void") = ""
            End If

            ' Receive rows get "GV" and return rows get "GT", followed by the ref id padded to
            ' five digits, so ref id 42 becomes "GV00042". Rows of any other line type keep
            ' whatever these columns held.
            If _dtList.Rows(row)("gdRcvhdrLineType") = enumRcvhdrLineType.RcvhdrLineRecv Then
                _dtList.Rows(row)("gdRcvhdrLineTypeStr") = "Receive"
                _dtList.Rows(row)("gdRcvhdrRefidStr") = "GV" & CInt(_dtList.Rows(row)("gdRcvhdrRefid")).ToString("00000")
            ElseIf _dtList.Rows(row)("gdRcvhdrLineType") = enumRcvhdrLineType.RcvhdrLineReturn Then
                _dtList.Rows(row)("gdRcvhdrLineTypeStr") = "Return"
                _dtList.Rows(row)("gdRcvhdrRefidStr") = "GT" & CInt(_dtList.Rows(row)("gdRcvhdrRefid")).ToString("00000")
            End If
        Next row
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub btAddRecv_Click(sender As System.Object, e As System.EventArgs) Handles btAddRecv.Click
        Dim dlg As New dlgGdRcvInfo
        ' An id of 0 tells the dialog to create a new record. After OK, the dialog's _gdRcvHdrid
        ' is read back so only that record is refreshed.
        dlg._gdRcvHdrid = 0
        dlg._Type = enumRcvhdrLineType.RcvhdrLineRecv
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            DispDetail(dlg._gdRcvHdrid)
        End If
        ' ShowDialog does not dispose the form, so it is disposed here explicitly.
        dlg.Dispose()

    End Sub

    Private Sub btAddReturn_Click(sender As System.Object, e As System.EventArgs) Handles btAddReturn.Click
        Dim dlg As New dlgGdRcvInfo
        dlg._gdRcvHdrid = 0
        dlg._Type = enumRcvhdrLineType.RcvhdrLineReturn
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            DispDetail(dlg._gdRcvHdrid)
        End If
        dlg.Dispose()
    End Sub

    Private Sub btView_Click(sender As System.Object, e As System.EventArgs) Handles btView.Click
        Dim dtCust As New DataTable
        Dim dlg As dlgGdRcvInfo
        Dim Id As Integer
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        ' With MultiSelect on, only the first selected row is opened.
        Id = (dgLV.SelectedRows(0)).Cells("gdRcvhdrid").Value
        dlg = New dlgGdRcvInfo
        ' The dialog type comes from the hidden line-type column. A value matching neither type
        ' leaves _Type at the dialog's own default.
        If (dgLV.SelectedRows(0)).Cells("gdRcvhdrLineType").Value = enumRcvhdrLineType.RcvhdrLineRecv Then
            dlg._Type = enumRcvhdrLineType.RcvhdrLineRecv
        ElseIf (dgLV.SelectedRows(0)).Cells("gdRcvhdrLineType").Value = enumRcvhdrLineType.RcvhdrLineReturn Then
            dlg._Type = enumRcvhdrLineType.RcvhdrLineReturn
        End If
        dlg._gdRcvHdrid = Id
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            DispDetail(dlg._gdRcvHdrid)
        End If
        dlg.Dispose()

    End Sub

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        ' Clearing first makes the search replace the list instead of adding the query result to
        ' the rows already there.
        _dtList.Clear()
        DispDetail(0)
    End Sub

    Private Sub dgLV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick
        ' A double-click goes through the View button's handler, so both paths share the same
        ' checks and refresh.
        btView.PerformClick()
    End Sub
End Class
