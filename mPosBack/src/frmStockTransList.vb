''' <summary>
''' Shows per-item stock movement totals for a chosen date-time range and kitchen, and lists the
''' individual transactions behind the selected item. Load builds two DataTables, binds each to a
''' grid through a DataView, fills the kitchen and option combos, then sets _bInit and runs
''' DispDetail. DispDetail refills lcdtList from the SQL built by clsCommon.SQLStoreTransList.
''' Selecting a summary row, or changing the filter, queries VStoTrans for that item into _dtDtl and
''' fills in readable type names. _bInit and _bhdrLoading keep the selection handler from querying
''' while the grids are being built or refilled, and a context menu prints the whole summary table.
''' </summary>
Public Class frmStockTransList
    ''' <summary>
    ''' Summary rows, one per stock item, shown in dgLV. Its columns are defined once in
    ''' InitListItem and are cleared and refilled by DispDetail, and the same table is handed to the
    ''' printer.
    ''' </summary>
    Public lcdtList As New DataTable()
    ''' <summary>
    ''' Transactions of the item selected in dgLV, shown in dgDtl. It is cleared and refilled by
    ''' dgLV_SelectionChanged.
    ''' </summary>
    Public _dtDtl As New DataTable()
    ''' <summary>
    ''' Stays False until every Init step in Load has run, so selection and filter events raised
    ''' while binding and filling controls do not query the detail table too early.
    ''' </summary>
    Public _bInit As Boolean = False
    ''' <summary>
    ''' True while DispDetail clears and refills lcdtList, so the selection changes that rebinding
    ''' raises do not start detail queries for rows that are about to be replaced.
    ''' </summary>
    Dim _bhdrLoading As Boolean = False
    Private Sub frmTransList_Load(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs before any grid or combo is built, so the localisation step sees the form's
        ' designer state.
        mdTools.mdChgCulture(Me, GetType(frmStockTransList))
        Call InitListStyle()
        Call InitListStyle_Dtl(dgDtl)
        Call InitListItem()
        Call InitListItem_Dtl()
        Call InitKitchen()
        Call InitVal()

        ' Set only after every grid and combo is ready. Setting cbFilter.SelectedIndex in InitVal
        ' already fired the filter handler, and it exited early because this flag was still False.
        _bInit = True

        ' Applies the checkbox's current state to the cost columns, since its CheckedChanged event
        ' has not fired yet.
        ckShowCost_CheckedChanged(Nothing, Nothing)
        Call DispDetail()
    End Sub

    ''' <summary>
    ''' The parameter shadows the form's dgLV field, so this styles whichever grid is passed in
    ''' (dgDtl from Load). Unlike InitListStyle, rows wrap their text and grow to fit it, because
    ''' detail names and creators can be long.
    ''' </summary>
    Private Sub InitListStyle_Dtl(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        With dgLV
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .AllowUserToResizeRows = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

            .ShowCellToolTips = False
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .ReadOnly = True
        End With
    End Sub

    ''' <summary>
    ''' Styles the summary grid: single-line rows of fixed height, read-only, one full row selected
    ''' at a time. Users may reorder columns but not add or delete rows.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        With dgLV
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

            .ShowCellToolTips = False
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .ReadOnly = True
        End With
    End Sub
    ''' <summary>
    ''' Loads all kitchens in ktnIndex order into cbKtn. ValueMember and DisplayMember are set
    ''' before DataSource, so SelectedValue yields ktnid, which DispDetail passes to the summary
    ''' query. With no kitchens, SelectedValue is Nothing.
    ''' </summary>
    Private Sub InitKitchen()
        Dim sSQL As String
        Dim dtKtn As New DataTable

        sSQL = " Select  * from TKitchen Order by ktnIndex"
        mdSqlComm.mdSQLFillData(sSQL, dtKtn, Nothing)

        cbKtn.ValueMember = "ktnid"
        cbKtn.DisplayMember = "ktnName"
        cbKtn.DataSource = dtKtn
    End Sub

    ''' <summary>
    ''' Sets the fixed date display and default times for the range pickers, then fills the view and
    ''' filter combos with their options.
    ''' </summary>
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        dpTimeFrom.Format = DateTimePickerFormat.Custom
        dpTimeTo.Format = DateTimePickerFormat.Custom
        dpTimeFrom.CustomFormat = mdConst.gszTimeFormat
        dpTimeTo.CustomFormat = mdConst.gszTimeFormat
        ' Only the hour and minute of the two time pickers are used. DispDetail copies them onto
        ' the date pickers' days and drops seconds, so 23:59:59 becomes 23:59:00 on the end day.
        dpTimeFrom.Value = New Date(2000, 1, 1, 0, 0, 0)
        dpTimeTo.Value = New Date(2000, 1, 1, 23, 59, 59)

        ' The position of these three entries matters: DispDetail passes cbView.SelectedIndex (0
        ' to 2), not the text, to SQLStoreTransList.
        cbView.Items.Add("Hide Zero Item")
        cbView.Items.Add("Hide Zero Balance")
        cbView.Items.Add("Show All")
        cbView.SelectedIndex = 0

        ' dgLV_SelectionChanged matches on cbFilter.Text. "All" is compared literally, and every
        ' other entry is compared with a language string. Text that matches no branch makes the
        ' handler exit and leaves the detail grid unchanged.
        cbFilter.Items.Add("All")
        cbFilter.Items.Add("Stock Out")
        cbFilter.Items.Add("Voided Stock")
        cbFilter.Items.Add("Stock In")
        cbFilter.Items.Add("Adjustment")
        cbFilter.Items.Add("Voided Adjustment")
        cbFilter.Items.Add("Transfer")
        cbFilter.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Defines the summary columns and binds them to dgLV. Grid columns are generated when
    ''' DataSource is set, while AutoGenerateColumns still has its default True. That is why the
    ''' grid columns below carry the DataTable column names and can be looked up by them.
    ''' </summary>
    Private Sub InitListItem()
        ' The view is created before the columns are added. It still exposes them, because a
        ' DataView reads its table's schema at binding time.
        Dim dv As DataView = New DataView(lcdtList)

        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("CF", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("CFCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransInvQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransInvSumPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransInvCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransRecvQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransRecvCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransAdjQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransAdjCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransferQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransferCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransVoidQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransVoidCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransRefundQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TransRefundCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("BL", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("BLCost", Type.GetType("System.Decimal"))

        ' No new-row placeholder; the summary only ever holds rows loaded by DispDetail.
        dv.AllowNew = False
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False
        ' The three id columns stay in the data for lookups (stoitmid feeds the detail query) but
        ' are hidden.
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("ktnid").Visible = False


        dgLV.Columns("ktnName").HeaderText = mdTools.mdGetLangString(Me.Name, "ktnName", "")
        dgLV.Columns("stoitmCatName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmCatName", "")
        dgLV.Columns("stoitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmName", "")
        dgLV.Columns("CF").HeaderText = mdTools.mdGetLangString(Me.Name, "CF", "")
        dgLV.Columns("CF").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("CF").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Quantity format with up to four decimals and no thousands separator: 2 shows as "2",
        ' 1.25 as "1.25", 0.33333 as "0.3333".
        dgLV.Columns("CF").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("BL").HeaderText = mdTools.mdGetLangString(Me.Name, "BL", "")
        dgLV.Columns("BL").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("BL").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("BL").DefaultCellStyle.Format = "##0.####"

        dgLV.Columns("CFCost").HeaderText = mdTools.mdGetLangString(Me.Name, "CFCost", "")
        dgLV.Columns("CFCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("CFCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Money format with two decimals, a thousands separator and an explicit minus: -1234.5
        ' shows as "-1,234.50".
        dgLV.Columns("CFCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("BLCost").HeaderText = mdTools.mdGetLangString(Me.Name, "BLCost", "")
        dgLV.Columns("BLCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("BLCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("BLCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgLV.Columns("TransInvCost").HeaderText = mdTools.mdGetLangString(Me.Name, "TransInvCost", "")
        dgLV.Columns("TransInvCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransInvCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransInvCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        ' The language key is TotalSellingPrice, not the column name. ckShowCost leaves this
        ' column visible because it is not one of the cost columns.
        dgLV.Columns("TransInvSumPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalSellingPrice", "")
        dgLV.Columns("TransInvSumPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransInvSumPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransInvSumPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("TransRecvCost").HeaderText = mdTools.mdGetLangString(Me.Name, "TransRecvCost", "")
        dgLV.Columns("TransRecvCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRecvCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRecvCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("TransAdjCost").HeaderText = mdTools.mdGetLangString(Me.Name, "TransAdjCost", "")
        dgLV.Columns("TransAdjCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransAdjCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransAdjCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("TransferCost").HeaderText = mdTools.mdGetLangString(Me.Name, "TransferCost", "")
        dgLV.Columns("TransferCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransferCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransferCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("TransVoidCost").HeaderText = mdTools.mdGetLangString(Me.Name, "TransVoidCost", "")
        dgLV.Columns("TransVoidCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransVoidCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransVoidCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("TransRefundCost").HeaderText = mdTools.mdGetLangString(Me.Name, "TransRefundCost", "")
        dgLV.Columns("TransRefundCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRefundCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRefundCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"


        dgLV.Columns("TransInvQty").HeaderText = mdTools.mdGetLangString(Me.Name, "TransInvQty", "")
        dgLV.Columns("TransInvQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransInvQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransInvQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("TransRecvQty").HeaderText = mdTools.mdGetLangString(Me.Name, "TransRecvQty", "")
        dgLV.Columns("TransRecvQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRecvQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRecvQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("TransAdjQty").HeaderText = mdTools.mdGetLangString(Me.Name, "TransAdjQty", "")
        dgLV.Columns("TransAdjQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransAdjQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransAdjQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("TransVoidQty").HeaderText = mdTools.mdGetLangString(Me.Name, "TransVoidQty", "")
        dgLV.Columns("TransVoidQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransVoidQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransVoidQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("TransRefundQty").HeaderText = mdTools.mdGetLangString(Me.Name, "TransRefundQty", "")
        dgLV.Columns("TransRefundQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRefundQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransRefundQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("TransferQty").HeaderText = mdTools.mdGetLangString(Me.Name, "TransferQty", "")
        dgLV.Columns("TransferQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransferQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TransferQty").DefaultCellStyle.Format = "##0.####"
        ' Alternate rows get a tinted background for readability; dgDtl uses the same colour.
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Defines the detail columns that the VStoTrans query fills. StoTransTypeName is not set by
    ''' the query here; it is filled afterwards from StoTransType in dgLV_SelectionChanged.
    ''' </summary>
    Private Sub InitListItem_Dtl()
        Dim dv As DataView = New DataView(_dtDtl)

        _dtDtl.Columns.Add("StoTransTypeName", Type.GetType("System.String"))
        _dtDtl.Columns.Add("mnitmName", Type.GetType("System.String"))
        _dtDtl.Columns.Add("StoTransQty", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("StoTransType", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("StoTransCreateDate", Type.GetType("System.DateTime"))
        _dtDtl.Columns.Add("Creator", Type.GetType("System.String"))

        ' AllowNew is True here, but InitListStyle_Dtl already disabled AllowUserToAddRows, so no
        ' placeholder row appears.
        dv.AllowNew = True
        dgDtl.DataSource = dv
        dgDtl.AutoGenerateColumns = False

        dgDtl.Columns("StoTransType").Visible = False
        dgDtl.Columns("mnitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "mnitmName", "")
        dgDtl.Columns("StoTransQty").HeaderText = mdTools.mdGetLangString(Me.Name, "StoTransQty", "")
        dgDtl.Columns("StoTransQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns("StoTransQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns("StoTransQty").DefaultCellStyle.Format = "##0.####"
        dgDtl.Columns("StoTransCreateDate").HeaderText = mdTools.mdGetLangString(Me.Name, "StoTransCreateDate", "")
        dgDtl.Columns("StoTransCreateDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtl.Columns("StoTransCreateDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Timestamps use the program's shared short date-time format.
        dgDtl.Columns("StoTransCreateDate").DefaultCellStyle.Format = mdConst.gszDateTimeShortFormat
        dgDtl.Columns("Creator").HeaderText = mdTools.mdGetLangString(Me.Name, "Creator", "")
        dgDtl.Columns("StoTransTypeName").HeaderText = mdTools.mdGetLangString(Me.Name, "StoTransTypeName", "")


        dgDtl.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    Private Sub LVRefresh()
        Dim nCF As Decimal = 0
        Dim bAdded As Boolean = True

        If dgLV.Rows.Count > 0 Then
            For lv = 0 To dgLV.Rows.Count - 1

            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the summary for the picked range, view option and kitchen, then loads details for
    ''' whichever row is selected afterwards. On a query failure the exception is logged rather than
    ''' raised, and both tables stay cleared.
    ''' </summary>
    Private Sub DispDetail()
        Dim dtList As New DataTable
        Dim dtFrom As DateTime
        Dim dtTo As DateTime
        Dim sSQL As String
        Dim ex As Exception

        _bhdrLoading = True

        ' Each bound joins a date picker's day with a time picker's hour and minute, seconds
        ' forced to zero. For example, day D with time 08:30:45 becomes D 08:30:00.
        dtFrom = New DateTime(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, dpTimeFrom.Value.Hour, dpTimeFrom.Value.Minute, 0)
        dtTo = New DateTime(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, dpTimeTo.Value.Hour, dpTimeTo.Value.Minute, 0)
        mdUtil.mdWait(True)

        Try
            sSQL = clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, cbKtn.SelectedValue, gnBchid, False, "", False)
            ' Both tables are cleared first, so the detail grid never shows rows for an item
            ' missing from the new summary.
            lcdtList.Clear()
            _dtDtl.Clear()
            mdSqlComm.mdSQLFillData(sSQL, lcdtList, Nothing)

            ' The flag is lowered before the explicit selection call so that call is not ignored;
            ' the Finally block lowers it again in case an exception skipped this line.
            _bhdrLoading = False
            LVRefresh()
            clsLV.LVAutoColumn(dgLV)
            ' Binding the new rows raised selection changes while loading was flagged, so details
            ' are fetched once here for the row now selected.
            dgLV_SelectionChanged(Nothing, Nothing)

        Catch ex
            clsCommon.LogException("DispDetail - clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, cbKtn.SelectedValue)", ex)
        Finally
            _bhdrLoading = False
            mdUtil.mdWait(False)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the transactions of the selected summary item into _dtDtl, limited to the filter's
    ''' type(s) and the date range. It runs on selection change, on filter change and at the end of
    ''' DispDetail. It does nothing before init, while loading, or with no row selected.
    ''' </summary>
    Private Sub dgLV_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.SelectionChanged
        Dim sSQL As String
        Dim szFltStoTransType As String
        Dim n As Integer

        If Not _bInit Then Exit Sub
        If _bhdrLoading Then Exit Sub
        If dgLV.SelectedRows.Count = 0 Then Exit Sub

        ' Each non-empty filter fragment ends in " AND " so the date condition can follow
        ' directly. "All" adds no type condition, and each paired type (Mn/Sto, Src/Dst) is
        ' matched with an OR in brackets.
        If cbFilter.Text = "All" Then
            szFltStoTransType = ""
        ElseIf cbFilter.Text = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeTransInv", "") Then
            szFltStoTransType = "(StoTransType=" & mdConst.enumStoTransType.TransInvMn & _
                                            " or StoTransType=" & mdConst.enumStoTransType.TransInvSto & ") AND "
        ElseIf cbFilter.Text = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeTransVoidInv", "") Then
            szFltStoTransType = "(StoTransType=" & mdConst.enumStoTransType.TransVoidInvMn & _
                                            " or StoTransType=" & mdConst.enumStoTransType.TransVoidInvSto & ") AND "
        ElseIf cbFilter.Text = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeRecvItem", "") Then
            szFltStoTransType = "StoTransType=" & mdConst.enumStoTransType.RecvItem & " AND "
        ElseIf cbFilter.Text = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoAdj", "") Then
            szFltStoTransType = "StoTransType=" & mdConst.enumStoTransType.StoAdj & " AND "
        ElseIf cbFilter.Text = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoAdjVoid", "") Then
            szFltStoTransType = "StoTransType=" & mdConst.enumStoTransType.StoAdjVoid & " AND "
        ElseIf cbFilter.Text = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoTransSrc", "") Then
            szFltStoTransType = "(StoTransType=" & mdConst.enumStoTransType.StoTransSrc & _
                                            " OR  StoTransType=" & mdConst.enumStoTransType.StoTransDst & ") AND "
        Else
            Exit Sub
        End If

        ' The date condition is built from dpFrom and dpTo values only; the time pickers used by
        ' the summary are not applied here.
        szFltStoTransType = szFltStoTransType & _
                " StoTransCreateDate " & _
                   clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
        ' For example, Stock In on item 42 gives "select * from VStoTrans where
        ' StoTransType=<RecvItem> AND StoTransCreateDate <range> AND stoitmid=42 Order by
        ' StoTransCreateDate".
        sSQL = "select * from VStoTrans where " & szFltStoTransType & _
               " AND stoitmid=" & dgLV.SelectedRows(0).Cells("stoitmid").Value & _
               " Order by StoTransCreateDate"

        _dtDtl.Clear()
        mdSqlComm.mdSQLFillData(sSQL, _dtDtl, Nothing)


        ' Replaces the type code with a localised name. Mn and Sto variants share one label, while
        ' transfer source and destination get separate labels even though one filter option covers
        ' both. Rows with any other type keep the name the query returned.
        For n = 0 To _dtDtl.Rows.Count - 1
            If _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.TransInvMn Or _
                _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.TransInvSto Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeTransInv", "")
            ElseIf _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.TransVoidInvMn Or _
                _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.TransVoidInvSto Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeTransVoidInv", "")
            ElseIf _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.RecvItem Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeRecvItem", "")
            ElseIf _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.StoAdj Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoAdj", "")
            ElseIf _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.StoAdjVoid Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoAdjVoid", "")
            ElseIf _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.StoTransSrc Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoTransSrc", "")
            ElseIf _dtDtl.Rows(n).Item("StoTransType") = mdConst.enumStoTransType.StoTransDst Then
                _dtDtl.Rows(n).Item("StoTransTypeName") = mdTools.mdGetLangString(Me.Name, "enumStoTransTypeStoTransDst", "")

            End If
        Next

        clsLV.LVAutoColumn(dgDtl)

    End Sub
    Private Sub btSch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail()
    End Sub

    ''' <summary>
    ''' Re-runs the detail query for the current row with the new filter; the summary is not
    ''' reloaded.
    ''' </summary>
    Private Sub cbFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFilter.SelectedIndexChanged
        Call dgLV_SelectionChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Shows or hides all eight cost columns together. Selling price and quantity columns are not
    ''' affected.
    ''' </summary>
    Private Sub ckShowCost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckShowCost.CheckedChanged
        dgLV.Columns("CFCost").Visible = ckShowCost.Checked
        dgLV.Columns("BLCost").Visible = ckShowCost.Checked
        dgLV.Columns("TransInvCost").Visible = ckShowCost.Checked
        dgLV.Columns("TransRecvCost").Visible = ckShowCost.Checked
        dgLV.Columns("TransAdjCost").Visible = ckShowCost.Checked
        dgLV.Columns("TransferCost").Visible = ckShowCost.Checked
        dgLV.Columns("TransVoidCost").Visible = ckShowCost.Checked
        dgLV.Columns("TransRefundCost").Visible = ckShowCost.Checked
    End Sub

    ''' <summary>
    ''' Remembers which row was right-clicked. The Opening handler uses this value only to decide
    ''' whether the menu may open.
    ''' </summary>
    Private Sub dgLV_RowContextMenuStripNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles dgLV.RowContextMenuStripNeeded
        cmLV.Tag = e.RowIndex
    End Sub

    ''' <summary>
    ''' Mono's grid raises no RowContextMenuStripNeeded: the right button pressed on a row notes it
    ''' the same way, before the menu opens.
    ''' </summary>
    Private Sub dgLV_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDown
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then cmLV.Tag = e.RowIndex
    End Sub


    ''' <summary>
    ''' Cancels the menu unless a row index was recorded, so right-clicks on the header or on empty
    ''' grid space show nothing.
    ''' </summary>
    Private Sub cmLVHdr_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmLV.Opening
        If cmLV.Tag Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Clearing the tag means each later opening needs a fresh row click.
    ''' </summary>
    Private Sub cmLVHdr_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmLV.Closed
        cmLV.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Prints the summary with total selling prices.
    ''' </summary>
    Private Sub cmLVPrintSales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLVPrintSales.Click
        PrintData(mdConst.enumPntDrw.StockTransactionTotalSellingPrice)
    End Sub

    ''' <summary>
    ''' Prints the summary as a plain quantity list.
    ''' </summary>
    Private Sub cmLVPrintList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLVPrintList.Click
        PrintData(mdConst.enumPntDrw.StockTransaction)
    End Sub
    ''' <summary>
    ''' Prints the listed items on this PC's receipt printer with their quantities, and with
    ''' StockTransactionTotalSellingPrice their total selling prices, under the period and department.
    ''' </summary>
    Private Function PrintData(ByVal PntDrw As mdConst.enumPntDrw) As Boolean
        ' Passes the whole of lcdtList, not just the clicked row, with a caption made of the two
        ' date texts and the kitchen name, such as "<from> - <to> <kitchen>". The function always
        ' returns True.
        clsPrintDoc.StockTransaction(Me, lcdtList, dpFrom.Text & " - " & dpTo.Text & " " & cbKtn.Text, PntDrw)
        Return True
    End Function
End Class
