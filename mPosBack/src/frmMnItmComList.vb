''' <summary>
''' Lists the menu items or stock items of one kitchen in the grid dgLV, with the columns, buttons,
''' filters and writes chosen by _FormType, which the caller sets before the form loads. Load first
''' builds the columns of the shared table lcdtList, then fills the kitchen, view and branch combos,
''' and only then sets _bInit; DispDetail then runs the query for the form type, and the combo
''' change handlers call it again afterwards. The add, edit, copy, receive and transfer handlers
''' open dialogs, then re-read either the whole list (id 0) or only the row whose id the dialog
''' returns. The up and down buttons swap rows in lcdtList and at once write the listed order back
''' in one transaction through SaveIndex. Delete and change-kitchen run their SQL, then remove the
''' selected rows from the grid without reloading.
''' </summary>
Public Class frmMnItmComList

    ''' <summary>
    ''' Picks the list the form shows; every branch in Load, InitListItem, DispDetail and the button
    ''' handlers compares _FormType against these values.
    ''' </summary>
    Public Enum enumFormType

        ''' <summary>
        ''' TypeNon, also the default value of _FormType, matches none of the Load branches, gets no
        ''' columns from InitListItem, and makes DispDetail exit without querying.
        ''' </summary>
        TypeNon = 0
        TypeMnItem = 1
        TypeStoItem = 2
        TypeRecvStoItem = 3
        TypeReOrderStoItem = 4
        TypeStoTranfer = 5
        TypeMnItemSortOrder = 6
        TypeMnItemSortKtn = 7
        TypeMnItemSortRcp = 8

    End Enum

    ''' <summary>
    ''' Rows behind the grid, bound through a DataView; the DispDetail_ methods clear and refill it
    ''' or patch single rows, and RowExchange reorders it in place.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Set at the end of Load; DispDetail and the cbKitchen, cbView and cbBch handlers do nothing
    ''' until then, because filling those combos during Load raises SelectedIndexChanged before the
    ''' columns and filters are ready.
    ''' </summary>
    Public _bInit As Boolean = False
    ''' <summary>
    ''' Maps each kitchen name shown in cbKitchen to its ktnid; the dialogs get their kitchen id by
    ''' looking up cbKitchen.Text here. Hashtable.Add throws on a duplicate key, so two kitchens
    ''' with the same name in the branch raise an exception in LoadVal.
    ''' </summary>
    Dim _htKtn As New Hashtable
    ''' <summary>
    ''' Set True by a full reload in DispDetail_MnItem when TMnCat has any row with ktnid 0; nothing
    ''' resets it, and while True btAdd asks for the item type before opening the item dialog.
    ''' </summary>
    Dim _bContainSetItm As Boolean = False
    Dim _nBchid As Integer
    Dim _dtGrpEdit As DataTable
    ''' <summary>
    ''' Must be set before the form is shown; it is read on every load, refresh and button click.
    ''' </summary>
    Public _FormType As enumFormType

    Private Sub frmMnItmList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdChgCulture(Me, GetType(frmMnItmComList))

        ' When gnBchid is 9999 the branch combo is shown and filled; for any other branch it stays
        ' hidden, and the DispDetail_ methods read cbBch.SelectedValue only in the 9999 case.
        If gnBchid = 9999 Then
            Dim sSQL As String
            sSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999 and bchinfoActive=1"


            _dtGrpEdit = New DataTable
            mdSQLFillData(sSQL, _dtGrpEdit, Nothing)
            cbBch.Visible = True
            lblBch.Visible = True
            InitComboBranch()

        Else
            cbBch.Visible = False
            lblBch.Visible = False
        End If
        _nBchid = gnBchid

        ' Each form type hides the buttons it has no action for; for example TypeRecvStoItem keeps
        ' btRcvItem, whose handler opens the receive dialog, and drops add, edit, delete and
        ' reordering.
        If _FormType = enumFormType.TypeMnItem Then
            btRcvItem.Visible = False
            btDn.Visible = False
            btUp.Visible = False
        ElseIf _FormType = enumFormType.TypeStoItem Then
            btRcvItem.Visible = False
        ElseIf _FormType = enumFormType.TypeRecvStoItem Then
            btAdd.Visible = False
            btEdit.Visible = False
            btDel.Visible = False
            btDn.Visible = False
            btUp.Visible = False
        ElseIf _FormType = enumFormType.TypeStoTranfer Then
            btAdd.Visible = False
            btEdit.Visible = False
            btDel.Visible = False
            btDn.Visible = False
            btUp.Visible = False
            btRcvItem.Text = "Transfer"
        ElseIf _FormType = enumFormType.TypeReOrderStoItem Then
            btAdd.Visible = False
            btEdit.Visible = False
            btDel.Visible = False
            btDn.Visible = False
            btUp.Visible = False
            cbView.Visible = False
            lbView.Visible = False
            btRcvItem.Text = "Transfer"
            ' Bitwise test on the user's rights mask: the transfer button stays visible only if
            ' the LevelCanTransferStock bit is set in glUsrLevel.
            If (glUsrLevel And enumUsrLevel.LevelCanTransferStock) = 0 Then
                btRcvItem.Visible = False
            End If
        ElseIf _FormType = enumFormType.TypeMnItemSortOrder Or _FormType = enumFormType.TypeMnItemSortRcp Or _FormType = enumFormType.TypeMnItemSortKtn Then
            btAdd.Visible = False
            btEdit.Visible = False
            btDel.Visible = False
            cbView.Visible = False
            lbView.Visible = False
            btRcvItem.Visible = False
        End If
        ' Order matters: the columns must exist before any fill, and _bInit is set after LoadVal
        ' so that the combo changes made there trigger no query, leaving the DispDetail call below
        ' as the single initial load.
        InitListStyle()
        InitListItem()
        LoadVal()
        _bInit = True

        DispDetail()

    End Sub
    ''' <summary>
    ''' Fills cbBch with the active TBchInfo rows of gnBchid sorted by name, plus a leading (All)
    ''' row with id -1, which the DispDetail_ methods read as no bchid filter. Binding the
    ''' DataSource selects the first row and raises SelectedIndexChanged while _bInit is still
    ''' False, so that change is ignored.
    ''' </summary>
    Private Sub InitComboBranch()
        Dim sSQL As String
        Dim dt As DataTable
        Dim dr As DataRow
        sSQL = " SELECT bchinfoid,bchinfoName FROM  TBchInfo  where  bchid=" & gnBchid & " and bchinfoActive=1  order by bchinfoName"

        dt = New DataTable

        mdSQLFillData(sSQL, dt, Nothing)
        dr = dt.NewRow
        dr("bchinfoid") = -1

        dr("bchinfoName") = "(All)"
        ' InsertAt places (All) ahead of the name-sorted rows, so it is the row selected by
        ' default.
        dt.Rows.InsertAt(dr, 0)

        cbBch.DisplayMember = "bchinfoName"
        cbBch.ValueMember = "bchinfoid"
        cbBch.DataSource = dt


    End Sub
    ''' <summary>
    ''' The grid is read-only with full-row selection; all edits go through the dialogs, and row
    ''' order changes only through the up and down buttons.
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
        ' Multi-select lets change-kitchen move several rows at once; edit, delete, copy, receive
        ' and the move buttons all require exactly one selected row.
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True

        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True

    End Sub
    ''' <summary>
    ''' Chooses the column set: menu-item columns for TypeMnItem and the three sort modes,
    ''' stock-item columns for the four stock types, and none for TypeNon.
    ''' </summary>
    Private Sub InitListItem()

        If _FormType = enumFormType.TypeMnItem Then
            InitListItem_MnItem()
        ElseIf _FormType = enumFormType.TypeStoItem Then
            InitListItem_StoItem()
        ElseIf _FormType = enumFormType.TypeRecvStoItem Or _FormType = enumFormType.TypeStoTranfer Then
            InitListItem_StoItem()
        ElseIf _FormType = enumFormType.TypeReOrderStoItem Then
            InitListItem_StoItem()
        ElseIf _FormType = enumFormType.TypeMnItemSortOrder Or _FormType = enumFormType.TypeMnItemSortKtn Or _FormType = enumFormType.TypeMnItemSortRcp Then
            InitListItem_MnItem()
        End If

    End Sub
    ''' <summary>
    ''' Declares the menu-item columns of lcdtList with fixed types before any query, so later fills
    ''' and merges land in these columns and the grid columns are generated from them.
    ''' </summary>
    Private Sub InitListItem_MnItem()

        Dim LVView As New DataView(lcdtList)
        Dim lvStyle As DataGridViewCellStyle
        Dim lvFont As Font

        lcdtList.Columns.Add("Active", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Category", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mnitmPLU", Type.GetType("System.String"))
        lcdtList.Columns.Add("DefaultPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("mnitmActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("mnitmRowVer64", Type.GetType("System.Int64"))

        LVView.AllowNew = True
        ' Binding while AutoGenerateColumns is still True creates one grid column per table
        ' column; turning it off afterwards means columns added to lcdtList after this point, for
        ' example by the select * queries, get no grid column.
        dgLV.DataSource = LVView

        dgLV.AutoGenerateColumns = False

        'Init List Style
        lvStyle = dgLV.Columns("Active").DefaultCellStyle
        ' The Active column displays a marker letter written by LVRefreshHeader_MnItem in a bold
        ' Wingdings 2 font, so the letter shows as a symbol. Fonts cannot be changed in place, so
        ' a new font is made with the size and unit of the column's font, or of the grid's font
        ' when the column has none.
        If lvStyle.Font Is Nothing Then lvStyle.Font = dgLV.Font.Clone
        lvFont = New Font("Wingdings 2", lvStyle.Font.Size, FontStyle.Bold, lvStyle.Font.Unit)
        lvStyle = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        lvStyle.Font = lvFont
        lvStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = lvStyle
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        ' The id and raw flag columns stay hidden in the table because the handlers read them:
        ' mnitmid for edit, delete and SaveIndex, ktnid for change-kitchen.
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mnitmActive").Visible = False
        dgLV.Columns("mnitmid").Visible = False
        dgLV.Columns("mnitmRowVer64").Visible = False


        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("mnitmName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("mnitmPLU").HeaderText = mdGetLangString(Me.Name, "mnitmCode", "")
        dgLV.Columns("Category").HeaderText = mdGetLangString(Me.Name, "stoitmCatName", "")

        dgLV.Columns("DefaultPrice").HeaderText = mdGetLangString(Me.Name, "DefaultPrice", "")
        ' Two decimals with group separators and an explicit minus, e.g. 1234.5 shows as 1,234.50
        ' and -3 as -3.00.
        dgLV.Columns("DefaultPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("DefaultPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("DefaultPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    ''' <summary>
    ''' Same pattern as InitListItem_MnItem with the stock columns; TotalCost is written by
    ''' DispDetail_StoItem and OrderQty by DispDetail_ReorderStoItem after each fill.
    ''' </summary>
    Private Sub InitListItem_StoItem()

        Dim LVView As New DataView(lcdtList)
        Dim lvStyle As DataGridViewCellStyle
        Dim lvFont As Font

        lcdtList.Columns.Add("Active", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmBarCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("UnitName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmMvAvg", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TotalCost", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("QtyStock", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmReOrder", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmOrderQty", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("stoitmRowVer64", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("stoitmActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("OrderQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("bchid", Type.GetType("System.Int32"))

        LVView.AllowNew = True
        dgLV.DataSource = LVView

        dgLV.AutoGenerateColumns = False

        'Init List Style
        lvStyle = dgLV.Columns("Active").DefaultCellStyle
        If lvStyle.Font Is Nothing Then lvStyle.Font = dgLV.Font.Clone
        lvFont = New Font("Wingdings 2", lvStyle.Font.Size, FontStyle.Bold, lvStyle.Font.Unit)
        lvStyle = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        lvStyle.Font = lvFont
        lvStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = lvStyle
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("Active").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Every stock column is NotSortable, which keeps the grid's row order equal to the order
        ' of lcdtList that RowExchange and SaveIndex work on.
        dgLV.Columns("Active").SortMode = DataGridViewColumnSortMode.NotSortable


        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmActive").Visible = False
        dgLV.Columns("stoitmRowVer64").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        ' stoitmMvAvg stays in the table although hidden, because DispDetail_StoItem multiplies it
        ' by QtyStock to get TotalCost.
        dgLV.Columns("stoitmMvAvg").Visible = False

        ' The bchid column is shown only for branch 9999, the only case where cbBch can set or
        ' drop a bchid filter.
        If gnBchid = 9999 Then

            dgLV.Columns("bchid").HeaderText = mdGetLangString(Me.Name, "Branch", "Branch")
            dgLV.Columns("bchid").SortMode = DataGridViewColumnSortMode.NotSortable
        Else
            dgLV.Columns("bchid").Visible = False

        End If

        dgLV.Columns("stoitmName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("stoitmName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmBarCode").HeaderText = mdGetLangString(Me.Name, "stoitmBarCode", "")
        dgLV.Columns("stoitmBarCode").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmCatName").HeaderText = mdGetLangString(Me.Name, "stoitmCatName", "")
        dgLV.Columns("stoitmCatName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("stoitmMvAvg").HeaderText = mdGetLangString(Me.Name, "stoitmMvAvg", "")
        dgLV.Columns("stoitmMvAvg").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmMvAvg").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmMvAvg").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmMvAvg").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmPrice").HeaderText = mdGetLangString(Me.Name, "stoitmPrice", "")
        dgLV.Columns("stoitmPrice").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("QtyStock").HeaderText = mdGetLangString(Me.Name, "QtyStock", "")
        dgLV.Columns("QtyStock").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Up to four decimals without group separators, e.g. 12.5 shows as 12.5, 0.33333 as 0.3333
        ' and 1234 as 1234.
        dgLV.Columns("QtyStock").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("QtyStock").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyStock").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("UnitName").HeaderText = mdGetLangString(Me.Name, "stoitmUnit", "")
        dgLV.Columns("UnitName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmReOrder").HeaderText = mdGetLangString(Me.Name, "stoitmReOrder", "")
        dgLV.Columns("stoitmReOrder").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmReOrder").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoitmReOrder").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmReOrder").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmOrderQty").HeaderText = mdGetLangString(Me.Name, "stoitmOrderQty", "")
        dgLV.Columns("stoitmOrderQty").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmOrderQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoitmOrderQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmOrderQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' OrderQty is shown only in reorder mode because only DispDetail_ReorderStoItem fills it.
        If _FormType = enumFormType.TypeReOrderStoItem Then
            dgLV.Columns("OrderQty").HeaderText = mdGetLangString(Me.Name, "OrderQty", "")
            dgLV.Columns("OrderQty").SortMode = DataGridViewColumnSortMode.NotSortable
            dgLV.Columns("OrderQty").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("OrderQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("OrderQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            dgLV.Columns("OrderQty").Visible = False
        End If
        dgLV.Columns("TotalCost").HeaderText = mdGetLangString(Me.Name, "TotalCost", "")
        dgLV.Columns("TotalCost").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("TotalCost").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("TotalCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("TotalCost").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    ''' <summary>
    ''' Fills cbKitchen in ktnid order and _htKtn from the same rows, then selects the first kitchen
    ''' if there is one. cbView gets the language strings for Active, Inactive and All in that
    ''' order; the DispDetail_ methods compare cbView.Text with the same strings, so the third entry
    ''' adds no active filter.
    ''' </summary>
    Private Sub LoadVal()
        Dim dt As New DataTable
        Dim sSQL As String
        Dim i As Integer

        sSQL = "select ktnid,ktnName from TKitchen where bchid=" & gnBchid & " Order by ktnid"

        mdSQLFillData(sSQL, dt, Nothing)
        For i = 0 To dt.Rows.Count - 1
            cbKitchen.Items.Add(dt.Rows(i).Item("ktnName"))
            _htKtn.Add(dt.Rows(i).Item("ktnName"), dt.Rows(i).Item("ktnid"))
        Next
        If dt.Rows.Count > 0 Then
            cbKitchen.SelectedIndex = 0
        End If
        cbView.DropDownStyle = ComboBoxStyle.DropDownList
        cbView.Items.Add(mdGetLangString(Me.Name, "Active", ""))
        cbView.Items.Add(mdGetLangString(Me.Name, "Inactive", ""))
        cbView.Items.Add(mdGetLangString(Me.Name, "All", ""))

        cbView.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Central refresh: reloads the whole list (id 0) with the query of the current form type, then
    ''' sizes the columns; TypeNon returns before querying, and nothing runs before Load sets
    ''' _bInit.
    ''' </summary>
    Private Sub DispDetail()

        If Not _bInit Then Exit Sub

        If _FormType = enumFormType.TypeMnItem Then
            DispDetail_MnItem(0)
        ElseIf _FormType = enumFormType.TypeStoItem Then
            DispDetail_StoItem(0)
        ElseIf _FormType = enumFormType.TypeRecvStoItem Or _FormType = enumFormType.TypeStoTranfer Then
            DispDetail_StoItem(0)
        ElseIf _FormType = enumFormType.TypeReOrderStoItem Then
            DispDetail_ReorderStoItem()
        ElseIf _FormType = enumFormType.TypeMnItemSortOrder Or _FormType = enumFormType.TypeMnItemSortKtn Or _FormType = enumFormType.TypeMnItemSortRcp Then
            DispDetail_MnItem(0)

        Else
            Exit Sub
        End If
        LVAutoColumn(dgLV)

    End Sub
    ''' <summary>
    ''' Lists the stock items of the selected kitchen that have a reorder level above their current
    ''' stock and fills a suggested OrderQty. It applies no cbView filter, so inactive items are
    ''' included.
    ''' </summary>
    Private Sub DispDetail_ReorderStoItem()
        Dim sSQL As String
        Dim sWhere As String = ""
        Dim ir As Integer

        If gnBchid = 9999 Then
            If cbBch.SelectedValue <> -1 Then
                If sWhere <> "" Then sWhere = sWhere & " AND "
                sWhere += "bchid=" & cbBch.SelectedValue
            End If

        End If

        If sWhere <> "" Then sWhere = sWhere & " AND "
        ' The kitchen is matched by name within gnBchid; the combo text goes through mdSQLMkStr
        ' before being placed inside the N'...' Unicode literal.
        sWhere += " ktnid=(select ktnid from TKitchen where bchid=" & gnBchid & " and ktnName=N'" & mdSQLMkStr(cbKitchen.Text) & "') "

        ' QtyStock sums StoTransQty for the item within the row's own bchid and is 0 when there
        ' are no transactions; the row version is cast to bigint to fit the Int64 column.
        sSQL = "select *,ktnid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=sia.bchid and stoitmid=sia.stoitmid),0) as QtyStock, CAST(stoitmRowVer  AS bigint) as stoitmRowVer64 from VStoItmAcc sia where stoitmReOrder is not null and " & sWhere & " Order by stoitmIndex,stoitmName"

        lcdtList.Clear()
        mdSQLFillData(sSQL, lcdtList, Nothing)
        ' Runs backwards so RemoveAt does not shift rows still to be visited. A row stays only
        ' when stoitmReOrder > QtyStock; OrderQty is the reorder level minus stock, or
        ' stoitmOrderQty minus stock when an order quantity is set. E.g. level 10, stock 4 and no
        ' order quantity gives 6; with order quantity 20 it gives 16; stock equal to the level (10
        ' and 10) removes the row.
        For ir = lcdtList.Rows.Count - 1 To 0 Step -1
            If lcdtList.Rows(ir).Item("stoitmReOrder") > lcdtList.Rows(ir).Item("QtyStock") Then
                If IsDBNull(lcdtList.Rows(ir).Item("stoitmOrderQty")) Then
                    lcdtList.Rows(ir).Item("OrderQty") = lcdtList.Rows(ir).Item("stoitmReOrder") - lcdtList.Rows(ir).Item("QtyStock")
                Else
                    lcdtList.Rows(ir).Item("OrderQty") = lcdtList.Rows(ir).Item("stoitmOrderQty") - lcdtList.Rows(ir).Item("QtyStock")
                End If

            Else
                lcdtList.Rows.RemoveAt(ir)
            End If

        Next


        LVRefreshHeader_StoItem()
        LVAutoColumn(dgLV)

    End Sub
    ''' <summary>
    ''' With stoitmid 0 it reloads the whole filtered list; with an id it runs the same filtered
    ''' query for that item only, passes the id to mdDataTableDeleteRow when the item no longer
    ''' matches (e.g. set inactive while viewing Active), or merges it into lcdtList by stoitmid
    ''' through mdDataTableRefresh.
    ''' </summary>
    Private Sub DispDetail_StoItem(ByVal stoitmid As Integer)

        Dim sSQL As String
        Dim sWhere As String = ""

        ' cbView.Text is compared with the same language strings LoadVal added; the third entry
        ' matches neither branch, so both active and inactive rows are listed.
        If cbView.Text = mdGetLangString(Me.Name, "Active", "") Then
            sWhere = " stoitmActive = 1 "
        ElseIf cbView.Text = mdGetLangString(Me.Name, "Inactive", "") Then
            sWhere = " stoitmActive = 0 "
        End If


        If gnBchid = 9999 Then
            If cbBch.SelectedValue <> -1 Then
                If sWhere <> "" Then sWhere = sWhere & " AND "
                sWhere += "bchid=" & cbBch.SelectedValue
            End If

        End If
        ' The kitchen condition is always appended, so the WHERE clause is never empty; the AND is
        ' added only when an active or branch condition came before it.
        If sWhere <> "" Then sWhere = sWhere & " AND "


        sWhere += " ktnid=(select ktnid from TKitchen where bchid=" & gnBchid & " and ktnName=N'" & mdSQLMkStr(cbKitchen.Text) & "') "

        If stoitmid <> 0 Then
            sWhere = sWhere & " AND stoitmid=" & stoitmid & " "
        End If

        ' Unlike the reorder query, QtyStock here sums the transactions of gnBchid rather than of
        ' each row's own bchid.
        sSQL = "select *,ktnid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=sia.stoitmid),0) as QtyStock, CAST(stoitmRowVer  AS bigint) as stoitmRowVer64 from VStoItmAcc sia where " & sWhere & " Order by stoitmIndex,stoitmName"

        If stoitmid = 0 Then
            lcdtList.Clear()
            mdSQLFillData(sSQL, lcdtList, Nothing)

            LVRefreshHeader_StoItem()
        Else
            Dim dt As New DataTable
            mdSQLFillData(sSQL, dt, Nothing)

            If dt.Rows.Count = 0 Then
                mdDataTableDeleteRow(lcdtList, "stoitmid", stoitmid)
            Else
                mdDataTableRefresh(dt, lcdtList, "stoitmid", True, False)
                LVRefreshHeader_StoItem()
            End If
        End If
        Dim I As Integer
        Dim TotalCost As Decimal
        ' Every row, not only a refreshed one, gets TotalCost = QtyStock * stoitmMvAvg, e.g. 12.5
        ' units at an average of 4.00 gives 50.00; the sum over all rows goes to txtTotalCost in
        ' the same two-decimal format.
        For I = lcdtList.Rows.Count - 1 To 0 Step -1
            lcdtList.Rows(I).Item("TotalCost") = lcdtList.Rows(I).Item("QtyStock") * lcdtList.Rows(I).Item("stoitmMvAvg")
            TotalCost += lcdtList.Rows(I).Item("TotalCost")
        Next
        txtTotalCost.Text = TotalCost.ToString("#,##0.00;-#,##0.00")


        LVAutoColumn(dgLV)

    End Sub
    ''' <summary>
    ''' Same filter building as DispDetail_StoItem but on TMnItem aliased tmi; Category is the first
    ''' mapped category name, and DefaultPrice is the price flagged as default for the item's own
    ''' bchid. The ORDER BY column depends on the form type, so each sort mode lists items in the
    ''' order it saves.
    ''' </summary>
    Private Sub DispDetail_MnItem(ByVal mnitmid As Integer)

        Dim sSQL As String
        Dim sWhere As String = ""

        If cbView.Text = mdGetLangString(Me.Name, "Active", "") Then
            sWhere = " tmi.mnitmActive = 1 "
        ElseIf cbView.Text = mdGetLangString(Me.Name, "Inactive", "") Then
            sWhere = " tmi.mnitmActive = 0 "
        End If


        If gnBchid = 9999 Then
            If cbBch.SelectedValue <> -1 Then
                If sWhere <> "" Then sWhere = sWhere & " AND "
                sWhere += "bchid=" & cbBch.SelectedValue
            End If

        End If

        If sWhere <> "" Then sWhere = sWhere & " AND "

        sWhere += " tmi.ktnid=(select ktnid from TKitchen where bchid=" & gnBchid & " and ktnName=N'" & mdSQLMkStr(cbKitchen.Text) & "') "

        If mnitmid <> 0 Then
            sWhere = sWhere & " AND tmi.mnitmid=" & mnitmid & " "
        End If


        Dim sOrderType As String

        ' TypeMnItem falls to the else branch and uses mnitmSortOrder, the same column SaveIndex
        ' writes for it.
        If _FormType = enumFormType.TypeMnItemSortOrder Then
            sOrderType = "tmi.mnitmSortOrder"
        ElseIf _FormType = enumFormType.TypeMnItemSortKtn Then
            sOrderType = "tmi.mnitmSortKtn"
        ElseIf _FormType = enumFormType.TypeMnItemSortRcp Then
            sOrderType = "tmi.mnitmSortRcp"
        Else
            sOrderType = "tmi.mnitmSortOrder"
        End If

        sSQL = "select *,ktnid, (select top 1 mncatName from VMapItmCat where mnitmid=tmi.mnitmid) as Category,(select mapItmPricePrice from VMapItmPrice where mapItmPriceDefault=1 and bchid=tmi.bchid and mnitmid=tmi.mnitmid) as [DefaultPrice],CAST(tmi.mnitmRowVer  AS bigint) as mnitmRowVer64 from TMnItem tmi where " & sWhere & " Order by " & sOrderType

        If mnitmid = 0 Then
            ' A full reload appends a second statement, so one round trip returns two result sets:
            ' the items, then the count of TMnCat rows with ktnid 0.
            sSQL += " select count(*) from TMnCat where ktnid=0"

        End If
        If mnitmid = 0 Then

            Dim ds As DataSet = New DataSet
            lcdtList.Clear()
            ' The DataSet receives both result sets; Merge copies the first into lcdtList's typed
            ' columns, and a count above 0 in the second sets _bContainSetItm, which stays True
            ' from then on.
            mdSQLFillData(sSQL, ds, Nothing)
            lcdtList.Merge(ds.Tables(0))
            If ds.Tables(1).Rows(0).Item(0) > 0 Then
                _bContainSetItm = True
            End If

            LVRefreshHeader_MnItem()

        Else
            Dim dt As New DataTable
            mdSQLFillData(sSQL, dt, Nothing)

            If dt.Rows.Count = 0 Then
                mdDataTableDeleteRow(lcdtList, "mnitmid", mnitmid)
            Else
                mdDataTableRefresh(dt, lcdtList, "mnitmid", True, False)
                LVRefreshHeader_MnItem()
            End If
        End If

        LVAutoColumn(dgLV)

    End Sub
    ''' <summary>
    ''' Only TypeMnItem and TypeStoItem add items. For menu items with set categories present,
    ''' cancelling the type dialog aborts the add; for stock items only an OK result refreshes, and
    ''' then only the row of the id the dialog returns in _nId.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

        If _FormType = enumFormType.TypeMnItem Then
            Dim bSetType As Boolean = False

            If _bContainSetItm Then
                Dim dlgMnItmSetType As New dlgMnItmSetType
                If dlgMnItmSetType.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                If dlgMnItmSetType._nType = 1 Then
                    bSetType = True
                End If
            End If
            Dim dlgMnItmInfo As New dlgMnItmInfo

            dlgMnItmInfo._nId = 0
            ' The kitchen id comes from the name currently shown in cbKitchen; Hashtable returns
            ' Nothing for a name it does not hold.
            dlgMnItmInfo._nKtnId = _htKtn.Item(cbKitchen.Text)
            ' Items stored by Save And New before the last one, or before Cancel, are listed too:
            ' the whole list is read again.
            dlgMnItmInfo.ShowDialog(Me)
            DispDetail_MnItem(0)

        ElseIf _FormType = enumFormType.TypeStoItem Then
            Dim dlgStoItmInfo As New dlgStoItmInfo

            dlgStoItmInfo._nId = 0
            dlgStoItmInfo._nKtnId = _htKtn.Item(cbKitchen.Text)
            If dlgStoItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail_StoItem(dlgStoItmInfo._nId)
            End If

        ElseIf _FormType = enumFormType.TypeRecvStoItem Then
            Return
        End If


    End Sub
    ''' <summary>
    ''' Also reached by double-clicking a cell. Needs exactly one selected row; after OK only the
    ''' edited item is re-read, so a change that takes it out of the current filter removes it from
    ''' the list.
    ''' </summary>
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click

        If dgLV.SelectedRows.Count <> 1 Then Exit Sub

        If _FormType = enumFormType.TypeMnItem Then

            Dim dlgMnItmInfo As New dlgMnItmInfo

            dlgMnItmInfo._nId = dgLV.CurrentRow.Cells("mnitmid").Value
            dlgMnItmInfo._nKtnId = _htKtn.Item(cbKitchen.Text)
            If dlgMnItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail_MnItem(dlgMnItmInfo._nId)
            End If


        ElseIf _FormType = enumFormType.TypeStoItem Then

            Dim dlgStoItmInfo As New dlgStoItmInfo

            dlgStoItmInfo._nId = dgLV.CurrentRow.Cells("stoitmid").Value
            dlgStoItmInfo._nKtnId = _htKtn.Item(cbKitchen.Text)
            If dlgStoItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail_StoItem(dlgStoItmInfo._nId)
            End If

        ElseIf _FormType = enumFormType.TypeRecvStoItem Then
            Return

        End If


    End Sub
    ''' <summary>
    ''' Writes the display marker from mnitmActive: "P" when it is True, blank when it is False or
    ''' DBNull, shown through the Wingdings 2 style of the Active column; then sizes the columns to
    ''' all cells.
    ''' </summary>
    Private Sub LVRefreshHeader_MnItem()


        Dim I As Integer

        For I = 0 To lcdtList.Rows.Count - 1
            If Not IsDBNull(lcdtList.Rows(I).Item("mnitmActive")) AndAlso lcdtList.Rows(I).Item("mnitmActive") = True Then
                lcdtList.Rows(I).Item("Active") = "P"         'Active
            Else
                lcdtList.Rows(I).Item("Active") = ""          'Inactive
            End If
        Next

        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)


    End Sub
    ''' <summary>
    ''' Same marker logic as LVRefreshHeader_MnItem, based on stoitmActive.
    ''' </summary>
    Private Sub LVRefreshHeader_StoItem()


        Dim I As Integer

        For I = 0 To lcdtList.Rows.Count - 1
            If Not IsDBNull(lcdtList.Rows(I).Item("stoitmActive")) AndAlso lcdtList.Rows(I).Item("stoitmActive") = True Then
                lcdtList.Rows(I).Item("Active") = "P"         'Active
            Else
                lcdtList.Rows(I).Item("Active") = ""          'Inactive
            End If
        Next

        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)


    End Sub
    ''' <summary>
    ''' Changing the kitchen reloads the whole list; the guard skips the change LoadVal makes when
    ''' it selects the first kitchen.
    ''' </summary>
    Private Sub cbKitchen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKitchen.SelectedIndexChanged

        If Not _bInit Then Exit Sub

        DispDetail()

    End Sub
    ''' <summary>
    ''' Receive passes the item and its row's ktnid to dlgStoRecv and re-reads that item after OK.
    ''' Transfer passes the item id, name, kitchen name and current QtyStock to dlgStockTransfer,
    ''' then re-reads the item whose id the dialog leaves in _nstoidRef, skipping the refresh when
    ''' that id is 0.
    ''' </summary>
    Private Sub btRcvItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRcvItem.Click

        If dgLV.CurrentRow Is Nothing Then Exit Sub

        If dgLV.SelectedRows.Count <> 1 Then Exit Sub

        If _FormType = enumFormType.TypeRecvStoItem Then

            Dim dlgStoRecv As New dlgStoRecv()

            dlgStoRecv._nId = dgLV.CurrentRow.Cells("stoitmid").Value
            dlgStoRecv._nKtnId = dgLV.CurrentRow.Cells("ktnid").Value

            If dlgStoRecv.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail_StoItem(dlgStoRecv._nId)
            End If


        ElseIf _FormType = enumFormType.TypeStoTranfer Then

            Dim dlgStockTransfer As New dlgStockTransfer
            dlgStockTransfer.Text = "Stock Transfer"
            dlgStockTransfer._nstoidRef = dgLV.CurrentRow.Cells("stoitmid").Value
            dlgStockTransfer._szItmName = dgLV.CurrentRow.Cells("stoitmName").Value
            dlgStockTransfer._szKtnName = cbKitchen.Text
            dlgStockTransfer._decQtyTo = dgLV.CurrentRow.Cells("QtyStock").Value
            If dlgStockTransfer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If dlgStockTransfer._nstoidRef = 0 Then
                    Return
                Else
                    DispDetail_StoItem(dlgStockTransfer._nstoidRef)

                End If
            End If
        End If



    End Sub
    ''' <summary>
    ''' Handles both btUp and btDn; the sender decides the direction. The index of the first
    ''' selected cell's row is used as the lcdtList row index. E.g. with row 3 selected, up swaps
    ''' rows 3 and 2 and selects row 2; up on row 0 or down on the last row does nothing, and fewer
    ''' than two rows leaves nothing to swap.
    ''' </summary>
    Private Sub btUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDn.Click, btUp.Click

        If lcdtList.Rows.Count < 2 Then Exit Sub

        If dgLV.SelectedRows.Count <> 1 Then Exit Sub

        Dim I As Integer = dgLV.SelectedCells(0).RowIndex

        If sender.Equals(btUp) Then
            If I < 1 Then Exit Sub
            clsCommon.RowExchange(lcdtList, I, I - 1, True)
            dgLV.Rows(I - 1).Selected = True
            ' Moving CurrentCell to the same column in the moved row keeps the focus on the item,
            ' so repeated clicks keep moving it.
            dgLV.CurrentCell = dgLV.Rows(I - 1).Cells(dgLV.CurrentCell.ColumnIndex)

        Else
            If I >= lcdtList.Rows.Count - 1 Then Exit Sub
            clsCommon.RowExchange(lcdtList, I, I + 1, True)
            dgLV.Rows(I + 1).Selected = True
            dgLV.CurrentCell = dgLV.Rows(I + 1).Cells(dgLV.CurrentCell.ColumnIndex)

        End If

        ' Every single move rewrites the positions of the whole list straight away.
        SaveIndex()

        dgLV.Invalidate()

    End Sub
    Private Sub cbView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbView.SelectedIndexChanged

        If Not _bInit Then Exit Sub

        DispDetail()

    End Sub
    ''' <summary>
    ''' Builds one batch: begin transaction, one update per grid row setting the form type's sort
    ''' column to its 1-based position (row 0 gets 1), then an update of TCommon's
    ''' MasterDBRefreshDateTime row, then commit, and sends it through mdSQLTransEndRet. TypeMnItem
    ''' and TypeMnItemSortOrder write the same column; any other form type adds no item updates,
    ''' only the timestamp. It returns True once the batch has been sent.
    ''' </summary>
    Private Function SaveIndex() As Boolean
        Dim sSQL As String
        Dim ro As Object

        SaveIndex = False

        sSQL = ""
        Dim sFld, sValue As String

        sFld = ""
        sValue = ""
        sSQL = sSQL & " begin transaction " & vbCrLf
        For I% = 0 To dgLV.RowCount - 1
            ' Stops at the grid's new-row placeholder, if one is present, because it has no id to
            ' update.
            If dgLV.Rows(I%).IsNewRow Then Exit For

            Dim sTable As String
            If _FormType = enumFormType.TypeMnItem Then
                sTable = "TMnItem"
                mdSQLTransSet(sSQL, sTable, "mnitmSortOrder=" & I% + 1, "mnitmid=" & dgLV.Rows(I%).Cells("mnitmid").Value)

            ElseIf _FormType = enumFormType.TypeStoItem Then
                sTable = "TStoItmAcc"
                mdSQLTransSet(sSQL, sTable, "stoitmIndex=" & I% + 1, "stoitmid=" & dgLV.Rows(I%).Cells("stoitmid").Value)
            ElseIf _FormType = enumFormType.TypeMnItemSortOrder Then
                sTable = "TMnItem"
                mdSQLTransSet(sSQL, sTable, "mnitmSortOrder=" & I% + 1, "mnitmid=" & dgLV.Rows(I%).Cells("mnitmid").Value)
            ElseIf _FormType = enumFormType.TypeMnItemSortKtn Then
                sTable = "TMnItem"
                mdSQLTransSet(sSQL, sTable, "mnitmSortKtn=" & I% + 1, "mnitmid=" & dgLV.Rows(I%).Cells("mnitmid").Value)
            ElseIf _FormType = enumFormType.TypeMnItemSortRcp Then
                sTable = "TMnItem"
                mdSQLTransSet(sSQL, sTable, "mnitmSortRcp=" & I% + 1, "mnitmid=" & dgLV.Rows(I%).Cells("mnitmid").Value)

            End If

        Next
        ' comDateTime is set to the server time in the same transaction as the sort updates.
        sSQL = sSQL & " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        sSQL = sSQL & " COMMIT TRANSACTION " & vbCrLf

        mdWait(True)
        ro = mdSQLTransEndRet(sSQL)
        mdWait(False)

        SaveIndex = True

    End Function
    ''' <summary>
    ''' Needs one selected row and a Yes answer; only menu items and stock items are deleted, and
    ''' the other form types return.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click

        If dgLV.CurrentRow Is Nothing Then Exit Sub
        If dgLV.SelectedRows.Count <> 1 Then Exit Sub
        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        If _FormType = enumFormType.TypeMnItem Then
            DeleteRow_MnItem(dgLV.CurrentRow.Cells("mnitmid").Value)
        ElseIf _FormType = enumFormType.TypeStoItem Then
            DeleteRow_StoItem(dgLV.CurrentRow.Cells("stoitmid").Value)
        ElseIf _FormType = enumFormType.TypeRecvStoItem Then
            Return
        ElseIf _FormType = enumFormType.TypeReOrderStoItem Then
            Return
        End If


    End Sub
    ''' <summary>
    ''' One batch in a transaction deletes the item and its category, price, property and stock-item
    ''' mappings; the selected grid row is then removed locally instead of reloading the list.
    ''' </summary>
    Private Sub DeleteRow_MnItem(ByVal mnitmid As Integer)

        Dim dt As New DataTable
        Dim sSQL As String
        Dim r As Integer = -1

        mdWait(True)

        sSQL = " begin transaction "
        sSQL += " delete from TMnItem Where mnitmid=" & mnitmid

        sSQL += " delete from TMapItmCat Where mnitmid=" & mnitmid
        sSQL += " delete from TMapItmPrice Where mnitmid=" & mnitmid
        sSQL += " delete from TMapItmProp Where mnitmid=" & mnitmid
        sSQL += " delete from TMapMnItmStoItm Where mnitmid=" & mnitmid

        sSQL += " COMMIT TRANSACTION "
        mdSQLFillData(sSQL, dt, Nothing)

        mdDeleteSelRow(dgLV)

        mdWait(False)

    End Sub
    ''' <summary>
    ''' The delete SQL comes from the SQL_StoItmDelete resource, with the item id in {0}, the in-use
    ''' message in {1} and an empty third argument. An Integer result counts as success and the row
    ''' leaves the grid; any other result is shown as a message and the row stays.
    ''' </summary>
    Private Sub DeleteRow_StoItem(ByVal stoitmid As Integer)


        Dim dt As New DataTable
        Dim sSQL As String
        Dim r As Integer = -1
        Dim ro As Object

        mdWait(True)

        sSQL = String.Format(My.Resources.SQL_StoItmDelete, stoitmid, mdGetLangString(Me.Name, "ItemIsInUseCannotDelete", ""), "")
        ro = mdSQLTransEndRet(sSQL)
        mdWait(False)
        If TypeOf (ro) Is Integer Then

        Else
            MsgBox(ro, MsgBoxStyle.Exclamation)
            Return
        End If

        mdDeleteSelRow(dgLV)


    End Sub

    Private Sub dgLV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick

        btEdit.PerformClick()

    End Sub

    ''' <summary>
    ''' Records the row the context menu was requested for in the menu's Tag; Closed clears it
    ''' again.
    ''' </summary>
    Private Sub dgLV_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles dgLV.RowContextMenuStripNeeded

        cmLVHdr.Tag = e.RowIndex

    End Sub
    ''' <summary>
    ''' Opening is always cancelled, so cmLVHdr is never displayed by this form.
    ''' </summary>
    Private Sub cmLVHdr_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmLVHdr.Opening

        e.Cancel = True

    End Sub

    Private Sub cmLVHdr_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmLVHdr.Closed

        cmLVHdr.Tag = Nothing

    End Sub

    ''' <summary>
    ''' Moves the selected menu items to the kitchen picked in dlgKtnSel. A first pass checks every
    ''' selected row and stops the whole move before any change if a row is already in that kitchen
    ''' or has a TMapMnItmStoItm row. A second pass re-points each item's category, price and
    ''' property mappings to the matching ids in the target kitchen, then sets the item's ktnid; the
    ''' moved rows are removed from the grid. Only TypeMnItem does anything.
    ''' </summary>
    Private Sub cmLVHdrChgKtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLVHdrChgKtn.Click

        Dim dlgKtnSel As New dlgKtnSel

        If dlgKtnSel.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim I As Integer
            Dim stoitmid As Integer = -1

            If _FormType = enumFormType.TypeMnItem Then
                For I = 0 To dgLV.SelectedRows.Count - 1
                    If dlgKtnSel._nKtnId = dgLV.SelectedRows(I).Cells("ktnid").Value Then
                        MsgBox(mdGetLangString("Global", "CannotMoveToSameKitchen", ""), MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    ' stoitmid holds the row's mnitmid here and in the second pass.
                    stoitmid = dgLV.SelectedRows(I).Cells("mnitmid").Value

                    Dim dt As New DataTable
                    Dim sSQL As String

                    sSQL = " select count(*) from TMapMnItmStoItm where mnitmid=" & stoitmid

                    mdSQLFillData(sSQL, dt, Nothing)
                    ' Any stock-item mapping on one selected row blocks the move of all selected
                    ' rows.
                    If dt.Rows(0).Item(0) <> 0 Then
                        MsgBox(mdGetLangString("Global", "RowContainStockCannotMove", ""), MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                Next

                mdWait(True)

                For I = 0 To dgLV.SelectedRows.Count - 1
                    Dim dtMnCat As DataTable
                    Dim dtMnPrice As DataTable
                    Dim dtMnProp As DataTable
                    Dim dtTmp As DataTable
                    Dim sSQL As String
                    Dim lthdCatOri As List(Of Integer)
                    Dim lthdPriceOri As List(Of Integer)
                    Dim lthdPropOri As List(Of Integer)
                    Dim lthdCatDes As List(Of Integer)
                    Dim lthdPriceDes As List(Of Integer)
                    Dim lthdPropDes As List(Of Integer)

                    dtMnCat = New DataTable
                    dtMnPrice = New DataTable
                    dtMnProp = New DataTable
                    dtTmp = New DataTable

                    lthdCatOri = New List(Of Integer)
                    lthdPriceOri = New List(Of Integer)
                    lthdPropOri = New List(Of Integer)

                    lthdCatDes = New List(Of Integer)
                    lthdPriceDes = New List(Of Integer)
                    lthdPropDes = New List(Of Integer)

                    stoitmid = dgLV.SelectedRows(I).Cells("mnitmid").Value

                    'Menu Item Category Start
                    sSQL = " select * from VMapItmCat where mnitmid=" & stoitmid

                    mdSQLFillData(sSQL, dtMnCat, Nothing)
                    Dim X As Integer
                    For X = 0 To dtMnCat.Rows.Count - 1

                        ' The resource query gets the target ktnid in {0}, the source category id
                        ' in {1} and its name in {2}; the first cell of its first row is taken as
                        ' the target category id, and if it returns no row, Rows(0) throws.
                        sSQL = String.Format(My.Resources.SQLChgKtn_MnCat, dlgKtnSel._nKtnId, dtMnCat.Rows(X).Item("mncatid"), mdSQLMkStr(dtMnCat.Rows(X).Item("mncatName").ToString()))
                        ' dtTmp is reused for every query, so its rows and columns are cleared
                        ' first to leave only this query's result for Rows(0).
                        dtTmp.Clear()
                        dtTmp.Columns.Clear()
                        mdSQLFillData(sSQL, dtTmp, Nothing)
                        lthdCatOri.Add(dtMnCat.Rows(X).Item("mncatid"))
                        lthdCatDes.Add(dtTmp.Rows(0).Item(0))
                    Next
                    dtMnCat.Dispose()
                    dtMnCat = New DataTable
                    'Menu Item Category End

                    'Menu Item Price Start
                    sSQL = " select * from VMapItmPrice where mnitmid=" & stoitmid

                    mdSQLFillData(sSQL, dtMnPrice, Nothing)
                    For X = 0 To dtMnPrice.Rows.Count - 1

                        sSQL = String.Format(My.Resources.SQLChgKtn_MnPrice, dlgKtnSel._nKtnId, dtMnPrice.Rows(X).Item("mnPriceid"), mdSQLMkStr(dtMnPrice.Rows(X).Item("mnPriceName").ToString()))
                        dtTmp.Clear()
                        dtTmp.Columns.Clear()
                        mdSQLFillData(sSQL, dtTmp, Nothing)
                        lthdPriceDes.Add(dtTmp.Rows(0).Item(0))
                        lthdPriceOri.Add(dtMnPrice.Rows(X).Item("mnPriceid"))


                    Next
                    dtMnPrice.Dispose()
                    dtMnPrice = New DataTable
                    'Menu Item Price End

                    'Menu Item Property Start
                    sSQL = " select * from VMapItmProp where mnitmid=" & stoitmid

                    mdSQLFillData(sSQL, dtMnProp, Nothing)
                    For X = 0 To dtMnProp.Rows.Count - 1

                        sSQL = String.Format(My.Resources.SQLChgKtn_MnProp, dlgKtnSel._nKtnId, dtMnProp.Rows(X).Item("mnpropid"), mdSQLMkStr(dtMnProp.Rows(X).Item("mnpropName").ToString()))
                        dtTmp.Clear()
                        dtTmp.Columns.Clear()
                        mdSQLFillData(sSQL, dtTmp, Nothing)
                        lthdPropDes.Add(dtTmp.Rows(0).Item(0))
                        lthdPropOri.Add(dtMnProp.Rows(X).Item("mnpropid"))


                    Next


                    ' The Ori and Des lists are filled in step, so index X pairs a source id with
                    ' its target id. TMapItmCat and TMapItmPrice rows also get the new ktnid;
                    ' TMapItmProp rows only get the new property id.
                    For X = 0 To lthdCatDes.Count - 1
                        sSQL = "Update TMapItmCat set mncatid=" & lthdCatDes.Item(X) & ",ktnid=" & dlgKtnSel._nKtnId & " where mncatid=" & lthdCatOri.Item(X) & " and mnitmid=" & stoitmid
                        dtTmp.Clear()
                        dtTmp.Columns.Clear()
                        mdSQLFillData(sSQL, dtTmp, Nothing)
                    Next
                    For X = 0 To lthdPriceDes.Count - 1
                        sSQL = "Update TMapItmPrice set mnPriceid=" & lthdPriceDes.Item(X) & ",ktnid=" & dlgKtnSel._nKtnId & " where mnPriceid=" & lthdPriceOri.Item(X) & " and mnitmid=" & stoitmid
                        dtTmp.Clear()
                        dtTmp.Columns.Clear()
                        mdSQLFillData(sSQL, dtTmp, Nothing)
                    Next

                    For X = 0 To lthdPropDes.Count - 1
                        sSQL = "Update TMapItmProp set mnpropid=" & lthdPropDes.Item(X) & " where mnpropid=" & lthdPropOri.Item(X) & " and mnitmid=" & stoitmid
                        dtTmp.Clear()
                        dtTmp.Columns.Clear()

                        mdSQLFillData(sSQL, dtTmp, Nothing)
                    Next
                    dtMnProp.Dispose()
                    dtMnProp = New DataTable

                    ' The item's own ktnid changes last; every update in this loop runs as a
                    ' separate statement, not within one transaction.
                    sSQL = "Update TMnItem set ktnid=" & dlgKtnSel._nKtnId & " where mnitmid=" & stoitmid
                    mdSQLFillData(sSQL, dtMnProp, Nothing)
                Next
                mdDeleteSelRow(dgLV)
            ElseIf _FormType = enumFormType.TypeStoItem Then


            ElseIf _FormType = enumFormType.TypeRecvStoItem Then
                Return

            ElseIf _FormType = enumFormType.TypeReOrderStoItem Then
                Return

            End If
            mdWait(False)
        End If
    End Sub
    ''' <summary>
    ''' Opens the item dialog on the selected item with _bNewCopy set; after OK it re-reads the item
    ''' whose id the dialog leaves in _nId.
    ''' </summary>
    Private Sub cmLVHdrNewCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLVHdrNewCopy.Click


        If dgLV.SelectedRows.Count <> 1 Then Exit Sub

        If _FormType = enumFormType.TypeMnItem Then

            Dim dlgMnItmInfo As New dlgMnItmInfo

            dlgMnItmInfo._nId = dgLV.CurrentRow.Cells("mnitmid").Value
            dlgMnItmInfo._nKtnId = _htKtn.Item(cbKitchen.Text)
            dlgMnItmInfo._bNewCopy = True

            If dlgMnItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail_MnItem(dlgMnItmInfo._nId)
            End If


        ElseIf _FormType = enumFormType.TypeStoItem Then

            Dim dlgStoItmInfo As New dlgStoItmInfo

            dlgStoItmInfo._nId = dgLV.CurrentRow.Cells("stoitmid").Value
            dlgStoItmInfo._nKtnId = _htKtn.Item(cbKitchen.Text)
            dlgStoItmInfo._bNewCopy = True
            If dlgStoItmInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail_StoItem(dlgStoItmInfo._nId)
            End If

        ElseIf _FormType = enumFormType.TypeRecvStoItem Then
            Return

        End If

    End Sub

    ''' <summary>
    ''' Changing the branch reloads the whole list; the guard skips the change caused by binding the
    ''' DataSource in InitComboBranch during Load.
    ''' </summary>
    Private Sub cbBch_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbBch.SelectedIndexChanged
        If Not _bInit Then Exit Sub

        DispDetail()
    End Sub

End Class
