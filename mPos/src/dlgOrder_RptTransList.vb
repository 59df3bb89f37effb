''' <summary>
''' Lists transaction headers for a business-day date range in one grid, and the selected
''' transaction's item lines and payments in two more grids. Load creates the three bound DataTables
''' and their grid columns, sets the default range from the current time and the day-shift hour, and
''' loads the headers. Only then does it set _bInit, so each later header selection change reloads
''' the lines and payments. Every action button reads the first selected header row, checks its Void
''' mark, deposit reference, type and the user's permission bits, and then opens a dialog or runs
''' database statements. After a successful void, _bNeedRefresh is set and the header list is
''' reloaded.
''' </summary>
Public Class dlgOrder_RptTransList

    ''' <summary>
    ''' Header rows, bound through a DataView to dgLVHdr. Refreshes call Clear then Merge on this
    ''' same instance, so the grid binding is never replaced.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Item lines of the selected transaction, bound to dgLVDtl and refilled by
    ''' DispDetail_TransDtl.
    ''' </summary>
    Public _dtDtl As New DataTable
    ''' <summary>
    ''' Payment rows of the selected transaction, bound to dgLVPym and refilled together with
    ''' _dtDtl.
    ''' </summary>
    Public _dtPym As New DataTable
    ''' <summary>
    ''' First day of the listed range. The day-shift boundaries are applied to it when the query is
    ''' built.
    ''' </summary>
    Dim _dtFrom As DateTime
    ''' <summary>
    ''' Last day of the range. Nothing, which is DateTime.MinValue, means the range covers the
    ''' _dtFrom day only.
    ''' </summary>
    Dim _dtTo As DateTime
    ''' <summary>
    ''' Stays False until Load has built every grid and loaded the headers. SelectionChanged events
    ''' raised while dgLVHdr is being bound or filled therefore do not query details early.
    ''' </summary>
    Public _bInit As Boolean = False
    ''' <summary>
    ''' Set to True after a void or refund succeeds. This class never reads it; it is public for the
    ''' form that opened this dialog.
    ''' </summary>
    Public _bNeedRefresh As Boolean = False

#Region " Form & Control Events "

    Private Sub dlgOrder_RptTransList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language and culture are applied to the controls first, before any column header text is
        ' set from language strings.
        Call mdTools.mdChgCulture(Me, GetType(dlgOrder_RptTransList))

        ' Styling comes before the columns exist, so the row heights set in the row templates
        ' apply to every row added later.
        Call InitListStyle(dgLVHdr)
        Call InitListStyle(dgLVDtl)
        Call InitListStyle(dgLVPym)

        ' The tables must have their columns before DispDetail_TransHdr merges query results into
        ' them and hides columns by name.
        Call InitListItem_Trans()
        Call InitListItem_Dtl_Trans()
        Call InitListItem_Pym_Trans()

        ' Hours before the day-shift hour count as the previous business day. With a shift hour of
        ' 6, opening the dialog at 03:00 on the 5th lists the 4th.
        _dtFrom = Now
        If _dtFrom.Hour < gdtTimeDayShift.Hour Then
            _dtFrom = _dtFrom.AddDays(-1)
        End If
        _dtTo = Nothing
        ' Loads the headers while _bInit is still False, so the selection events raised by filling
        ' the grid do not load details yet.
        Call DispDetail_TransHdr()

        btEditComName.Visible = False

        ' Without the total-sales permission bit, both the total box and the cash box are hidden,
        ' whatever the startup type.
        If (glUsrLevel And enumUsrLevel.LevelCanDisplayTotalSales) = 0 Then
            txtHdrTotal.Visible = False
            lbTotal.Visible = False
            txtHdrCash.Visible = False
            lbCash.Visible = False
        Else
            txtHdrTotal.Visible = True
            lbTotal.Visible = True
        End If

        ' The key-code test comes first, so the eyewear startup-type branch is reached only when
        ' the key code does not match. Only these two eyewear branches leave the cash box visible,
        ' and then only if the permission check above kept it.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then 'eyewear
            btVoidNew.Visible = False
            btEditComName.Visible = False
            btPymEdit.Visible = False
            btChangeOrderUser.Visible = False
        ElseIf gStartUpType = enumStartUpType.POS_Eyewear Then
            btVoid.Visible = False
            btVoidNew.Visible = False
            btChangeOrderUser.Visible = False
        Else
            ' Void-new is offered only in the retail barcode and touch-screen startup types.
            If gStartUpType = enumStartUpType.POS_RetailBarcode _
                OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory _
                OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen _
                OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                btVoidNew.Visible = True
            Else
                btVoidNew.Visible = False
            End If
            txtHdrCash.Visible = False
            lbCash.Visible = False
        End If

        ' The refund (void-restore) button stays available in eyewear mode. It is hidden for plain
        ' retail, for the property mode, and whenever the void-and-delete option is on.
        If gStartUpType <> enumStartUpType.POS_Eyewear Then
            If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_WithProp Then
                btVoidRestore.Visible = False
            ElseIf gbVoidAndDeleteOrder = True Then
                btVoidRestore.Visible = False
            End If
        End If

        'edit item
        If (gModuleType And enumModuleType.Invoicing) = 0 Then
            btEditItem.Visible = False
        Else
            btEditItem.Visible = True
        End If

        ' Line deletion stays hidden unless the machine registry value is set to something other
        ' than "0". A missing value counts as "0".
        If mdRegistry.mdRegGetLocalMachineString("AllowDeleteAfterPayment", "0") = "0" Then
            btDtlDel.Visible = False
        End If

        ' Detail loading is enabled only now. The explicit call that follows loads lines for the
        ' row already selected, because the earlier SelectionChanged calls were ignored.
        _bInit = True
        Call DispDetail_TransDtl()
    End Sub

    ''' <summary>
    ''' Gives the three grids the same look. They are read-only, select one full row at a time, hide
    ''' column and row headers, and never allow rows to be added, deleted or resized.
    ''' </summary>
    Private Sub InitListStyle(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.AllowUserToResizeColumns = False

        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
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
        dgLV.ColumnHeadersVisible = False
        ' The detail grid uses 30-pixel rows so more item lines fit. The header and payment grids
        ' use 40-pixel rows.
        If dgLV.Equals(dgLVDtl) = True Then
            dgLV.RowTemplate.Height = 30
        Else
            dgLV.RowTemplate.Height = 40
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.AlternatingRowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None

        dgLV.BackgroundColor = Color.Linen
    End Sub

    Private Sub InitListItem_Trans()
        ' The view is created before the columns are added. When it is bound, the grid
        ' auto-generates one column per table column, in the order they are added.
        Dim dv As New DataView(lcdtList)
        Dim defaultStyle As DataGridViewCellStyle
        Dim fntVoid As Font

        ' Add columns to the table.
        lcdtList.Columns.Add("Void", Type.GetType("System.String"))

        ' These names must match the aliases in the DispDetail_TransHdr query so that Merge fills
        ' them. "Void" has no database source: code writes "O" into it for voided rows.
        lcdtList.Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("OrderNoDisp", Type.GetType("System.String"))
        lcdtList.Columns.Add("trnhdrRcpStr", Type.GetType("System.String"))
        lcdtList.Columns.Add("trnhdrid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Creator", Type.GetType("System.String"))
        lcdtList.Columns.Add("trnhdrPymType", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("CardNum", Type.GetType("System.String"))

        lcdtList.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trnhdrTotalAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trnhdrVoidDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("trnhdrVoidUserName", Type.GetType("System.String"))

        ' Row version of the header, cast to bigint by the query. The void routines pass it back
        ' to RefundVoidTrans.
        lcdtList.Columns.Add("trnhdrRowVer64", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("trnhdrType", Type.GetType("System.Int32"))

        lcdtList.Columns.Add("trnhdrDpstRefid", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("trnhdrCstSchType", Type.GetType("System.Int32"))

        dv.AllowNew = False
        ' Binding happens while AutoGenerateColumns is still True, so the columns are created
        ' here. Turning it off afterwards keeps them, and stops later Merge calls from adding
        ' visible columns.
        dgLVHdr.DataSource = dv
        dgLVHdr.AutoGenerateColumns = False

        'convert font
        defaultStyle = dgLVHdr.Columns("Void").DefaultCellStyle
        ' A column without its own font has Font Nothing. The grid font is cloned so its size can
        ' be read below.
        If defaultStyle.Font Is Nothing Then
            defaultStyle.Font = CType(dgLVHdr.Font.Clone, Font)
        End If
        ' Void cells show their "O" as a glyph of this symbol font, enlarged by 10 points and made
        ' bold.
        fntVoid = New Font("Wingdings 2", defaultStyle.Font.Size + 10, FontStyle.Bold, defaultStyle.Font.Unit)

        ' The style is copied from the column's current style, so its other settings survive, and
        ' only then is the new font assigned.
        defaultStyle = New DataGridViewCellStyle(dgLVHdr.Columns("Void").DefaultCellStyle)
        defaultStyle.Font = fntVoid
        defaultStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVHdr.Columns("Void").DefaultCellStyle = defaultStyle

        dgLVHdr.Columns("Void").HeaderText = "V"
        dgLVHdr.Columns("Void").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Retail-type startups have no order number to show, so that column is hidden for them.
        If gStartUpType = enumStartUpType.POS_RetailBarcode _
            OrElse gStartUpType = enumStartUpType.POS_Retail _
            OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory _
            OrElse gStartUpType = enumStartUpType.POS_Eyewear _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            dgLVHdr.Columns("OrderNoDisp").Visible = False
        End If

        ' Hidden columns stay in the table so that the action buttons can read the id, type, row
        ' version and void data by column name.
        dgLVHdr.Columns("trnhdrid").Visible = False
        dgLVHdr.Columns("trnhdrTotalAmt").Visible = False
        dgLVHdr.Columns("trnhdrRowVer64").Visible = False
        dgLVHdr.Columns("trnhdrVoidDate").Visible = False
        dgLVHdr.Columns("trnhdrVoidUserName").Visible = False
        dgLVHdr.Columns("trnhdrPymType").Visible = False
        dgLVHdr.Columns("trnhdrVoidUserName").Visible = False
        dgLVHdr.Columns("CardNum").Visible = False
        dgLVHdr.Columns("trnhdrVoidDate").Visible = False
        dgLVHdr.Columns("trnhdrType").Visible = False
        dgLVHdr.Columns("trnhdrDpstRefid").Visible = False
        dgLVHdr.Columns("trnhdrCstSchType").Visible = False

        dgLVHdr.Columns("Creator").HeaderText = mdGetLangString(Me.Name, "Creator", "")

        dgLVHdr.Columns("trnhdrRcpStr").HeaderText = mdGetLangString(Me.Name, "ReceiptNo", "")

        dgLVHdr.Columns("trnhdrCreateDate").HeaderText = mdGetLangString(Me.Name, "Time", "")
        dgLVHdr.Columns("trnhdrCreateDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLVHdr.Columns("trnhdrCreateDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLVHdr.Columns("trnhdrCreateDate").DefaultCellStyle.Format = gszDateTimeShortFormat

        dgLVHdr.Columns("trnhdrRoundAmt").HeaderText = mdGetLangString(Me.Name, "Amount", "")
        dgLVHdr.Columns("trnhdrRoundAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVHdr.Columns("trnhdrRoundAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Two decimals with thousands separators, and a minus sign for negatives: for example
        ' 1234.5 shows as 1,234.50.
        dgLVHdr.Columns("trnhdrRoundAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

    End Sub

    Private Sub InitListItem_Dtl_Trans()
        ' The grid columns come from these table columns. Merge later adds any other VTrnDtl
        ' columns to the table, but they do not show, because AutoGenerateColumns is off by then.
        Dim dv As New DataView(_dtDtl)
        ' Add columns to the table.
        _dtDtl.Columns.Add("OrderByUser", Type.GetType("System.String"))

        ' The hidden ids are read by the action buttons. trndtlid identifies the line to delete or
        ' reassign, and odrhdrid is used for the order-finished check before a void.
        _dtDtl.Columns.Add("trndtlid", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("odrdtlid", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("odrhdrid", Type.GetType("System.Int32"))

        _dtDtl.Columns.Add("Desp1", Type.GetType("System.String"))
        _dtDtl.Columns.Add("Desp2", Type.GetType("System.String"))
        _dtDtl.Columns.Add("trndtlIndex", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("trndtlQty", Type.GetType("System.Double"))
        _dtDtl.Columns.Add("trndtlRcpLineAmt", Type.GetType("System.Decimal"))
        ' AllowNew is True on the view, but the grid's AllowUserToAddRows is False, so no new-row
        ' line appears.
        dv.AllowNew = True

        dgLVDtl.DataSource = dv

        dgLVDtl.AutoGenerateColumns = False

        dgLVDtl.Columns("trndtlid").Visible = False
        dgLVDtl.Columns("odrdtlid").Visible = False
        dgLVDtl.Columns("odrhdrid").Visible = False
        dgLVDtl.Columns("trndtlIndex").Visible = False

        dgLVDtl.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Shows up to four decimals and drops trailing zeros: 1.5 shows as "1.5" and 2 shows as
        ' "2".
        dgLVDtl.Columns("trndtlQty").DefaultCellStyle.Format = "##0.####"

        dgLVDtl.Columns("trndtlRcpLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("trndtlRcpLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("trndtlRcpLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
    End Sub

    Private Sub InitListItem_Pym_Trans()
        ' Built the same way as the detail table. Only the amount column gets right alignment and
        ' a money format.
        Dim dv As New DataView(_dtPym)
        ' Add columns to the table.
        _dtPym.Columns.Add("pymtypeName", Type.GetType("System.String"))
        _dtPym.Columns.Add("trnpymIssuerName", Type.GetType("System.String"))
        _dtPym.Columns.Add("trnpymNo", Type.GetType("System.String"))
        _dtPym.Columns.Add("trnpymInvNo", Type.GetType("System.String"))
        _dtPym.Columns.Add("trnpymRefNo", Type.GetType("System.String"))

        _dtPym.Columns.Add("trnpymAmt", Type.GetType("System.Decimal"))

        dv.AllowNew = True

        dgLVPym.DataSource = dv

        dgLVPym.AutoGenerateColumns = False

        dgLVPym.Columns("trnpymAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVPym.Columns("trnpymAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVPym.Columns("trnpymAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

    End Sub

    ''' <summary>
    ''' Rebuilds the header list for the current range and recomputes the totals shown above it. It
    ''' also empties the detail and payment tables, because the selected header is about to change.
    ''' </summary>
    Private Sub DispDetail_TransHdr()
        Dim szSQL As String
        Dim szSQLDateRange As String = ""

        Dim dtFrom As DateTime
        Dim dtTo As DateTime

        If szSQLDateRange <> "" Then szSQLDateRange = szSQLDateRange & " AND "
        ' The True call supplies the lower bound of the BETWEEN clause and the False call the
        ' upper bound. When _dtTo is unset, both bounds come from _dtFrom, so one business day is
        ' listed. BETWEEN includes both ends.
        dtFrom = clsCommon.GetDayShiftedTime(_dtFrom, True)
        If _dtTo.Equals(DateTime.MinValue) Then
            dtTo = clsCommon.GetDayShiftedTime(_dtFrom, False)
        Else
            dtTo = clsCommon.GetDayShiftedTime(_dtTo, False)
        End If
        szSQLDateRange = szSQLDateRange & " trnhdrCreateDate between " & mdDBUtil.mdSQLDateTime(dtFrom, True) & " AND " & mdDBUtil.mdSQLDateTime(dtTo, True)

        ' For this key code, unless the alternate-receipt option is on, receipts still carrying
        ' gszRcpPrefix are left out of the list.
        If clsKeyCode.GetKeyCode() = "C7yR" Then
            If Not gbAlternateRcp Then
                szSQLDateRange = szSQLDateRange & " AND trnhdrRcpPrfx<>'" & mdDBUtil.mdSQLMkStr(gszRcpPrefix) & "' "
            End If
        End If

        ' The row version is cast to bigint to fit the Int64 column. Rows come newest first, so
        ' the first row is the latest transaction.
        szSQL = "select trnhdrDpstRefid,trnhdrType,trnhdrRcpStr,trnhdrid,OrderNoDisp,Creator,trnhdrCreateDate,trnhdrPymType,CardNum,trnhdrTotalAmt,trnhdrRoundAmt,trnhdrVoidDate,trnhdrVoidUserName, " & _
        "CAST(trnhdrRowVer AS bigint) as trnhdrRowVer64, trnhdrCstSchType from VTrnHdr where " & _
        szSQLDateRange & " Order by trnhdrCreateDate desc;" & vbNewLine

        Dim dt As DataTable
        ' Clone copies the schema without rows, so the fill produces the same typed columns that
        ' lcdtList has.
        dt = lcdtList.Clone
        Call mdSQLFillData(szSQL, dt, Nothing)

        ' Clearing and merging keeps the bound table instance. The detail tables are cleared too,
        ' so lines from a transaction that is no longer listed do not stay on screen.
        lcdtList.Clear()
        _dtDtl.Clear()
        _dtPym.Clear()

        lcdtList.Merge(dt)

        ' Eyewear mode takes cash and total from a query with two result sets. The first cell of
        ' the first set is cash, and the first cell of the second set is the total.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then 'eyewear
            Dim ds As New DataSet
            szSQL = String.Format(clsAxis.szSQL_TotalSalesAndCash, mdDBUtil.mdSQLDateTime(dtFrom, True), mdDBUtil.mdSQLDateTime(dtTo, True), gnBchid)
            Call mdSQLFillData(szSQL, ds, Nothing)

            txtHdrCash.Text = CType(ds.Tables(0)(0)(0), Decimal).ToString("#,##0.00;-#,##0.00")
            txtHdrTotal.Text = CType(ds.Tables(1)(0)(0), Decimal).ToString("#,##0.00;-#,##0.00")

            ' Only marks voided rows. The totals in this mode come from the query above, not from
            ' the grid.
            For b As Integer = 0 To lcdtList.Rows.Count - 1
                If lcdtList.Rows(b).Item("trnhdrVoidDate") IsNot System.DBNull.Value Then
                    lcdtList.Rows(b).Item("Void") = "O"
                End If
            Next
        Else
            ' Other modes sum trnhdrRoundAmt over rows that are not voided. Rows of 10.00, 5.50
            ' (voided) and 3.25 give a total of 13.25.
            Dim dHdrTotal As Decimal = 0
            Dim dHdrCash As Decimal = 0

            For b As Integer = 0 To lcdtList.Rows.Count - 1
                If lcdtList.Rows(b).Item("trnhdrVoidDate") Is System.DBNull.Value Then
                    dHdrTotal = dHdrTotal + lcdtList.Rows(b).Item("trnhdrRoundAmt")
                Else
                    lcdtList.Rows(b).Item("Void") = "O"
                End If
            Next
            txtHdrTotal.Text = dHdrTotal.ToString("#,##0.00;-#,##0.00")
        End If

        ' Column widths are recalculated after each refill, because cell contents change.
        Call clsLV.LVAutoColumn(dgLVHdr)

    End Sub

    ''' <summary>
    ''' Loads the item lines and payments of the first selected header row into _dtDtl and _dtPym.
    ''' It does nothing before Load finishes, and nothing when no row is selected.
    ''' </summary>
    Private Sub DispDetail_TransDtl()
        If _bInit = False Then Exit Sub
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub
        Dim szSQL As String

        Dim ds As New DataSet
        ' Both SELECTs go in one batch, so the fill returns two tables: item lines ordered by
        ' trndtlIndex, then payment rows. The id comes from the hidden trnhdrid cell.
        szSQL = " select * from VTrnDtl where trnhdrid=" & dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value & " Order by trndtlIndex " & vbNewLine
        szSQL += " select pymtypeName, trnpymNo, trnpymInvNo, trnpymIssuerName, trnpymRefNo, trnpymAmt from VTrnPym where trnhdrid=" & dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value & vbNewLine

        _dtDtl.Clear()
        _dtPym.Clear()
        Call mdSQLFillData(szSQL, ds, Nothing)
        ' select * returns extra columns, which Merge adds to _dtDtl. Only the columns created at
        ' setup are shown.
        _dtDtl.Merge(ds.Tables(0))
        _dtPym.Merge(ds.Tables(1))

        For b As Integer = 0 To _dtDtl.Rows.Count - 1
            ' Desp2 is rewritten in place into its display form with the comma list style. The
            ' rewrite happens after the merge, so the database value itself is not stored in the
            ' grid.
            _dtDtl.Rows(b).Item("Desp2") = clsCommon.PropCodeToView(_dtDtl.Rows(b).Item("Desp2"), enumPropListType.Comma)
        Next

        Call clsLV.LVAutoColumn(dgLVDtl)
        Call clsLV.LVAutoColumn(dgLVPym)
    End Sub

    ''' <summary>
    ''' Pages one of the two grids up by the number of fully shown rows. With the first shown row at
    ''' 12 and 5 rows visible it moves to 7. With the first shown row at 3 it goes to 0.
    ''' </summary>
    Private Sub btHdrUp_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btHdrUp.ClickButtonArea, btDtlUp.ClickButtonArea
        Dim dgLV As DataGridView
        If Sender.Equals(btHdrUp) Then
            dgLV = dgLVHdr
        ElseIf Sender.Equals(btDtlUp) Then
            dgLV = dgLVDtl
        Else : Exit Sub
        End If
        ' -1 means no row is displayed (for example, an empty grid), so there is nothing to
        ' scroll.
        If dgLV.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        If dgLV.FirstDisplayedScrollingRowIndex < dgLV.DisplayedRowCount(False) Then
            dgLV.FirstDisplayedScrollingRowIndex = 0
        ElseIf (dgLV.FirstDisplayedScrollingRowIndex - dgLV.DisplayedRowCount(False)) < 0 Then
            'do nothing
        Else
            dgLV.FirstDisplayedScrollingRowIndex = dgLV.FirstDisplayedScrollingRowIndex - dgLV.DisplayedRowCount(False)
        End If
    End Sub

    ''' <summary>
    ''' Pages down by the number of fully shown rows, unless the last row is already in view. With
    ''' first row 10, 5 rows visible and 14 rows in total, 15 &gt;= 14, so nothing moves. With 30
    ''' rows it moves to 15.
    ''' </summary>
    Private Sub btDtlDn_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btHdrDn.ClickButtonArea, btDtlDn.ClickButtonArea
        Dim dgLV As DataGridView
        If Sender.Equals(btHdrDn) Then
            dgLV = dgLVHdr
        ElseIf Sender.Equals(btDtlDn) Then
            dgLV = dgLVDtl
        Else : Exit Sub
        End If

        If dgLV.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub
        If dgLV.FirstDisplayedScrollingRowIndex + dgLV.DisplayedRowCount(False) >= dgLV.RowCount Then
            'cannot Move
        Else
            dgLV.FirstDisplayedScrollingRowIndex = dgLV.FirstDisplayedScrollingRowIndex + dgLV.DisplayedRowCount(False)
        End If
    End Sub

    ''' <summary>
    ''' Every change of header selection, including those caused by refilling the grid, reloads the
    ''' lines and payments once _bInit is True.
    ''' </summary>
    Private Sub dgLVHdr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLVHdr.SelectionChanged
        DispDetail_TransDtl()
    End Sub

    Private Sub btPrintRcp_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPrintRcp.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub

        Dim iType As Integer
        ' The transaction type picks the print path: sales receipt, invoice or deposit, or an A4
        ' preview.
        iType = dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value
        Select Case iType
            Case enumTrnHdrLineType.HdrLineSales, enumTrnHdrLineType.HdrCapBill
                ' When duplicate copies are shown on receipts, printing an original needs the
                ' captain password. If the dialog is not confirmed, the user is told, and PrintRcp
                ' gets bPwDup True.
                Dim bPwDup As Boolean = False
                If gbShowDuplicateCopyOnRcp = True Then
                    Dim fcp As New dlgCaptainPw
                    fcp._nViewType = dlgCaptainPw.enumViewType.PermissionPrintOriginalReceipt
                    If fcp.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        bPwDup = False
                    Else
                        Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToPrintOriginalReceipt", ""), vbOKOnly)
                        bPwDup = True
                    End If
                End If

                ' For this key code, a receipt still carrying gszRcpPrefix is renumbered before
                ' printing. The grid cell shows the new number, and an empty result leaves it
                ' unchanged.
                If clsKeyCode.GetKeyCode() = "C7yR" Then
                    If dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value.ToString.Contains(gszRcpPrefix) Then
                        Dim szDisplayRcpStr As String : szDisplayRcpStr = ""
                        szDisplayRcpStr = ChangeRcpPrefix(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value)
                        If szDisplayRcpStr <> "" Then
                            dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value = szDisplayRcpStr
                        End If
                    End If
                End If

                Call clsPrintShare.PrintRcp(Me, dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, glUsrName, enumReceiptPaperType.UseDefault, 0, bPwDup, "", enumSendPostchatType.NoSendPostchat, "")
            Case enumTrnHdrLineType.HdrLineInvoice, enumTrnHdrLineType.HdrLineDpstRecv
                ' Eyewear mode prints a deposit receipt for invoices and deposits. Other modes
                ' apply the same password step as sales before printing the receipt.
                If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then 'eyewear
                    Call clsPrintShare.PrintDepositReceipt(Me, dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, 0)
                Else
                    Dim bPwDup As Boolean = False
                    If gbShowDuplicateCopyOnRcp = True Then
                        Dim fcp As New dlgCaptainPw
                        fcp._nViewType = dlgCaptainPw.enumViewType.PermissionPrintOriginalReceipt
                        If fcp.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                            bPwDup = False
                        Else
                            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToPrintOriginalReceipt", ""), vbOKOnly)
                            bPwDup = True
                        End If
                    End If
                    Call clsPrintShare.PrintRcp(Me, dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, glUsrName, enumReceiptPaperType.UseDefault, 0, bPwDup, "", enumSendPostchatType.NoSendPostchat, "")
                End If

            Case enumTrnHdrLineType.HdrLineCreditNote, enumTrnHdrLineType.HdrLineOutstanding
                ' Credit notes and outstanding bills print on A4 with a preview, passing the
                ' branch id. They never get the duplicate mark.
                Call clsPrintShare.PrintRcp(Me, dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, glUsrName, enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, "", enumSendPostchatType.NoSendPostchat, "")
        End Select
    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        ' Closing with OK lets the caller read _bNeedRefresh.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by Void and Refund (void-restore); the Sender says which button was pressed. Checks
    ''' run in order: cashier open, not already voided, age limit, invoice payments, permissions,
    ''' order finished, reason. The database void runs only after all of them pass.
    ''' </summary>
    Private Sub btVoid_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btVoid.ClickButtonArea, btVoidRestore.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub
        Dim szReason As String

        '---------------check cashier open---------------
        If gbMustOpenCash Then
            Dim CashSts As clsChrCtrl.enumChrStatus
            CashSts = clsChrCtrl.GetCashierStatus("")
            If CashSts = clsChrCtrl.enumChrStatus.ChrNotOpen Or CashSts = clsChrCtrl.enumChrStatus.ChrNotInit Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CashNotYetOpen", ""), vbOKOnly)
                Exit Sub
            End If
        End If
        '--------------end---------------

        If dgLVHdr.SelectedRows(0).Cells("Void").Value IsNot System.DBNull.Value Then
            ' Void holds "O" for voided rows and DBNull otherwise. A row with a deposit reference
            ' is refused with the same message.
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrDpstRefid").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        ' For this key code, a transaction can be voided only within 24 hours of creation. One
        ' created at 10:00 is refused from 10:00:01 the next day.
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            If DateAdd(DateInterval.Hour, 24, dgLVHdr.SelectedRows(0).Cells("trnhdrCreateDate").Value) < mdGetTime() Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "TransactionOver24HoursCannotVoid", ""), MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' An invoice that already has any payment row cannot be voided.
        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineInvoice Then
            If CheckInvoicePayment(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value) = True Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "HavePaymentCannotVoid", ""), MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' Deposit receipts can be voided only when deposit points or the debit-card module is on,
        ' only through Void (never Refund), and only with the void-bill permission.
        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineDpstRecv Then
            If mdUseDepositPoint() OrElse ((gModuleType And enumModuleType.DebitCard) <> 0) Then
                If Sender.Equals(btVoidRestore) Then
                    Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositCannotRefund", ""), MsgBoxStyle.Information)
                    Exit Sub
                ElseIf (glUsrLevel And enumUsrLevel.LevelCanVoidBill) = 0 Then
                    Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToVoidBill", ""), MsgBoxStyle.Information)
                    Exit Sub
                End If
            Else
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositCannotVoid", ""), MsgBoxStyle.Information)
                Exit Sub
            End If
        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineSales _
            OrElse dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineInvoice Then
            ' Sales and invoices need the refund permission for Refund and the void permission for
            ' Void.
            If Sender.Equals(btVoidRestore) Then
                If (glUsrLevel And enumUsrLevel.LevelCanRefundBill) = 0 Then
                    Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToRefundBill", ""), MsgBoxStyle.Information)
                    Exit Sub
                End If
            Else
                If (glUsrLevel And enumUsrLevel.LevelCanVoidBill) = 0 Then
                    Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToVoidBill", ""), MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If

        'check finish flag
        If _dtDtl.Rows.Count > 0 Then
            ' Only a plain void checks the order behind the first item line. An unfinished order
            ' must go through Refund instead. An odrhdrid of 0 passes.
            If Sender.Equals(btVoid) = True AndAlso _
                CheckOrderFinish(mdVal(_dtDtl.Rows(0).Item("odrhdrid"))) = False Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "OrderNotYetFinishCannotVoidPleaseUseRefund", ""), MsgBoxStyle.Information)
                Exit Sub
            End If

        End If

        ' Eyewear mode refuses deposits and takes a free-text reason. Other modes take the reason
        ' chosen in the void-reason dialog.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then 'eyewear
            If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineDpstRecv Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositCannotVoidAndRefund", ""), MsgBoxStyle.Information)
                Exit Sub
            End If
            Dim frm As New dlgVoidReasonInput
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szReason = frm.txtReason.Text
        Else
            Dim frm As New dlgVoidReason
            frm._FormType = dlgVoidReason.enumFormType.TypeVoid
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szReason = frm._strRet
        End If

        ' Deposit receipt void: optional connection check, database void, online deposit update,
        ' screen refresh, then optional printing of the resulting transaction.
        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineDpstRecv Then
            Dim sXindi As String
            sXindi = "" : Dim sOpnNotkno As String = ""
            Dim trnhdrid As Integer : trnhdrid = 0
            Dim bPrint As Boolean = False : bPrint = True

            ' For branch ids other than 9999 and 0, with online deposit or debit-card features on,
            ' the connection is tested first. On failure the user is warned, and ShowMsg's return
            ' value decides whether to stop.
            If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
                If mdUseDepositPoint() = True Or ((gModuleType And enumModuleType.DebitCard) <> 0) Then
                    If clsTopic.TestConnection() = False Then
                        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoInternetConnectionCannotVoid", ""), vbOKOnly) <> vbOKOnly Then
                            Exit Sub
                        End If
                    End If
                End If

            End If

            ' trnhdrid goes in as 0 and, after the call, is used as the id of the new transaction
            ' for the online update and for printing. The row version read at list time is passed
            ' too. On failure, sXindi carries the message shown to the user.
            If clsDBExec.RefundVoidTrans(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, trnhdrid, CType(dgLVHdr.SelectedRows(0).Cells("trnhdrRowVer64").Value, Int64), _
                            glUsrName, sXindi, szReason, _
                        System.Environment.MachineName, bPrint, sOpnNotkno) Then

                _bNeedRefresh = True
                Dim szPostChat As String = ""
                If mdUseDepositPoint() OrElse ((gModuleType And enumModuleType.DebitCard) <> 0) Then
                    ' When the online deposit void fails, its own message is shown if it returned
                    ' one, otherwise a generic no-connection text. The local void is already done
                    ' either way.
                    If clsTopic.VoidDepositCstPym(trnhdrid, dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value, szPostChat) = False Then
                        If szPostChat = "" Then
                            szPostChat = mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                        End If
                        Call dlgMsgBox.ShowMsg(Me, szPostChat, vbOKOnly)
                    End If
                End If

                ' Marks the row straight away, then reloads the whole list, which also clears the
                ' detail grids.
                dgLVHdr.SelectedRows(0).Cells("Void").Value = "O"
                DispDetail_TransHdr()

                'print
                Dim dtPrint As DataTable : dtPrint = New DataTable
                ' The TCommon setting decides whether the resulting transaction prints
                ' automatically. The query expects that setting row to exist.
                Dim szSQLPrint As String : szSQLPrint = "select comInt32 from TCommon where comid=" & CStr(enumCommon.PrintRecptAfterEdit)
                Call mdSQLFillData(szSQLPrint, dtPrint, Nothing)
                If dtPrint.Rows(0).Item(0) = enumRcpPrintType.AutoPrint Then
                    Call clsPrintShare.PrintRcp(Me, trnhdrid, glUsrName, enumReceiptPaperType.UseDefault, 0, False, "", enumSendPostchatType.PostchatAndPrint, "")
                End If
            Else
                Call dlgMsgBox.ShowMsg(Me, sXindi, MsgBoxStyle.Exclamation)
            End If

        ElseIf (dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineSales) OrElse (dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineInvoice) Then
            ' Sales and invoice void or refund. A refund passes bPrint False, a void passes True.
            Dim sXindi As String
            sXindi = "" : Dim sOpnNotkno As String = ""
            Dim trnhdrid As Integer : trnhdrid = 0

            Dim bPrint As Boolean
            If Sender.Equals(btVoidRestore) = True Then
                bPrint = False
            Else
                bPrint = True
            End If

            ' Besides the deposit or debit-card connection, the customer-point service is tested
            ' when that module is on. The choice follows the same ShowMsg rule.
            If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
                If mdUseDepositPoint() OrElse ((gModuleType And enumModuleType.DebitCard) <> 0) Then
                    If clsTopic.TestConnection() = False Then
                        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoInternetConnectionCannotVoid", ""), vbOKOnly) <> vbOKOnly Then
                            Exit Sub
                        End If
                    End If
                End If

                If (gModuleType And enumModuleType.CustomerPoint) <> 0 Then

                    If clsCustPoint.TestConnection = False Then
                        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoInternetConnectionCannotVoid", ""), vbOKOnly) <> vbOKOnly Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The receipt is renumbered before voiding, the same way as when printing, so the void
            ' refers to the renumbered receipt.
            If clsKeyCode.GetKeyCode() = "C7yR" Then
                If dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value.ToString.Contains(gszRcpPrefix) Then
                    Dim szDisplayRcpStr As String : szDisplayRcpStr = ""
                    szDisplayRcpStr = ChangeRcpPrefix(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value)
                    If szDisplayRcpStr <> "" Then
                        dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value = szDisplayRcpStr
                    End If
                End If
            End If

            ' A sales transaction whose first payment has an invoice number goes to the card
            ' terminal first. With no port set, or a cancelled terminal dialog, the user decides
            ' whether to go on and void manually. Answering No stops before any database change.
            If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineSales Then
                Dim szInvNo, szRevPayPort As String
                szInvNo = "" : szRevPayPort = ""
                If CheckIsRevPay(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, szInvNo, szRevPayPort) = True Then
                    If szRevPayPort = "" Then
                        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoYetSetupCreditCardMachinePort", "") & " " & mdGetLangString("Global", "ManuallyVoid", ""), vbYesNo) = vbNo Then
                            Exit Sub
                        End If
                    Else
                        Dim f As New dlgOrder_RevPay
                        f._szRevPayPort = szRevPayPort
                        f._nPayType = clsRevPay.TransCode.Void
                        f._szInvNo = szInvNo
                        Dim iRet As Windows.Forms.DialogResult
                        iRet = f.ShowDialog(Me)
                        If iRet = System.Windows.Forms.DialogResult.Cancel Then
                            If dlgMsgBox.ShowMsg(Me, f._szErrorMsg & " " & mdGetLangString("Global", "ManuallyVoid", ""), vbYesNo) = vbNo Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' Same database void as for deposits. On success, trnhdrid holds the new transaction's
            ' id for the follow-up steps.
            If clsDBExec.RefundVoidTrans(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value, trnhdrid, CType(dgLVHdr.SelectedRows(0).Cells("trnhdrRowVer64").Value, Int64), _
                            glUsrName, sXindi, szReason, _
                        System.Environment.MachineName, bPrint, sOpnNotkno) Then

                _bNeedRefresh = True
                Dim szPostChat As String = ""
                If mdUseDepositPoint() OrElse ((gModuleType And enumModuleType.DebitCard) <> 0) Then
                    ' The deposit or debit-card payment record is voided online. The result is not
                    ' checked here.
                    clsTopic.VoidCstPymRecord(trnhdrid, dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value)
                End If

                ' The points given for the bill are reversed with a RefundBill entry tied to the
                ' new transaction. In the non-key-code branch no call fills szPostChat, so a
                ' failure always shows the generic no-connection text.
                If (gModuleType And enumModuleType.CustomerPoint) <> 0 Then
                    'refund point distribution
                    If clsKeyCode.GetKeyCode() = "BkJ8" Then
                        Dim nPoint As Integer = 0, nDtlid As Integer = 0, nTrnhdrid As Integer = trnhdrid, _
                            nHdrType As enumCustomerPointType = enumCustomerPointType.RefundBill, nPntID As Integer = 0, nMthlyLmt As Integer = 0
                        If clsCustPoint_C2B.InsertCstPoint(nPoint, nDtlid, nTrnhdrid, nHdrType, nPntID, nMthlyLmt, szPostChat, _
                                                                            "", True) = False Then

                            If szPostChat = "" Then
                                szPostChat = mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                            End If
                            Call dlgMsgBox.ShowMsg(Me, szPostChat, vbOKOnly)
                        End If
                    Else
                        Dim nPoint As Integer = 0, nDtlid As Integer = 0, nTrnhdrid As Integer = trnhdrid, _
                            nHdrType As enumCustomerPointType = enumCustomerPointType.RefundBill, nPntID As Integer = 0, dMthlyLmt As Decimal = 0
                        If clsCustPoint.InsertCstPoint(nPoint, nDtlid, nTrnhdrid, nHdrType, nPntID, dMthlyLmt, "") = False Then

                            If szPostChat = "" Then
                                szPostChat = mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                            End If
                            Call dlgMsgBox.ShowMsg(Me, szPostChat, vbOKOnly)
                        End If
                    End If

                End If

                ' For this key code, transactions of the IBPay customer-scheme type also record a
                ' redeem-void. szPostChat may still hold text from the points step.
                If clsKeyCode.GetKeyCode() = "BkJ8" Then
                    If dgLVHdr.SelectedRows(0).Cells("trnhdrCstSchType").Value = enumTCstSchType.IBPay Then
                        Dim nDtlid As Integer = 0, dMthlyLmt As Decimal = 0
                        If clsCustPoint_C2B.InsertIBPay(nDtlid, dMthlyLmt, trnhdrid, enumIBPayType.RedeemVoid, szPostChat, True, "", Nothing) = False Then
                            If szPostChat = "" Then
                                szPostChat = mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                            End If
                            Call dlgMsgBox.ShowMsg(Me, szPostChat, vbOKOnly)
                        End If
                    End If
                End If

                ' Type and receipt number are saved first, because DispDetail_TransHdr refills the
                ' grid and the selected row may change.
                Dim oVoidedType As Object = dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value
                Dim oVoidedRcpStr As Object = dgLVHdr.SelectedRows(0).Cells("trnhdrRcpStr").Value
                dgLVHdr.SelectedRows(0).Cells("Void").Value = "O"
                DispDetail_TransHdr()
                ' When the void returns a deposit bill number, the user is told it has gone back
                ' to the deposit list. This happens in eyewear mode or with either deposit module.
                If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then 'eyewear
                    If sOpnNotkno <> "" Then
                        Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositBillNo", "") & sOpnNotkno & mdGetLangString("Global", "ReturnToDepositList", ""), vbInformation)
                    End If
                ElseIf (gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
                    If sOpnNotkno <> "" Then
                        Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositBillNo", "") & sOpnNotkno & mdGetLangString("Global", "ReturnToDepositList", ""), vbInformation)
                    End If
                End If

                'print
                Dim dtPrint As DataTable : dtPrint = New DataTable
                Dim szSQLPrint As String : szSQLPrint = "select comInt32 from TCommon where comid=" & CStr(enumCommon.PrintRecptAfterEdit)
                Call mdSQLFillData(szSQLPrint, dtPrint, Nothing)
                If dtPrint.Rows(0).Item(0) = enumRcpPrintType.AutoPrint Then
                    Call clsPrintShare.PrintRcp(Me, trnhdrid, glUsrName, enumReceiptPaperType.UseDefault, 0, False, "", enumSendPostchatType.PostchatAndPrint, "")
                End If

                'export to SQL Account 
                If oVoidedType = enumTrnHdrLineType.HdrLineInvoice Then
                    ' When the registry export flag is "1", a voided invoice must be deleted by
                    ' hand in the external accounting software. The user is told the receipt
                    ' number, and the message is logged.
                    If mdRegistry.mdRegGetLocalMachineString("ExportToSQLAcc", "0") = "1" Then
                        Dim sMsg As String : sMsg = ""
                        sMsg = mdGetLangString("Global", "PlsManuallyDeleteDocNo", "") & oVoidedRcpStr & mdGetLangString("Global", "OnSQLAccountingSoftwareARInvoice", "")
                        Call dlgMsgBox.ShowMsg(Me, sMsg, MsgBoxStyle.Information)
                        Call clsCommon.LogSalesInvoiceMsg(sMsg, enumSQLLogSalesInvoiceMsg.Vvoid)
                    End If
                End If

            Else
                Call dlgMsgBox.ShowMsg(Me, sXindi, MsgBoxStyle.Exclamation)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected item line of a paid transaction. It reduces the header amounts, sets
    ''' every payment row of the transaction to the new amount, and updates the grids in place
    ''' instead of reloading.
    ''' </summary>
    Private Sub btDtlDel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDtlDel.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub
        Dim szSQL As String
        Dim nDtlid As Integer, nTrnhdrid As Integer
        Dim dAmt As Decimal, dRoundAmt As Decimal, dTotalAmt As Decimal

        'ask closed permission
        If mdRegistry.mdRegGetLocalMachineString("AllowDeleteAfterPaymentCashierClose", "0") = "0" Then
            ' Unless the registry allows it, lines of a transaction whose cashier session is
            ' closed cannot be deleted.
            If clsChrCtrl.IsClosed(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value) = True Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CashierAlreadyClose", ""), MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        If dgLVDtl.SelectedRows.Count = 0 Then Exit Sub

        nDtlid = dgLVDtl.SelectedRows(0).Cells("trndtlid").Value
        nTrnhdrid = dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value
        dAmt = dgLVDtl.SelectedRows(0).Cells("trndtlRcpLineAmt").Value

        dRoundAmt = dgLVHdr.SelectedRows(0).Cells("trnhdrRoundAmt").Value
        dTotalAmt = dgLVHdr.SelectedRows(0).Cells("trnhdrTotalAmt").Value

        ' Refused when the line is worth more than the rounded total: a 25.00 line on a 20.00 bill
        ' would leave -5.00.
        If dRoundAmt - dAmt < 0 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "AmountLessThenZero", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        ' A transaction must keep at least one line.
        If dgLVDtl.Rows.Count = 1 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotDeleteLastItem", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        ' One batch deletes the line and subtracts its amount from both header amounts. With round
        ' and total at 50.00 and a 12.50 line, the header becomes 37.50 and 37.50, and each
        ' payment row becomes 37.50.
        szSQL = " delete from TTrnDtl where trndtlid=" & nDtlid & "; "
        szSQL = szSQL & " Update TTrnHdr Set trnhdrRoundAmt=" & dRoundAmt - dAmt & ",trnhdrTotalAmt=" & dTotalAmt - dAmt & " where trnhdrid=" & nTrnhdrid & "; "
        szSQL = szSQL & " Update TTrnPym Set trnpymAmt=" & dRoundAmt - dAmt & " where trnhdrid=" & nTrnhdrid & "; "

        mdDBExecString(szSQL)
        ' The grid row and header cells are updated locally, so a later deletion in the same
        ' session starts from the reduced amounts.
        dgLVDtl.Rows.RemoveAt(dgLVDtl.SelectedRows(0).Index)

        dgLVHdr.SelectedRows(0).Cells("trnhdrRoundAmt").Value = dRoundAmt - dAmt
        dgLVHdr.SelectedRows(0).Cells("trnhdrTotalAmt").Value = dTotalAmt - dAmt
    End Sub

    Private Sub btDate_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDate.ClickButtonArea
        Dim frm As New dlgRptDateSel

        ' The dialog opens with the current range. Cancel keeps the range and the list as they
        ' are.
        frm._dtFrom = _dtFrom
        frm._dtTo = _dtTo

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The caption shows a full date for one day, or "dd/MM TO dd/MM" for a range.
        If frm._dtTo.Equals(DateTime.MinValue) Then
            btDate.Text = frm._dtFrom.ToString("dd/MM/yyyy")
        Else
            btDate.Text = frm._dtFrom.ToString("dd/MM")
            btDate.Text = btDate.Text & " TO " & frm._dtTo.ToString("dd/MM")
        End If

        _dtFrom = frm._dtFrom
        _dtTo = frm._dtTo

        Call DispDetail_TransHdr()
    End Sub

    ''' <summary>
    ''' Returns True when the transaction has at least one payment row, whatever the payment
    ''' amounts.
    ''' </summary>
    Private Function CheckInvoicePayment(ByVal trnhdrid As Integer) As Boolean
        Dim szSQL As String
        Dim dt As New DataTable

        szSQL = "select count(*) from TTrnPym where trnhdrid=" & trnhdrid
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows(0).Item(0) = 0 Then
            CheckInvoicePayment = False
        Else
            CheckInvoicePayment = True
        End If
    End Function

    ''' <summary>
    ''' Opens the list of items from the selected sales transaction. On OK, it passes the chosen
    ''' items to the open retail order form, the standard one first, then the touch-screen one. The
    ''' dialog closes only when one of them is open.
    ''' </summary>
    Private Sub btVoidNew_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btVoidNew.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub

        '---------------check cashier open---------------
        If gbMustOpenCash Then
            Dim CashSts As clsChrCtrl.enumChrStatus
            CashSts = clsChrCtrl.GetCashierStatus("")
            If CashSts = clsChrCtrl.enumChrStatus.ChrNotOpen Or CashSts = clsChrCtrl.enumChrStatus.ChrNotInit Then
                Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CashNotYetOpen", ""), vbOKOnly)
                Exit Sub
            End If
        End If
        '--------------end---------------

        If dgLVHdr.SelectedRows(0).Cells("Void").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrDpstRefid").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Invoices, credit notes and deposits cannot be used for void-new, and the user needs the
        ' void-new permission bit.
        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineInvoice OrElse _
            dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineCreditNote Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "InvoiceCreditNoteCannotVoidNew", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineDpstRecv Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositCannotVoidNew", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanVoidNewBill) = 0 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToVoidNewBill", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim frm As New dlgVoidNewList
        frm._trnhdrid = dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If mdMain._fOrder_Retail IsNot Nothing Then
                ' _dtStoItm is the item table that the list dialog filled. The order form inserts
                ' those items.
                mdMain._fOrder_Retail.InsertVoidNewItem(frm._dtStoItm)
            ElseIf mdMain._fOrder_RtlTouch IsNot Nothing Then
                mdMain._fOrder_RtlTouch.InsertVoidNewItem(frm._dtStoItm)
            Else
                Exit Sub
            End If
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Opens the invoice item editor, but only for invoices that are not voided, not deposit-linked
    ''' and have no payment yet. After OK, both the header and the detail lists are reloaded.
    ''' </summary>
    Private Sub btEditItem_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btEditItem.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub

        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineInvoice Then
        Else
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "OnlyInvoiceCanUseEditItem", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If dgLVHdr.SelectedRows(0).Cells("Void").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub

        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrDpstRefid").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If CheckInvoicePayment(dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value) = True Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "HavePaymentCannotEditItem", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim frm As New dlgInvEdit
        frm._nTrnhdrid = dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail_TransHdr()
            Call DispDetail_TransDtl()
        End If
    End Sub

    ''' <summary>
    ''' Opens the info editor for the selected transaction, after the void, deposit and lock-date
    ''' checks. The customer name is prefilled from the header view.
    ''' </summary>
    Private Sub btEditComName_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btEditComName.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub
        If dgLVHdr.SelectedRows(0).Cells("Void").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrDpstRefid").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineDpstRecv Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositCannotEdit", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim dtComm As DateTime
        '=================Get Data================
        Dim trnhdrid As Integer
        trnhdrid = dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value

        Dim ds As New DataSet
        Dim szSQL As String

        ' One batch returns the header row and the lock date from TCommon as two tables.
        szSQL = "select * from VTrnHdr where trnhdrid=" & trnhdrid & " ; " & vbNewLine
        szSQL = szSQL & "select comDateTime from TCommon where comid=" & CStr(enumCommon.LastPrevTotalUpdDiscCash) & " ; " & vbNewLine
        Call mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows(0).Item(0) = 0 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "RecordNotFound", ""), vbInformation + vbOKOnly)
            Exit Sub
        End If

        dtComm = ds.Tables(1)(0)(0)
        ' Transactions created before the last total-update lock date cannot be edited.
        If ds.Tables(0)(0)("trnhdrCreateDate") < dtComm Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "TransactionLockedCannotEdit", ""), vbInformation + vbOKOnly)
            Exit Sub
        End If

        Dim frm As New dlgOrder_EditInfo
        frm._trnhdrid = trnhdrid
        ' A null display name is passed as an empty string, so the dialog always gets a string.
        frm._szCstName = If(ds.Tables(0)(0)("compcstDispName") Is DBNull.Value, "", ds.Tables(0)(0)("compcstDispName"))

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "EditRecordSuccessful", ""), vbInformation + vbOKOnly)
        End If
    End Sub

    ''' <summary>
    ''' Renumbers a receipt still carrying gszRcpPrefix into the document-prefix series in one T-SQL
    ''' batch, then returns the transaction's current receipt string.
    ''' </summary>
    Private Function ChangeRcpPrefix(ByVal trnhdrid As Integer) As String
        Dim szSQL As String : szSQL = ""
        Dim szIns As String = ""
        Dim szVal As String = ""
        Dim szUpd As String : szUpd = ""

        szSQL = szSQL & " declare @docPrefix nvarchar(10) " & vbNewLine
        szSQL = szSQL & " declare @trnhdrRcpid int " & vbNewLine
        ' Reads the document prefix from TCommon. The next number is the highest sales receipt
        ' number with that prefix plus one, or 1 when there is none.
        szSQL = szSQL & " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.DocPrefix & ")" & vbNewLine
        szSQL = szSQL & " SET @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnType.TypeSales & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbNewLine

        ' szUpd collects column=expression pairs, which mdSQLTransSet turns into the update of
        ' TTrnHdr.
        Call mdDBUtil.mdDBInstString(szIns, szVal, "trnhdrRcpid", "@trnhdrRcpid", szUpd, True)
        ' Zero-pads the number to eight digits: 42 becomes "00000042", appended to the prefix.
        Call mdDBUtil.mdDBInstString(szIns, szVal, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szUpd, True)
        Call mdDBUtil.mdDBInstString(szIns, szVal, "trnhdrRcpPrfx", "@docPrefix", szUpd, True)
        ' The update matches only while the row still has the old prefix. If it has already been
        ' renumbered, nothing changes, and the final SELECT returns the existing receipt string.
        Call mdSqlTSql.mdSQLTransSet(szSQL, "TTrnHdr", szUpd, "trnhdrid=" & trnhdrid & " AND trnhdrRcpPrfx='" & mdDBUtil.mdSQLMkStr(gszRcpPrefix) & "' ")

        szSQL = szSQL & " SELECT trnhdrRcpStr FROM TTrnHdr WHERE trnhdrid=" & trnhdrid & " " & vbNewLine

        Dim szrcpstr As String = mdSQLTransEndRet(szSQL)
        Return szrcpstr
    End Function

    ''' <summary>
    ''' Counts rows of this order that are still marked unfinished. A count of 0, or an id of 0 (no
    ''' linked order), returns True.
    ''' </summary>
    Private Function CheckOrderFinish(ByVal odrhdrid As Integer) As Boolean
        'return true is ok, return false is have problem
        Dim ord As Object
        Dim szSQL As String
        Dim bFinish As Boolean

        If odrhdrid = 0 Then Return True
        bFinish = True

        szSQL = ""
        szSQL = szSQL & " SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrid=" & odrhdrid & " and odrhdrFinish=0 " & vbNewLine
        ord = mdSQLTransEndRet(szSQL)
        If mdVal(ord) = 0 Then
            bFinish = True
        Else
            bFinish = False
        End If

        Return bFinish
    End Function

    ''' <summary>
    ''' Looks only at the first payment row of the transaction. Returns True when that row has a
    ''' non-empty terminal invoice number, and passes that number back in InvNo.
    ''' </summary>
    Private Function CheckIsRevPay(ByVal trnhdrid As Integer, ByRef InvNo As String, ByRef RevPayPort As String) As Boolean
        Dim szSQL As String = ""
        szSQL = szSQL & " SELECT * FROM TTrnPym WHERE trnhdrid=" & trnhdrid & vbNewLine
        ' The card terminal port, piCCPort, stands on the receipt printer row, where dlgOrder_RevPay reads it too.
        szSQL = szSQL & " SELECT * FROM TPntInfo WHERE piType=" & enumPntDrw.RcpPnt & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "' ; " & vbNewLine

        Dim dsCheck As New DataSet
        Call mdSQLFillData(szSQL, dsCheck, Nothing)

        If dsCheck.Tables(0).Rows.Count > 0 Then
            If (Not dsCheck.Tables(0).Rows(0).Item("trnpymInvNo") Is DBNull.Value) Then
                If dsCheck.Tables(0).Rows(0).Item("trnpymInvNo") <> "" Then
                    InvNo = dsCheck.Tables(0).Rows(0).Item("trnpymInvNo")
                    ' RevPayPort is set only when this machine's receipt-printer row has a
                    ' non-empty port. Otherwise it keeps the caller's value, and the caller offers
                    ' a manual void.
                    If dsCheck.Tables(1).Rows.Count > 0 Then
                        If Not dsCheck.Tables(1).Rows(0).Item("piCCPort") Is DBNull.Value Then
                            If dsCheck.Tables(1).Rows(0).Item("piCCPort") <> "" Then
                                RevPayPort = dsCheck.Tables(1).Rows(0).Item("piCCPort").ToString.Trim
                            End If
                        End If
                    End If
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Opens the payment editor for non-voided sales-type transactions, which needs the
    ''' change-payment-type permission. After OK, only the lines and payments are reloaded; the
    ''' header list is not.
    ''' </summary>
    Private Sub btPymEdit_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPymEdit.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub
        If dgLVHdr.SelectedRows(0).Cells("Void").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrDpstRefid").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        End If
        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineInvoice OrElse _
            dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineCreditNote Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "InvoiceCreditNoteCannotEditPym", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If (glUsrLevel2 And enumUsrLevel2.LevelCanChangeTransactionPaymentType) = 0 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermissionToEditPym", ""), MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim nTrnhdrid As Integer
        nTrnhdrid = dgLVHdr.SelectedRows(0).Cells("trnhdrid").Value
        Dim frm As New dlgOrder_PymEdit
        frm._nId = nTrnhdrid
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail_TransDtl()
        End If
    End Sub
    ''' <summary>
    ''' Reassigns the selected item line to another user. Users without the permission bit must pass
    ''' the captain password. The grid cell is updated locally after the batch runs.
    ''' </summary>
    Private Sub btChangeOrderUser_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btChangeOrderUser.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then Exit Sub
        If dgLVDtl.SelectedRows.Count = 0 Then Exit Sub

        If dgLVHdr.SelectedRows(0).Cells("Void").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        ElseIf dgLVHdr.SelectedRows(0).Cells("trnhdrDpstRefid").Value IsNot System.DBNull.Value Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadyCancel", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If dgLVHdr.SelectedRows(0).Cells("trnhdrType").Value = enumTrnHdrLineType.HdrLineDpstRecv Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DepositCannotEdit", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        If (glUsrLevel2 And enumUsrLevel2.LevelCanChangeTransactionOrderUser) = 0 Then
            Dim f As New dlgCaptainPw
            f._nViewType = dlgCaptainPw.enumViewType.PermissionChangeOrderUser
            If f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If

        ' Offers the active users other than Admin, sorted by name. A failed query ends the action
        ' without a message.
        Dim szSQL As String : szSQL = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"
        Dim dt As New DataTable
        If mdSQLFillData(szSQL, dt, Nothing) = False Then
            Exit Sub
        End If

        Dim lstData As List(Of String)
        lstData = New List(Of String)
        For a As Integer = 0 To dt.Rows.Count - 1
            lstData.Add(dt.Rows(a).Item("usrName"))
        Next

        ' The void-reason dialog in user-name mode lists the names, and _strRet returns the one
        ' chosen.
        Dim f1 As New dlgVoidReason
        Dim iRet As Integer
        f1._FormType = dlgVoidReason.enumFormType.TypeBillUserName
        f1._lstData = lstData
        iRet = f1.ShowDialog(Me)
        If iRet = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim szValue As String : szValue = f1._strRet

        Dim nDtlid As Integer : nDtlid = dgLVDtl.SelectedRows(0).Cells("trndtlid").Value

        Dim odr As Object
        szSQL = ""
        szSQL = szSQL & " DECLARE @docNameid int " & vbNewLine
        szSQL = szSQL & " BEGIN TRANSACTION " & vbNewLine

        ' Inside the transaction, @docNameid is resolved for the chosen name. The selected line's
        ' order-by-user id is then set to it.
        Call clsDBExec.SQLGetDocName(szSQL, "@docNameid", szValue, False)

        Call mdSqlTSql.mdSQLTransSet(szSQL, "TTrnDtl", "trndtlOrderByUserDocid=@docNameid", "trndtlid=" & nDtlid)

        szSQL = szSQL & " COMMIT TRANSACTION " & vbNewLine

        ' The trailing SELECT 1 gives mdSQLTransEndRet a value to return. That value is not
        ' checked before the cell is updated.
        szSQL = szSQL & " SELECT 1 " & vbNewLine

        odr = mdSQLTransEndRet(szSQL)

        dgLVDtl.SelectedRows(0).Cells("OrderByUser").Value = szValue
    End Sub

#End Region

End Class
