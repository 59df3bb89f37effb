''' <summary>
''' Shows a read-only or tickable history of past transactions in one grid, in one of three modes
''' that the caller picks through _nFormType before the form loads. On load, the mode decides which
''' columns _dtList gets, which controls are hidden, and which search runs; the Search button reruns
''' that same search. Each search sends a batch of SELECT statements, fills a DataSet, and copies
''' the first result into _dtList, which the grid sees through a DataView. Later result tables fill
''' the customer or item name box when it is blank. The customer and item buttons open picker
''' dialogs that change _nCstid or _nStoitmid for the next search, and in SalesInvoice mode rows
''' whose trndtlid is in _lstSelected start ticked.
''' </summary>
Public Class dlgStoItmHistoryInfo

    ''' <summary>
    ''' Item id for Sales (non-room) and Purchase searches; while it is zero those searches return
    ''' without querying. The caller sets it, or btItem_Click does.
    ''' </summary>
    Public _nStoitmid As Integer = 0
    ''' <summary>
    ''' Customer id put into every Sales and SalesInvoice query. DoSalesInvoiceSch stops when it is
    ''' zero, but DoSalesSch does not check it.
    ''' </summary>
    Public _nCstid As Integer = 0
    ''' <summary>
    ''' Only read in Sales mode, where it switches to a receipt-level list with an OrderNoDisp
    ''' column and hides item selection.
    ''' </summary>
    Public _bIsHdrRoom As Boolean = False
    ''' <summary>
    ''' Must be set before Load. Non matches no branch, so the grid gets no columns and no search
    ''' runs.
    ''' </summary>
    Public _nFormType As enumFormType = enumFormType.Non
    ''' <summary>
    ''' trndtlid values to tick after a SalesInvoice search; Nothing or an empty list ticks none.
    ''' The shown code reads it but never writes it.
    ''' </summary>
    Public _lstSelected As List(Of Integer)
    ''' <summary>
    ''' Shared by all modes: one Init method adds its columns once, and each search replaces its
    ''' rows.
    ''' </summary>
    Dim _dtList As New DataTable

    ''' <summary>
    ''' Order matters: InitListStyle reads _nFormType to set the grid's ReadOnly, then the Init
    ''' method adds columns and binds, and only then does the search fill rows. OK is hidden in
    ''' Sales and Purchase modes, so those can only be cancelled.
    ''' </summary>
    Private Sub dlgStoItmExtraInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(dlgStoItmHistoryInfo))
        InitListStyle()
        If _nFormType = enumFormType.Sales Then
            InitListSalesItem()
            btOk.Visible = False
            If _bIsHdrRoom = True Then
                txtStoItmName.Visible = False
                btItem.Visible = False
            End If
            DoSalesSch()
        ElseIf _nFormType = enumFormType.Purchase Then
            InitListPurchaseItem()
            btOk.Visible = False
            txtCustName.Visible = False
            btCustomer.Visible = False
            DoPurchaseSch()
        ElseIf _nFormType = enumFormType.SalesInvoice Then
            InitListSalesInvoiceItem()
            Me.Width = 800
            btCustomer.Visible = False
            ' In SalesInvoice mode the item box becomes a free-text filter read by
            ' DoSalesInvoiceSch, and Search takes btItem's place.
            txtStoItmName.Properties.ReadOnly = False
            btSearch.Left = btItem.Left
            btItem.Visible = False
            DoSalesInvoiceSch()
        End If
    End Sub

    ''' <summary>
    ''' Only SalesInvoice mode leaves the grid editable, so its Tick cells can change;
    ''' InitListSalesInvoiceItem then locks every other column one by one.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.RowTemplate.MinimumHeight = 50
        dgLV.ColumnHeadersVisible = True
        dgLV.ScrollBars = ScrollBars.Vertical
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.Font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        ' The border style is set twice; Single, set last, is the one in effect.
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single
        If _nFormType = enumFormType.SalesInvoice Then
            dgLV.[ReadOnly] = False
        Else
            dgLV.[ReadOnly] = True
        End If
    End Sub

    Private Sub InitListSalesItem()
        ' The view is bound once the columns exist (Mono's grid makes columns only for those there
        ' when it is bound). Grid column order follows the Add order, not the SELECT order.
        Dim oView As DataView = New DataView(_dtList)

        _dtList.Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trnhdrRcpStr", Type.GetType("System.String"))
        If _bIsHdrRoom = True Then
            _dtList.Columns.Add("OrderNoDisp", Type.GetType("System.String"))
        Else
            _dtList.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
            _dtList.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))
        End If
        dgLV.DataSource = oView

        ' Set after binding, so the columns the bind generated stay and can be styled by name
        ' below. Each name lookup needs the column to have been added under the same _bIsHdrRoom
        ' branch.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("trnhdrCreateDate").HeaderText = mdGetLangString(Me.Name, "ReceiptDate", "")
        dgLV.Columns("trnhdrCreateDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("trnhdrRcpStr").HeaderText = mdGetLangString(Me.Name, "ReceiptNo", "")
        If _bIsHdrRoom = True Then
            dgLV.Columns("OrderNoDisp").HeaderText = mdGetLangString(Me.Name, "RoomNo", "")
        Else
            dgLV.Columns("trndtlPrice").HeaderText = mdGetLangString(Me.Name, "Price", "")
            dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Two decimals with thousands separators, e.g. 1234.5 shows "1,234.50" and -3 shows
            ' "-3.00".
            dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("trndtlQty").HeaderText = mdGetLangString(Me.Name, "Qty", "")
            dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' At most one decimal, and no point for whole numbers, e.g. 12 shows "12" and 1.5
            ' shows "1.5".
            dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.#"
        End If


        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Tick is added first so the checkbox is the leftmost column. The id columns stay in the table
    ''' so rows can be matched by trndtlid, but they are hidden from view.
    ''' </summary>
    Private Sub InitListSalesInvoiceItem()
        Dim oView As DataView = New DataView(_dtList)

        _dtList.Columns.Add("Tick", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trnhdrRcpStr", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlDesp1", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlCNQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlBalQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlUOM", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlUOMRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlGSTCode", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlGSTPercent", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("trndtlid", Type.GetType("System.Int32"))
        dgLV.DataSource = oView

        dgLV.AutoGenerateColumns = False

        dgLV.Columns("trndtlUOMRate").Visible = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("trndtlid").Visible = False

        ' Tick is the only column left writable; every other visible column is set ReadOnly below.
        dgLV.Columns("Tick").HeaderText = mdGetLangString(Me.Name, "SELECT", "")
        dgLV.Columns("Tick").ReadOnly = False
        dgLV.Columns("trnhdrCreateDate").HeaderText = mdGetLangString(Me.Name, "ReceiptDate", "")
        dgLV.Columns("trnhdrCreateDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("trnhdrCreateDate").ReadOnly = True
        dgLV.Columns("trnhdrRcpStr").HeaderText = mdGetLangString(Me.Name, "ReceiptNo", "")
        dgLV.Columns("trnhdrRcpStr").ReadOnly = True
        dgLV.Columns("stoitmCode").HeaderText = mdGetLangString(Me.Name, "ItemCode", "")
        dgLV.Columns("stoitmCode").ReadOnly = True
        dgLV.Columns("trndtlDesp1").HeaderText = mdGetLangString(Me.Name, "ItemName", "")
        dgLV.Columns("trndtlDesp1").ReadOnly = True
        dgLV.Columns("trndtlUOM").HeaderText = mdGetLangString(Me.Name, "Unit", "")
        dgLV.Columns("trndtlUOM").ReadOnly = True
        dgLV.Columns("trndtlGSTCode").HeaderText = mdGetLangString(Me.Name, "GSTCode", "")
        dgLV.Columns("trndtlGSTCode").ReadOnly = True
        dgLV.Columns("trndtlGSTPercent").HeaderText = mdGetLangString(Me.Name, "GSTPercent", "")
        dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlGSTPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Up to four decimals, e.g. 6 shows "6" and 7.5 shows "7.5".
        dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("trndtlGSTPercent").ReadOnly = True
        dgLV.Columns("trndtlQty").HeaderText = mdGetLangString(Me.Name, "InvQty", "")
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("trndtlQty").ReadOnly = True

        ' Both CNQty and BalQty come from subqueries in DoSalesInvoiceSch, not from stored
        ' columns.
        dgLV.Columns("trndtlCNQty").HeaderText = mdGetLangString(Me.Name, "CNQty", "")
        dgLV.Columns("trndtlCNQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlCNQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlCNQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("trndtlCNQty").ReadOnly = True

        dgLV.Columns("trndtlBalQty").HeaderText = mdGetLangString(Me.Name, "BalQty", "")
        dgLV.Columns("trndtlBalQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlBalQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlBalQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("trndtlBalQty").ReadOnly = True

        dgLV.Columns("trndtlPrice").HeaderText = mdGetLangString(Me.Name, "Price", "")
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Price here uses four decimals, e.g. 12.5 shows "12.5000", unlike the two-decimal Sales
        ' price.
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
        dgLV.Columns("trndtlPrice").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub InitListPurchaseItem()
        Dim oView As DataView = New DataView(_dtList)

        ' Columns come from the goods-receipt query in DoPurchaseSch and must keep its column
        ' names for Merge to fill them.
        _dtList.Columns.Add("gdRcvhdrDocDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("gdRcvhdrRcpStr", Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvhdrInvNo", Type.GetType("System.String"))
        _dtList.Columns.Add("cstsprName", Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvdtlQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("unitName", Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvdtlUnitAmt", Type.GetType("System.Decimal"))
        dgLV.DataSource = oView

        dgLV.AutoGenerateColumns = False

        dgLV.Columns("gdRcvhdrDocDate").HeaderText = mdGetLangString(Me.Name, "DocDate", "")
        dgLV.Columns("gdRcvhdrDocDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("gdRcvhdrRcpStr").HeaderText = mdGetLangString(Me.Name, "DocNo", "")
        dgLV.Columns("gdRcvhdrInvNo").HeaderText = mdGetLangString(Me.Name, "InvNo", "")
        dgLV.Columns("cstsprName").HeaderText = mdGetLangString(Me.Name, "SupplierName", "")
        dgLV.Columns("unitName").HeaderText = mdGetLangString(Me.Name, "Unit", "")
        dgLV.Columns("gdRcvdtlQty").HeaderText = mdGetLangString(Me.Name, "Qty", "")
        dgLV.Columns("gdRcvdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("gdRcvdtlUnitAmt").HeaderText = mdGetLangString(Me.Name, "Price(ExclGST)", "")
        dgLV.Columns("gdRcvdtlUnitAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlUnitAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlUnitAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Builds a batch whose statement order sets the table indexes: room mode returns headers then
    ''' the customer name; item mode returns detail lines, the customer name, then the item name.
    ''' Item mode leaves the grid as it was when no item is chosen.
    ''' </summary>
    Private Sub DoSalesSch()
        Dim szSql As String = ""

        If _bIsHdrRoom = True Then
            szSql = szSql & " Select trnhdrRcpStr,trnhdrCreateDate,OrderNoDisp  from VTrnHdr where cstid=" & _nCstid & " order by trnhdrCreateDate desc " & vbCrLf
            szSql = szSql & " Select cstDispName from TCst where cstid=" & _nCstid & vbCrLf

        Else
            If _nStoitmid = 0 Then Exit Sub

            szSql = szSql & " Select trnhdrRcpStr,trnhdrCreateDate,trndtlPrice,trndtlQty  from VTrnFull where cstid=" & _nCstid & " and stoitmid=" & _nStoitmid & " order by trnhdrCreateDate desc " & vbCrLf

            szSql = szSql & " Select cstDispName from TCst where cstid=" & _nCstid & vbCrLf

            szSql = szSql & " Select stoitmName from TStoItmAcc where stoitmid=" & _nStoitmid & vbCrLf
        End If

        Dim oDs As New DataSet
        mdSqlComm.mdSQLFillData(szSql, oDs, Nothing)

        ' Merge with MissingSchemaAction.Ignore copies only columns _dtList already has; query
        ' columns outside it are dropped, and table columns the query lacks stay DBNull.
        _dtList.Clear()
        _dtList.Merge(oDs.Tables(0), False, MissingSchemaAction.Ignore)

        ' A name is filled only when the box is empty, so a name set by a picker or an earlier
        ' search is kept; a DBNull result leaves it blank.
        If txtCustName.Text = "" Then
            If oDs.Tables(1).Rows.Count > 0 Then
                If oDs.Tables(1)(0)(0) Is DBNull.Value = True Then
                    txtCustName.Text = ""
                Else
                    txtCustName.Text = oDs.Tables(1)(0)(0)
                End If
            End If
        End If

        ' Tables(2) exists only in item mode, so the item name is read only there.
        If _bIsHdrRoom = True Then
        Else
            If txtStoItmName.Text = "" Then
                If oDs.Tables(2).Rows.Count > 0 Then
                    If oDs.Tables(2)(0)(0) Is DBNull.Value = True Then
                        txtStoItmName.Text = ""
                    Else
                        txtStoItmName.Text = oDs.Tables(2)(0)(0)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lists this customer's type-4, unvoided lines in branch gnBchid, newest first. Any filter
    ''' text is matched against receipt number, description and item code.
    ''' </summary>
    Private Sub DoSalesInvoiceSch()
        If _nCstid = 0 Then Exit Sub

        Dim szSql As String = ""
        Dim szWhere As String = ""

        '1.check stock name/item code
        Dim szSrc As String
        If Trim(txtStoItmName.EditValue) <> "" Then
            szSrc = txtStoItmName.EditValue
            szWhere = szWhere & " (trnhdrRcpStr LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(szSrc) & "' OR"
            szWhere = szWhere & " trndtlDesp1 LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(szSrc) & "' OR"
            szWhere = szWhere & " stoitmCode LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(szSrc) & "') "
        End If
        ' AND is added only when a filter exists, so a blank filter leaves the WHERE clause as it
        ' was.
        If szWhere <> "" Then szWhere = " AND " & szWhere

        ' Tick starts as bit 0, so every row is unticked before _lstSelected is applied. CNQty
        ' sums TTrnDtl quantities whose trndtlCNRefid points at this line in the same branch, with
        ' ISNULL giving 0 when there are none; BalQty adds that sum to trndtlQty, e.g. 10 with a
        ' sum of -3 gives 7.
        szSql = szSql & " Select CAST(0 as bit) as Tick, trnhdrRcpStr,trnhdrCreateDate,trndtlPrice,trndtlQty,stoitmCode,trndtlDesp1,trndtlUOM,trndtlUOMRate,trndtlGSTCode,trndtlGSTPercent,ktnid,stoitmid,trndtlid, " & _
        " (SELECT ISNULL(SUM(b.trndtlQty),0) FROM TTrnDtl as b where b.trndtlCNRefid=a.trndtlid and b.bchid=a.bchid) as trndtlCNQty, " & _
        " trndtlQty+(SELECT ISNULL(SUM(b.trndtlQty),0) FROM TTrnDtl as b where b.trndtlCNRefid=a.trndtlid and b.bchid=a.bchid) as trndtlBalQty " & _
        " from VTrnFullMapStoItm as a where cstid=" & _nCstid & " and trnhdrType=" & 4 & " and trnhdrVoidDate is null and bchid=" & gnBchid & " " & szWhere & " order by trnhdrCreateDate desc " & vbCrLf


        szSql = szSql & " Select cstDispName from TCst where cstid=" & _nCstid & " and bchid=" & gnBchid & vbCrLf



        Dim oDs As New DataSet
        mdSqlComm.mdSQLFillData(szSql, oDs, Nothing)

        _dtList.Clear()
        ' _dtList has no primary key, so merged rows are appended after Clear rather than matched
        ' to existing ones.
        _dtList.Merge(oDs.Tables(0), True, MissingSchemaAction.Ignore)

        If txtCustName.Text = "" Then
            If oDs.Tables(1).Rows.Count > 0 Then
                If oDs.Tables(1)(0)(0) Is DBNull.Value = True Then
                    txtCustName.Text = ""
                Else
                    txtCustName.Text = oDs.Tables(1)(0)(0)
                End If
            End If
        End If


        ' Each id is matched by trndtlid, and only the first matching row is ticked; ids not in
        ' the current result are skipped. AcceptChanges then makes these ticks the rows' unchanged
        ' state.
        If Not _lstSelected Is Nothing Then
            If _lstSelected.Count > 0 Then
                For i As Integer = 0 To _lstSelected.Count - 1
                    ' Builds a filter expression such as "trndtlid=15" for DataTable.Select.
                    Dim row() As DataRow = _dtList.Select("trndtlid=" & _lstSelected.Item(i))
                    If row.Length > 0 Then
                        row(0)("Tick") = True
                    End If
                Next
                _dtList.AcceptChanges()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs an item. Lists unvoided receipt lines of type RcvhdrLineRecv for that item in branch
    ''' gnBchid, newest first, then reads the item name from the second statement.
    ''' </summary>
    Private Sub DoPurchaseSch()
        Dim szSql As String = ""

        If _nStoitmid = 0 Then Exit Sub

        szSql = szSql & " Select gdRcvhdrDocDate,gdRcvhdrRcpStr,gdRcvhdrInvNo,cstsprName,gdRcvdtlQty,unitName,gdRcvdtlUnitAmt  from VGdRcvFull " & _
        " where gdRcvhdrVoidDate is null and gdRcvhdrLineType=" & enumRcvhdrLineType.RcvhdrLineRecv & " and bchid=" & gnBchid & _
        " and stoitmid=" & _nStoitmid & " order by gdRcvhdrDocDate desc " & vbCrLf

        szSql = szSql & " Select stoitmName from TStoItmAcc where bchid=" & gnBchid & " and stoitmid=" & _nStoitmid & vbCrLf

        Dim oDs As New DataSet
        mdSqlComm.mdSQLFillData(szSql, oDs, Nothing)

        _dtList.Clear()
        _dtList.Merge(oDs.Tables(0), False, MissingSchemaAction.Ignore)

        If txtStoItmName.Text = "" Then
            If oDs.Tables(1).Rows.Count > 0 Then
                If oDs.Tables(1)(0)(0) Is DBNull.Value = True Then
                    txtStoItmName.Text = ""
                Else
                    txtStoItmName.Text = oDs.Tables(1)(0)(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the current mode's search with the present ids and filter text. Rows are replaced,
    ''' but name boxes that already hold text keep it.
    ''' </summary>
    Private Sub btSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSearch.Click
        If _nFormType = enumFormType.Sales Then
            DoSalesSch()
        ElseIf _nFormType = enumFormType.Purchase Then
            DoPurchaseSch()
        ElseIf _nFormType = enumFormType.SalesInvoice Then
            DoSalesInvoiceSch()
        End If
    End Sub

    ''' <summary>
    ''' Only a confirmed pick changes the customer; cancelling keeps the old id and name. The grid
    ''' refreshes on the next Search, not here.
    ''' </summary>
    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim dlg As New dlgCstListSel
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = dlg._szCstName
            _nCstid = dlg._id
        End If
    End Sub

    ''' <summary>
    ''' Takes the id and name from the picker's first selected row. Confirming with no row selected
    ''' changes nothing.
    ''' </summary>
    Private Sub btItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItem.Click
        Dim dlg As New dlgItmListSel
        dlg._bUseCost = False
        dlg._bShowAddNewItem = False
        dlg._bShowExpensesItem = False

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If dlg.dgLV.SelectedRows.Count > 0 Then
                _nStoitmid = dlg.dgLV.SelectedRows(0).Cells("stoitmid").Value
                txtStoItmName.Text = dlg.dgLV.SelectedRows(0).Cells("stoitmName").Value
            End If
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK is visible only in SalesInvoice mode, so this result is returned only there.
    ''' </summary>
    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Values for _nFormType; Non matches no branch in Load or btSearch_Click.
    ''' </summary>
    Public Enum enumFormType
        Non = 0
        Sales = 1
        Purchase = 2
        SalesInvoice = 3
    End Enum
End Class
