' Provides a dialog for editing a caller-supplied DataTable of stock-item rows, each with
' category, item, quantity, memo and unit, scoped to the branch id in _nRefBchid. On load it
' applies the current culture, styles the grid, binds lcdtList through a DataView and fills the
' category combo. Choosing a category fills the item combo, and choosing an item shows its unit.
' Add either updates the grid row for the selected item or appends a new row to lcdtList, and the
' cost button totals moving-average cost times quantity. The caller must set lcdtList and
' _nRefBchid before showing the dialog and reads lcdtList afterwards.
Imports System.Data.SqlClient
Public Class dlgMapMnItmStoItm
    Public _nKtnId As Integer = 0
    ''' <summary>
    ''' Must already contain the columns named in InitListItem and btAdd_Click, or the column
    ''' lookups there fail.
    ''' </summary>
    Public lcdtList As DataTable
    ''' <summary>
    ''' Branch id used in every query here; left at 0, the queries filter on bchid=0.
    ''' </summary>
    Public _nRefBchid As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMapMnItmStoItm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        '*** change the language ***
        mdTools.mdChgCulture(Me, GetType(dlgMapMnItmStoItm))
        '*** init data ***
        InitListStyle()
        InitListItem()
        '*** load all ***
        LoadDetail()

    End Sub
    Private Sub InitListStyle()

        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = True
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
        dgLV.ReadOnly = True
    End Sub
    Private Sub InitListItem()
        ' Binding through a DataView with AllowNew off keeps the grid from creating rows, while
        ' row edits still reach lcdtList itself.
        Dim clV As New DataView(lcdtList)
        clV.AllowNew = False
        dgLV.DataSource = clV

        dgLV.AutoGenerateColumns = False
        ' These id columns stay hidden but are read back by btAdd_Click and btCalCost_Click to
        ' match rows.
        dgLV.Columns("mncatid").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmName").ReadOnly = True
        dgLV.Columns("stoitmCatName").ReadOnly = True
        dgLV.Columns("mapMnItmStoItmQty").ReadOnly = True
        dgLV.Columns("mapMnItmStoItmMemo").ReadOnly = True
        dgLV.Columns("unitName").ReadOnly = True

        dgLV.Columns("stoitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmName", "")
        dgLV.Columns("stoitmCatName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmCatName", "")
        dgLV.Columns("mapMnItmStoItmQty").HeaderText = mdTools.mdGetLangString(Me.Name, "mapMnItmStoItmQty", "")
        dgLV.Columns("mapMnItmStoItmMemo").HeaderText = mdTools.mdGetLangString(Me.Name, "mapMnItmStoItmMemo", "")
        dgLV.Columns("unitName").HeaderText = mdTools.mdGetLangString(Me.Name, "Unit", "")
        clsLV.LVAutoColumn(dgLV)
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub LoadDetail()
        Dim dtCC As New DataTable

        ' Categories are limited to the branch and to kitchens of that branch with ktnActive=1.
        mdSqlComm.mdSQLFillData(" Select * from TStoItmCat where ktnid IN (SELECT ktnid FROM TKitchen WHERE ktnActive=1 AND bchid=" & _nRefBchid & ") AND  bchid=" & _nRefBchid & " Order by stoitmCatName", dtCC, Nothing)
        cbStoItmCat.DisplayMember = "stoitmCatName"
        cbStoItmCat.ValueMember = "stoitmCatid"
        ' Setting DataSource raises cbStoItmCat_SelectedIndexChanged, so the item combo is filled
        ' for the first category without user action.
        cbStoItmCat.DataSource = dtCC

    End Sub

    Private Sub cbStoItmCat_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbStoItmCat.SelectedIndexChanged

        Dim dtI As New DataTable


        ' Loads only active items of the chosen category in this branch; the unitName column of
        ' this table is later read by cbStoItmItem_SelectedIndexChanged.
        mdSqlComm.mdSQLFillData(" Select * from VStoItmAcc  where stoitmActive=1 AND  stoitmCatid=" & cbStoItmCat.SelectedValue & " and bchid=" & _nRefBchid & " Order by stoitmName", dtI, Nothing)

        cbStoItmItem.DisplayMember = ("stoitmName")
        cbStoItmItem.ValueMember = "stoitmid"
        cbStoItmItem.DataSource = dtI


    End Sub

    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        ' A quantity that evaluates to 0 stops here, so no zero-quantity row is added or updated.
        If mdUtil.mdVal(txtQty.Text) = 0 Then Exit Sub
        ' If the selected item is already listed, its quantity and memo are overwritten and the
        ' row is selected, so no duplicate row is added.
        For nc As Integer = 0 To dgLV.Rows.Count - 1
            If dgLV.Rows(nc).Cells("stoitmid").Value = cbStoItmItem.SelectedValue Then
                Dim dr As DataRow
                dr = CType(dgLV.Rows(nc).DataBoundItem, DataRowView).Row
                dr("mapMnItmStoItmQty") = mdUtil.mdVal(txtQty.Text)
                dr("mapMnItmStoItmMemo") = txtMemo.Text.Trim
                dgLV.Rows(nc).Selected = True
                Exit Sub
            End If
        Next
        ' A new row takes its names from the combos' display text and its ids from their
        ' SelectedValue.
        Dim dr1 As DataRow = lcdtList.NewRow()

        dr1("stoitmCatName") = cbStoItmCat.Text
        dr1("mncatid") = 0
        dr1("stoitmName") = cbStoItmItem.Text
        dr1("mapMnItmStoItmQty") = mdUtil.mdVal(txtQty.Text)
        dr1("mapMnItmStoItmMemo") = txtMemo.Text.Trim
        dr1("stoitmCatid") = cbStoItmCat.SelectedValue
        dr1("stoitmid") = cbStoItmItem.SelectedValue
        dr1("UnitName") = txtUnit.Text

        lcdtList.Rows.Add(dr1)
        ' AcceptChanges marks every row of lcdtList as Unchanged, so the caller cannot use row
        ' states to tell added rows from the original ones.
        lcdtList.AcceptChanges()
        clsLV.LVAutoColumn(dgLV)
    End Sub

    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        mdTools.mdDeleteSelRow(dgLV)
    End Sub

    Private Sub cbStoItmItem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbStoItmItem.SelectedIndexChanged
        ' Searches the bound item table for the selected id and copies its unit; if no row
        ' matches, the unit box keeps its old text.
        Dim dtI As DataTable = CType(cbStoItmItem.DataSource, DataTable)
        For i As Integer = 0 To dtI.Rows.Count - 1
            If dtI.Rows(i)("stoitmid") = cbStoItmItem.SelectedValue Then
                txtUnit.Text = dtI.Rows(i)("unitName")
                Exit Sub
            End If
        Next
    End Sub

    Private Sub btCalCost_Click(sender As System.Object, e As System.EventArgs) Handles btCalCost.Click
        Dim deCost As Decimal
        If dgLV.Rows.Count = 0 Then
            txtCalCost.Text = ""
            Exit Sub
        End If
        Dim sSql As String = ""
        ' Builds one OR term per grid row; for example, rows with ids 5 and 9 give "stoitmid=5 OR
        ' stoitmid=9".
        For Each dr As DataGridViewRow In dgLV.Rows
            If sSql <> "" Then sSql &= " OR "
            sSql += " stoitmid=" & dr.Cells("stoitmid").Value
        Next

        Dim dtMvAvg As New DataTable
        deCost = 0
        sSql = " select stoitmMvAvg,stoitmid from VStoItmAcc where bchid=" & _nRefBchid & " and (" & sSql & ")"
        mdUtil.mdWait(True)

        mdSqlComm.mdSQLFillData(sSql, dtMvAvg, Nothing)
        mdUtil.mdWait(False)

        ' Each grid row adds moving average times quantity from the first matching result row, and
        ' an item missing from the result adds nothing. For example, averages 2.5 and 4 with
        ' quantities 3 and 1 give 7.5 + 4 = 11.5.
        For Each dr As DataGridViewRow In dgLV.Rows
            For Each dre As DataRow In dtMvAvg.Rows
                If dr.Cells("stoitmid").Value = dre("stoitmid") Then
                    deCost += dre("stoitmMvAvg") * dr.Cells("mapMnItmStoItmQty").Value
                    Exit For
                End If
            Next
        Next

        ' Shows thousands separators with at least two and at most seven decimals, so 11.5 shows
        ' as 11.50.
        txtCalCost.Text = deCost.ToString("#,##0.00#####;-#,##0.00#####")

    End Sub

    Private Sub dgLV_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        Dim dr As DataRow

        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        ' Copies the selected row back into the input fields, so pressing Add with a changed
        ' quantity or memo updates that same row.
        dr = CType(dgLV.Rows(dgLV.SelectedRows(0).Index).DataBoundItem, DataRowView).Row
        cbStoItmCat.Text = dr("stoitmCatName")
        cbStoItmItem.Text = dr("stoitmName")
        txtQty.Text = dr("mapMnItmStoItmQty")
        txtMemo.Text = dr("mapMnItmStoItmMemo")
        txtUnit.Text = dr("UnitName")

    End Sub
End Class
