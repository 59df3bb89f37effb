' Lists stock adjustment headers in a filterable grid and shows the lines of whichever header is
' selected in a second grid, with actions to void, print or add. The load handler builds both
' tables' columns, binds each grid to a DataView over its table, and only then sets _bInit and
' runs the first query. DispDetail_StoAdj refills lcdtList from VStoAdjHdr for the chosen view and
' date range, and then calls dgLV_SelectionChanged itself, which refills _dtDtl from VStoAdjDtl
' for the selected header. The _bInit and _bhdrLoading flags keep the grid and combo events from
' querying while the form is being built or the header table is being refilled.
Option Explicit On

Public Class frmStoAdjList
    ''' <summary>
    ''' Header rows bound to dgLV; its columns must match the names used by the grid setup,
    ''' LVRefresh, void and print code.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Lines of the currently selected header, bound to dgDtl and cleared whenever the header list
    ''' or selection is reloaded.
    ''' </summary>
    Public _dtDtl As New DataTable
    ''' <summary>
    ''' Stays False through the whole load handler, so the SelectedIndexChanged raised by setting
    ''' cbView.SelectedIndex there exits before the grids and columns exist.
    ''' </summary>
    Public _bInit As Boolean = False
    ''' <summary>
    ''' True only while DispDetail_StoAdj clears and refills lcdtList, so selection changes raised
    ''' by the rebinding do not each run a detail query.
    ''' </summary>
    Private _bhdrLoading As Boolean = False
    Dim _htKtn As New Hashtable

    Private Sub frmTransList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(frmStoAdjList))
        ' glUsrLevel is a bit set; a zero result of the And means the void-stock-adjustment bit is
        ' absent, so the button is hidden and its later Enabled changes have no visible effect.
        If (glUsrLevel And enumUsrLevel.LevelCanVoidStockAdj) = 0 Then
            btVoid.Visible = False
        End If

        cbView.DropDownStyle = ComboBoxStyle.DropDownList
        ' These three localized strings are compared against cbView.Text in DispDetail_StoAdj and
        ' cbView_SelectedIndexChanged to pick the filter, so the same keys must be used in both
        ' places.
        cbView.Items.Add(mdGetLangString(Me.Name, "NonVoid", ""))
        cbView.Items.Add(mdGetLangString(Me.Name, "Void", ""))
        cbView.Items.Add(mdGetLangString(Me.Name, "All", ""))
        cbView.SelectedIndex = 0

        ' Style and columns must be set up before LoadVal and the first query, because the query
        ' fills tables whose columns are created here and the grids look columns up by name.
        Call InitListStyle()
        Call InitListStyle_Dtl(dgDtl)
        Call InitListItem()
        Call InitListItem_Dtl()
        Call LoadVal()

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        _bInit = True

        ' Runs the first search with index 0 (non-voided) and the date pickers' current values.
        DispDetail()
    End Sub

    Private Sub LoadVal()
    End Sub

    ''' <summary>
    ''' Shared style for the detail grid: unlike the header grid, its cells wrap and rows grow to
    ''' fit their content; it stays read-only with single full-row selection.
    ''' </summary>
    Private Sub InitListStyle_Dtl(ByVal dgLV As DataGridView)
        Dim colStyle As DataGridViewCellStyle

        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.AllowUserToResizeRows = True

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Header grid style: no wrapping and fixed row heights, single full-row selection, read-only,
    ''' with user column reordering allowed.
    ''' </summary>
    Private Sub InitListStyle()
        Dim colStyle As DataGridViewCellStyle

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
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    Private Sub InitListItem()
        Call InitListItem_StoAdj()
    End Sub

    Private Sub InitListItem_StoAdj()
        Dim bShow As Boolean
        Dim colStyle As DataGridViewCellStyle
        Dim fontStyl As Font
        ' The view is created before the columns are added and still picks them up, since a
        ' DataView reads its table's schema live; AllowNew False keeps the grid from offering a
        ' new-row line.
        Dim dvOrdHdr As New DataView(lcdtList)
        lcdtList.Columns.Add("stoadjid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Void", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("Creator", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoadjCreateDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("stoadjMemo", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoadjAmtDiff", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoAdjVoidDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("stoAdjVoidUserName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoAdjRowVer64", Type.GetType("System.Int64"))

        dvOrdHdr.AllowNew = False
        ' With AutoGenerateColumns still True at binding time, the grid creates one column per
        ' table column, named after it; switching it off afterwards keeps those columns, which the
        ' code below addresses by name.
        dgLV.DataSource = dvOrdHdr
        dgLV.AutoGenerateColumns = False

        colStyle = dgLV.Columns.Item("Void").DefaultCellStyle
        ' A column's default style can have no font of its own; cloning the grid font supplies the
        ' size and unit needed to build the Wingdings 2 font.
        If colStyle.Font Is Nothing Then
            colStyle.Font = dgLV.Font.Clone
        End If
        fontStyl = New Font("Wingdings 2", colStyle.Font.Size, System.Drawing.FontStyle.Bold, colStyle.Font.Unit)
        ' A fresh style copied from the column's current one is assigned back, so the font change
        ' applies to this column only.
        colStyle = New DataGridViewCellStyle(dgLV.Columns.Item("Void").DefaultCellStyle)
        colStyle.Font = fontStyl
        colStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns.Item("Void").DefaultCellStyle = colStyle
        dgLV.Columns.Item("Void").HeaderText = mdGetLangString(Me.Name, "Void", "")
        dgLV.Columns.Item("Void").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Void date and user are hidden by default and shown only in the Void view by
        ' cbView_SelectedIndexChanged; the id and row version stay hidden but are read by the void
        ' and detail code.
        dgLV.Columns.Item("stoAdjVoidDate").Visible = False
        dgLV.Columns.Item("stoAdjVoidUserName").Visible = False
        dgLV.Columns.Item("stoadjid").Visible = False
        dgLV.Columns.Item("stoAdjRowVer64").Visible = False

        dgLV.Columns.Item("ktnName").HeaderText = mdGetLangString(Me.Name, "ktnName", "")
        dgLV.Columns.Item("Creator").HeaderText = mdGetLangString(Me.Name, "StoAdjCreator", "")
        dgLV.Columns.Item("stoAdjVoidUserName").HeaderText = mdGetLangString(Me.Name, "stoAdjVoidUserName", "")
        dgLV.Columns.Item("stoadjCreateDate").HeaderText = mdGetLangString(Me.Name, "stoadjCreateDate", "")
        dgLV.Columns.Item("stoadjCreateDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("stoadjCreateDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("stoadjCreateDate").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns.Item("stoAdjVoidDate").HeaderText = mdGetLangString(Me.Name, "stoAdjVoidDate", "")
        dgLV.Columns.Item("stoAdjVoidDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("stoAdjVoidDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("stoAdjVoidDate").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns.Item("stoadjAmtDiff").HeaderText = mdGetLangString(Me.Name, "stoadjAmtDiff", "")
        dgLV.Columns.Item("stoadjAmtDiff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("stoadjAmtDiff").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Positive and negative amounts get thousands separators and two decimals, e.g. -1234.5
        ' shows as -1,234.50.
        dgLV.Columns.Item("stoadjAmtDiff").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)

    End Sub

    Private Sub InitListItem_Dtl()
        Call InitListItem_Dtl_StoAdj()
    End Sub

    Private Sub InitListItem_Dtl_StoAdj()
        ' Same bind-then-disable-autogeneration order as the header grid, so the detail columns
        ' exist by name before they are styled.
        Dim dv As New DataView(_dtDtl)
        _dtDtl.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtDtl.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtDtl.Columns.Add("StoTransQty", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("StoTransCost", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("CostDiff", Type.GetType("System.Decimal"))

        dv.AllowNew = True

        dgDtl.DataSource = dv
        dgDtl.AutoGenerateColumns = False

        ' StoTransCost stays in the table because CostDiff is computed from it, but only the
        ' product is shown.
        dgDtl.Columns.Item("StoTransCost").Visible = False

        dgDtl.Columns.Item("stoitmCatName").HeaderText = mdGetLangString(Me.Name, "stoitmCatName", "")
        dgDtl.Columns.Item("stoitmName").HeaderText = mdGetLangString(Me.Name, "stoitmName", "")

        dgDtl.Columns.Item("CostDiff").HeaderText = mdGetLangString(Me.Name, "CostDiff", "")
        dgDtl.Columns.Item("CostDiff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("CostDiff").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("CostDiff").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgDtl.Columns.Item("StoTransQty").HeaderText = mdGetLangString(Me.Name, "StoTransQty", "")
        dgDtl.Columns.Item("StoTransQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("StoTransQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Up to four decimals with trailing zeros dropped: 3 shows as 3, 2.5 as 2.5 and 1.23456 as
        ' 1.2346.
        dgDtl.Columns.Item("StoTransQty").DefaultCellStyle.Format = "##0.####"

        dgDtl.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)

    End Sub

    ''' <summary>
    ''' Builds an alternative detail layout of transaction lines with hidden id columns and
    ''' formatted price and quantity.
    ''' </summary>
    Private Sub InitListItem_Dtl_Trans()
        Dim dv As New DataView(_dtDtl)
        _dtDtl.Columns.Add("trndtlid", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("odrdtlid", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("odrhdrid", Type.GetType("System.Int32"))

        _dtDtl.Columns.Add("Desp1", Type.GetType("System.String"))
        _dtDtl.Columns.Add("Desp2", Type.GetType("System.String"))
        _dtDtl.Columns.Add("trndtlIndex", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))

        dv.AllowNew = True

        dgDtl.DataSource = dv
        dgDtl.AutoGenerateColumns = False

        dgDtl.Columns.Item("trndtlid").Visible = False
        dgDtl.Columns.Item("odrdtlid").Visible = False
        dgDtl.Columns.Item("odrhdrid").Visible = False
        dgDtl.Columns.Item("trndtlIndex").Visible = False

        dgDtl.Columns.Item("Desp1").HeaderText = mdGetLangString(Me.Name, "Desp1", "")
        dgDtl.Columns.Item("Desp2").HeaderText = mdGetLangString(Me.Name, "Desp2", "")

        dgDtl.Columns.Item("trndtlPrice").HeaderText = mdGetLangString(Me.Name, "trndtlPrice", "")
        dgDtl.Columns.Item("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgDtl.Columns.Item("trndtlQty").HeaderText = mdGetLangString(Me.Name, "trndtlQty", "")
        dgDtl.Columns.Item("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns.Item("trndtlQty").DefaultCellStyle.Format = "##0.####"

        dgDtl.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)

    End Sub

    ''' <summary>
    ''' Derives the Void display cell of every header row from stoAdjVoidDate; called after each
    ''' reload and after a successful void so the mark follows the date.
    ''' </summary>
    Private Sub LVRefresh()
        Dim dAmtDiff As Decimal
        Dim bHideNetAmt As Boolean
        dAmtDiff = 0

        bHideNetAmt = True
        If dgLV.Rows.Count > 0 Then
            For indLoop As Integer = 0 To dgLV.Rows.Count - 1
                ' A null void date gives an empty cell; any date gives "P", drawn in the Void
                ' column's Wingdings 2 font.
                dgLV.Rows(indLoop).Cells("Void").Value = If(IsDBNull(dgLV.Rows(indLoop).Cells("stoAdjVoidDate").Value), "", "P")
            Next
        End If

    End Sub

    Private Sub DispDetail()
        Call DispDetail_StoAdj()
    End Sub

    Private Sub DispDetail_StoAdj()
        Dim lsSql As String
        Dim strCondi As String
        ' Set before the tables are cleared so the selection events raised by clearing and
        ' refilling are ignored until the explicit call at the end.
        _bhdrLoading = True
        ' The combo text is matched back to the localized entries added in the load handler; any
        ' other text, including All, adds no void condition.
        If cbView.Text = mdGetLangString(Me.Name, "NonVoid", "") Then
            strCondi = " stoAdjVoidDate is null "
        ElseIf cbView.Text = mdGetLangString(Me.Name, "Void", "") Then
            strCondi = " stoAdjVoidDate is not null "
        Else
            strCondi = ""
        End If
        ' Joins the void condition to the date condition, e.g. NonVoid yields " stoAdjVoidDate is
        ' null  AND  stoadjCreateDate " followed by the range text, while All yields only the date
        ' part.
        If strCondi <> "" Then
            strCondi = strCondi & " AND "
        End If
        ' clsCommon.SQLGetDayShiftedTime builds the range expression from the two pickers, which
        ' is appended directly after the column name.
        strCondi = strCondi & " stoadjCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)

        ' The row version is cast to bigint so it arrives as an Int64 in stoAdjRowVer64 and can be
        ' passed to VoidStoAdj as a Long.
        lsSql = "select *, CAST(stoAdjRowVer AS bigint) as stoAdjRowVer64 from VStoAdjHdr where " & strCondi _
            & " Order by stoadjCreateDate desc"

        lcdtList.Clear()
        ' Details are cleared too, so the detail grid is empty if the refilled list has no
        ' selected row.
        _dtDtl.Clear()
        Call mdSqlComm.mdSQLFillData(lsSql, lcdtList, Nothing)
        _bhdrLoading = False
        Call LVRefresh()
        Call clsLV.LVAutoColumn(dgLV)
        ' Called directly because rebinding happened while _bhdrLoading was True; this loads the
        ' lines of whichever row is selected after the refresh.
        Call dgLV_SelectionChanged(Nothing, Nothing)
    End Sub

    Private Sub dgLV_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgLV.SelectionChanged
        Dim lsSql As String
        Dim strCondi As String
        Dim ind As Integer

        If _bInit = False Then
            Exit Sub
        End If

        If _bhdrLoading = True Then
            Exit Sub
        End If

        ' With no selected header the previous lines are left as they are; DispDetail_StoAdj
        ' clears them before calling this.
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        If dgLV.SelectedRows(0).Cells("stoAdjVoidDate").Value Is DBNull.Value Then
            strCondi = " StoTransType = " & CInt(enumSTOTRANSType.StoTransAdjustment)
        Else
            strCondi = " StoTransType = " & CInt(enumSTOTRANSType.StoTransAdjustment)
        End If

        If strCondi <> "" Then
            strCondi = strCondi & " AND "
        End If

        ' The header id is concatenated straight from the grid cell, and lines are ordered by item
        ' index, then name.
        lsSql = "select * from VStoAdjDtl where " & strCondi & " stoadjid=" & dgLV.SelectedRows(0).Cells("stoadjid").Value _
            & " Order by stoitmIndex,stoitmName "
        _dtDtl.Clear()
        Call mdSqlComm.mdSQLFillData(lsSql, _dtDtl, Nothing)

        ' CostDiff is computed client-side per line, e.g. cost 2.50 and quantity -4 give -10.00.
        For ind = 0 To _dtDtl.Rows.Count - 1
            _dtDtl.Rows(ind).Item("CostDiff") = _dtDtl.Rows(ind).Item("StoTransCost") * _dtDtl.Rows(ind).Item("StoTransQty")
        Next


        Call clsLV.LVAutoColumn(dgDtl)

        ' Only headers without a void date can be voided, so the button follows the selected row.
        If dgLV.SelectedRows(0).Cells("stoAdjVoidDate").Value Is DBNull.Value Then
            btVoid.Enabled = True
        Else
            btVoid.Enabled = False
        End If

    End Sub

    Private Sub btVoid_Click(sender As System.Object, e As System.EventArgs) Handles btVoid.Click
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' The prompt is OK/Cancel; only Cancel stops the void.
        If MsgBox(mdGetLangString(Me.Name, "DoYouWantToVoid", ""), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Dim lsErr As String
        lsErr = ""

        ' The header id and its bigint row version from the last load are both passed; on failure
        ' lsErr holds the message shown to the user.
        If clsDBExec.VoidStoAdj(CInt(dgLV.SelectedRows(0).Cells("stoadjid").Value), CLng(dgLV.SelectedRows(0).Cells("stoAdjRowVer64").Value), glUsrName, lsErr) _
        = True Then
            ' The void is reflected locally with the client's current time instead of reloading,
            ' so the row remains in a NonVoid list until the next search.
            dgLV.SelectedRows(0).Cells("stoAdjVoidDate").Value = Now
            btVoid.Enabled = False
            Call LVRefresh()
        Else
            MsgBox(lsErr, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        End If

    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        Call DispDetail()
    End Sub

    Private Sub btPrint_Click(sender As System.Object, e As System.EventArgs) Handles btPrint.Click
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' SelectReportid returning False, such as when no report is chosen, ends the print before
        ' any data is built.
        Dim oDesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockAdjustment, 0)
        If oDesign.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = oDesign.LoadRpt()

        ' The selected adjustment, then its lines, as the two grids show them.
        Dim dtHdr As DataTable = lcdtList.Clone()
        ' Clone copies only the header schema, so the report's header table holds just the
        ' selected row.
        dtHdr.ImportRow(CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Row)
        Dim ds As DataSet = clsRptDesigner.CreateDataSet(dtHdr, "VStoAdjHdr", True)
        ' A copy is renamed so the bound detail table keeps its own name; the report sees tables
        ' named like the views they came from.
        Dim dtDtl As DataTable = _dtDtl.Copy()
        dtDtl.TableName = "VStoAdjDtl"
        ds.Tables.Add(dtDtl)

        rpt.DataSource = ds
        ' The report gets the header and all lines currently loaded in _dtDtl, which belong to the
        ' selected header.
        DevExpress.XtraReports.UI.XtraReportExtensions.ShowPreview(rpt)
    End Sub

    Private Sub cbView_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbView.SelectedIndexChanged
        If _bInit = False Then
            Exit Sub
        End If

        ' Void date and user columns are shown only in the Void view, where every listed row has
        ' them.
        If cbView.Text = mdGetLangString(Me.Name, "Void", "") Then
            dgLV.Columns.Item("stoAdjVoidDate").Visible = True
            dgLV.Columns.Item("stoAdjVoidUserName").Visible = True
        Else
            dgLV.Columns.Item("stoAdjVoidDate").Visible = False
            dgLV.Columns.Item("stoAdjVoidUserName").Visible = False
        End If

        Call DispDetail()

    End Sub

    ''' <summary>
    ''' Opens the goods-receive dialog with a zero header id and the receive line type; the form
    ''' does not refresh its list afterwards.
    ''' </summary>
    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        Dim dlgGdRcv As New dlgGdRcvInfo

        dlgGdRcv._gdRcvHdrid = 0
        dlgGdRcv._Type = enumRcvhdrLineType.RcvhdrLineRecv
        If dlgGdRcv.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        Else
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        dlgGdRcv.Dispose()
    End Sub
End Class
