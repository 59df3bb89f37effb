''' <summary>
''' A modal search dialog that lets the user find a store item and returns its id in _stoitmid, with
''' DialogResult OK. On load it sizes itself from fMain, styles the grid, then builds an empty typed
''' table that the grid shows through a DataView. Each search clears that table and refills it from
''' VStoItmAcc, so the grid updates in place. Pressing Enter in the grid, double-clicking a row or
''' clicking OK all confirm through OK_Button, which reads the id from the selected row.
''' InitListItem must run after InitListStyle and only once, because it adds the table's columns.
''' </summary>
Public Class dlgStoItmSch
    Private _dtStoItm As New DataTable
    Public _stoitmid As Int32 = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With no selected row the dialog stays open, and _stoitmid keeps its last value (0 at
        ' first).
        If dgLV.RowCount = 0 OrElse dgLV.SelectedRows.Count = 0 Then Exit Sub
        ' Multi-select is enabled, but only the row at index 0 of the selection is returned.
        _stoitmid = dgLV.SelectedRows(0).Cells("stoitmid").Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoItmSch_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(dlgStoItmSch))
        ' A 1024×768 main form gives a 924×668 dialog placed at 50,50.
        Width = fMain.Width - 100
        Left = 50
        Top = 50
        Height = fMain.Height - 100

        InitListStyle()
        InitListItem()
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
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True

        dgLV.Font = New Font(gszFontName, gnOrderListFontSize, FontStyle.Regular, GraphicsUnit.Point)
        dgLV.ForeColor = Color.Black
    End Sub

    Private Sub InitListItem()
        ' The view is live over _dtStoItm, so the columns added next and the rows from each search
        ' show through it without rebinding.
        Dim vsCts As New DataView(_dtStoItm)

        _dtStoItm.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmBarCode", Type.GetType("System.String"))
        _dtStoItm.Columns.Add("stoitmCostPrice", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        _dtStoItm.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        _dtStoItm.Columns.Add("stoitmActive", Type.GetType("System.Boolean"))
        _dtStoItm.Columns.Add("stoitmRowVer64", Type.GetType("System.Int64"))

        vsCts.AllowNew = True

        dgLV.DataSource = vsCts
        dgLV.AutoGenerateColumns = False

        ' These columns are looked up by name, so they must exist on the grid once it is bound to
        ' the view.
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoitmActive").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmRowVer64").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("stoitmCostPrice").Visible = False

        dgLV.Columns("stoitmName").HeaderText = "Name"
        dgLV.Columns("stoitmCode").HeaderText = "Item Code"
        dgLV.Columns("stoitmBarCode").HeaderText = "BarCode"
        dgLV.Columns("stoitmCatName").HeaderText = "Category"

        dgLV.Columns("stoitmCostPrice").HeaderText = "Cost"
        ' Shows 1234.5 as "1,234.50" and -1234.5 as "-1,234.50".
        dgLV.Columns("stoitmCostPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmCostPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmCostPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmPrice").HeaderText = "Price"
        dgLV.Columns("stoitmPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        Dim szSQL As String, szSch As String
        Dim szSrc As String = ""

        szSch = txtSearch.Text.Trim
        ' An empty or all-space search does nothing and leaves the previous results on screen.
        If szSch = "" Then Exit Sub
        ' Doubling quotes keeps the term inside the SQL literal, so O'Neil becomes O''Neil.
        szSch = szSch.Replace("'", "''")

        ' The term is matched as a substring of name, PLU, barcode or item code, and the N prefix
        ' makes each literal Unicode.
        szSrc = " (stoitmName like N'%" & szSch & "%' OR stoitmPLU like N'%" & szSch & "%' OR "
        szSrc = szSrc & " stoitmBarCode like N'%" & szSch & "%' OR stoitmCode like N'%" & szSch & "%') "
        ' Returns at most 200 rows, ordered by stoitmIndex. Only items that are active and can be
        ' sold, and whose ktnOpen is 1, are included.
        szSQL = " select top 200 * from VStoItmAcc where " & szSrc & " and stoitmActive=1 and stoitmCanSell=1 and ktnOpen=1 Order by stoitmIndex "
        ' Clearing first lets a new search replace the old rows instead of adding to them.
        _dtStoItm.Clear()
        Call mdSQLFillData(szSQL, _dtStoItm, Nothing)
    End Sub

    Private Sub dlgBarcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' In the search box, Enter runs the search, and Up or Down move focus into the results
        ' grid.
        If Me.ActiveControl.Equals(txtSearch) Then
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                btSch.PerformClick()
            ElseIf e.KeyCode = Keys.Up Then
                e.Handled = True
                dgLV.Focus()
            ElseIf e.KeyCode = Keys.Down Then
                e.Handled = True
                dgLV.Focus()
            End If
        ElseIf Me.ActiveControl.Equals(dgLV) Then
            ' In the grid, Enter confirms the selected row.
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                OK_Button.PerformClick()
            ElseIf (e.KeyCode >= 48 And e.KeyCode <= 57) Or (e.KeyCode >= 96 And e.KeyCode <= 105) Or (e.KeyCode >= 65 And e.KeyCode <= 90) Then
                txtSearch.SelectAll()
                txtSearch.Focus()
            End If
        End If
    End Sub

    Private Sub dgLV_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        ' A double-click confirms the same way as OK, including doing nothing when no row is
        ' selected.
        OK_Button.PerformClick()
    End Sub
End Class
