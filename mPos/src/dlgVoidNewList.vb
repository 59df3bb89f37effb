''' <summary>
''' Dialog that lists the detail lines of one receipt so the user can enter a quantity to void on
''' each line. On Load the grid is styled, the shared table _dtStoItm gets a fixed set of columns
''' and is bound through a DataView, then DoSch fills it from VTrnDtl for _trnhdrid and the current
''' branch. After loading, edits to VoidQty are capped at the line's receipt quantity. OK accepts
''' pending row changes and returns OK; Cancel returns without accepting them.
''' </summary>
Public Class dlgVoidNewList
    ''' <summary>
    ''' Public so the entered void quantities can be read once the dialog closes; its columns are
    ''' created in InitListItem, not here.
    ''' </summary>
    Public _dtStoItm As New DataTable
    ''' <summary>
    ''' Receipt header to load; left at 0, DoSch loads nothing and the list stays empty.
    ''' </summary>
    Public _trnhdrid As Integer = 0

    ''' <summary>
    ''' Set only at the end of Load, so cell-change events raised while binding and filling the grid
    ''' are ignored.
    ''' </summary>
    Private _bInit As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Commits the edited VoidQty values so every row's state becomes Unchanged before the
        ' dialog returns.
        _dtStoItm.AcceptChanges()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoItmSch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgVoidNewList))

        ' Order matters: the columns must exist before binding, and before DoSch merges, because
        ' the merge ignores source columns that the table lacks.
        Call InitListStyle()
        Call InitListItem()

        Call DoSch()
        ' Guarded because Rows(0) would throw on an empty list.
        If _dtStoItm.Rows.Count > 0 Then
            dgLV.Rows(0).Cells("VoidQty").Selected = True
            dgLV.Focus()
        End If

        _bInit = True
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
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
        ' Lets the user type a quantity straight into a selected cell without double-clicking.
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        dgLV.Font = New Font(gszFontName, gnOrderListFontSize, FontStyle.Regular, GraphicsUnit.Point)
        dgLV.ForeColor = Color.Black

    End Sub

    Private Sub InitListItem()
        Dim dvStoItm As DataView

        dvStoItm = New DataView(_dtStoItm)
        ' These are the only columns kept from the query result; a named column the query does not
        ' return stays DBNull.
        _dtStoItm.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("catitmid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("Desp1", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("VoidQty", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("trndtlRcpLineAmt", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("trndtlGSTCode", Type.GetType("System.String"))

        ' Together with AllowUserToAddRows = False, this keeps the grid from showing a blank new
        ' row.
        dvStoItm.AllowNew = False

        dgLV.DataSource = dvStoItm

        ' The columns already generated by the binding above are kept; this only stops later
        ' rebinding from regenerating them.
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mnitmid").Visible = False
        dgLV.Columns("catitmid").Visible = False
        dgLV.Columns("stoitmCode").HeaderText = "Item Code"
        dgLV.Columns("stoitmCode").ReadOnly = True

        dgLV.Columns("Desp1").HeaderText = "Item Name"
        dgLV.Columns("Desp1").ReadOnly = True

        dgLV.Columns("trndtlGSTCode").HeaderText = "GST Code"
        dgLV.Columns("trndtlGSTCode").ReadOnly = True

        dgLV.Columns("VoidQty").HeaderText = "Void Qty"
        ' Shows at most one decimal and no trailing zero, e.g. 1.5 as "1.5" and 2 as "2".
        dgLV.Columns("VoidQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("VoidQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("VoidQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("VoidQty").ReadOnly = False

        dgLV.Columns("trndtlQty").HeaderText = "Receipt Qty"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").ReadOnly = True

        dgLV.Columns("trndtlPrice").HeaderText = "Price"
        ' The second section formats negatives with a leading minus and the same grouping, e.g.
        ' -1234.5 as "-1,234.50".
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").ReadOnly = True

        dgLV.Columns("trndtlRcpLineAmt").HeaderText = "Line Amt"
        dgLV.Columns("trndtlRcpLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlRcpLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlRcpLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlRcpLineAmt").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    Private Sub DoSch()
        Dim ssql As String
        Dim dt As DataTable

        If _trnhdrid = 0 Then Exit Sub

        ' Both values are integers, so the concatenated filter holds only digits; rows come back
        ' in line order.
        ssql = " select * from VTrnDtl where trnhdrid=" & _trnhdrid & " and bchid=" & gnBchid & " Order by trndtlIndex "

        dt = New DataTable
        Call mdSQLFillData(ssql, dt, Nothing)

        ' Clearing first stops a reload from adding the same lines twice.
        _dtStoItm.Clear()
        _dtStoItm.Merge(dt, False, MissingSchemaAction.Ignore)

        Call clsLV.LVAutoColumn(dgLV)

    End Sub

    Private Sub dgLV_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellValueChanged
        Dim dVal As Decimal

        If Not _bInit Then Exit Sub

        If dgLV.Columns(e.ColumnIndex).Name = "VoidQty" Then
            ' A zero or empty entry is left as it is and needs no cap.
            If mdVal(dgLV.Rows(e.RowIndex).Cells("VoidQty").Value) = 0 Then Exit Sub

            dVal = CDec(dgLV.Rows(e.RowIndex).Cells("VoidQty").Value)

            Dim qty As Decimal = CDec(dgLV.Rows(e.RowIndex).Cells("trndtlQty").Value)
            ' E.g. receipt qty 3 and entry 5: the cell is reset to 3, which raises this event
            ' again and passes because 3 is not above 3.
            If dVal > qty Then

                dgLV.Rows(e.RowIndex).Cells("VoidQty").Value = qty

            End If

        End If
    End Sub
End Class
