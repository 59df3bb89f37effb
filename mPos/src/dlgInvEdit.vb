''' <summary>
''' Loads the detail lines of one saved transaction into an editable grid, lets the user add,
''' remove, re-price and re-unit lines, keeps the totals current, and writes everything back in a
''' single SQL batch. Load builds the grid columns first (InitListStyle, InitListItem) and only then
''' calls DispDetail, because the column setup addresses columns by name. A cell edit runs DoRowCal
''' for that row and then CalTotal, which re-sums every row still in lcdtList into the _dec fields
''' and the read-only total boxes. OK runs Save, which reads the row states of lcdtList and those
''' same fields. Only a successful save offers printing and closes the dialog. The caller must set
''' _nTrnhdrid before the form loads.
''' </summary>
Public Class dlgInvEdit
    ''' <summary>
    ''' Header id of the transaction being edited. DispDetail loads its lines, Save updates that
    ''' header and its details, and PrintInvoice does nothing while it is 0.
    ''' </summary>
    Public _nTrnhdrid As Integer = 0

    ''' <summary>
    ''' Backing table of the grid. Lines loaded by DispDetail carry their trndtlid, and lines added
    ''' here have none, which is how Save chooses between update and insert. Rows removed through
    ''' the grid are read by Save through their Deleted state.
    ''' </summary>
    Dim lcdtList As New DataTable
    ''' <summary>
    ''' GST codes and percents merged in by InitGSTRef. DoRowCal looks up the percent for a chosen
    ''' code here, so it is only filled when gbUseGST is on.
    ''' </summary>
    Dim _dtGST As New DataTable

    ''' <summary>
    ''' Set in Load from the UOM bit of gModuleType. Only when it is True does a double-click on the
    ''' Unit cell open the unit picker.
    ''' </summary>
    Dim _bUseUOM As Boolean = False

    ''' <summary>
    ''' Sum of quantity times price over all live rows. CalTotal rebuilds it, and Save writes it to
    ''' trnhdrGrossAmt.
    ''' </summary>
    Dim _decGrossAmount As Decimal = 0.0
    ''' <summary>
    ''' Amount payable before rounding. With tax-inclusive pricing it equals the gross amount,
    ''' otherwise it is gross plus GST. Save writes it to trnhdrTotalAmt.
    ''' </summary>
    Dim _decTotalAmt As Decimal = 0.0
    ''' <summary>
    ''' Total after clsCommon.GetRoundAmt. CalTotal shows it in txtTotalAmt, and Save reads it back
    ''' from there.
    ''' </summary>
    Dim _decRoundAmt As Decimal = 0.0
    ''' <summary>
    ''' Sum of the per-row trndtlGSTAmt values that DoRowCal computed. It is only displayed, because
    ''' Save recomputes tax in SQL.
    ''' </summary>
    Dim _decGSTAmt As Decimal = 0.0

    ''' <summary>
    ''' Save must succeed before anything else happens. On failure it has already shown a message,
    ''' and the dialog stays open with the edits intact. The print prompt comes only after the save,
    ''' so the receipt is produced from the saved transaction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.ClickButtonArea

        If Save() = False Then
            Return
        End If

        PrintInvoice()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing. The database is untouched because all changes live only in lcdtList
    ''' until Save runs.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.ClickButtonArea

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens the item picker in sales mode with BOM items shown, and turns each selected item into
    ''' a new line. A new line starts with quantity 1, unit rate 1, and a price and line amount both
    ''' equal to the item price. It has no trndtlid, so Save will insert it.
    ''' </summary>
    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click

        Dim frm As New dlgItmListSel
        frm._nViewType = dlgItmListSel.enumViewType.Sales
        frm._bShowAddNewItem = False
        frm._bShowExpensesItem = False
        frm._bShowBomItem = True
        frm._bUseCost = False
        If frm.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If

        Dim newDR As DataRow

        ' Each picked row becomes its own line, so picking the same item twice gives two separate
        ' lines rather than a higher quantity.
        For nCnt As Integer = 0 To frm.dgLV.SelectedRows.Count - 1
            newDR = lcdtList.NewRow()

            newDR.Item("stoitmid") = frm.dgLV.SelectedRows(nCnt).Cells("stoitmid").Value
            newDR.Item("trndtlDesp2") = frm.dgLV.SelectedRows(nCnt).Cells("stoitmCode").Value
            newDR.Item("trndtlDesp1") = frm.dgLV.SelectedRows(nCnt).Cells("stoitmName").Value
            newDR.Item("trndtlUOM") = frm.dgLV.SelectedRows(nCnt).Cells("UnitName").Value
            newDR.Item("ktnid") = frm.dgLV.SelectedRows(nCnt).Cells("ktnid").Value
            newDR.Item("trndtlUOMRate") = 1
            newDR.Item("trndtlQty") = 1
            newDR.Item("trndtlPrice") = mdUtil.mdVal(frm.dgLV.SelectedRows(nCnt).Cells("stoitmPrice").Value)
            newDR.Item("trndtlLineAmt") = mdUtil.mdVal(frm.dgLV.SelectedRows(nCnt).Cells("stoitmPrice").Value)

            ' GST code and percent come from the item only when GST is enabled. Otherwise the line
            ' gets an empty code and 0%, so its computed tax is zero.
            If gbUseGST = True Then
                newDR.Item("trndtlGSTCode") = frm.dgLV.SelectedRows(nCnt).Cells("stoitmGSTSpyCode").Value
                newDR.Item("trndtlGSTPercent") = frm.dgLV.SelectedRows(nCnt).Cells("stoitmGSTSpyPercent").Value
            Else
                newDR.Item("trndtlGSTCode") = ""
                newDR.Item("trndtlGSTPercent") = 0
            End If

            lcdtList.Rows.Add(newDR)

            ' Passing -1 makes DoRowCal use the last grid row, which is the row just added. Column
            ' index 1 is not the GST combo column, so the percent copied from the picker is kept
            ' and only the line and tax amounts are filled.
            DoRowCal(1, -1)
        Next

        ' Totals are refreshed once after all picked lines are in, not per line.
        CalTotal()

        clsLV.LVAutoColumn(dgLV)

    End Sub

    Private Sub btDelete_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click

        ' MultiSelect is off, so this only proceeds with a single selected row and ignores the
        ' click when nothing is selected.
        If dgLV.SelectedRows.Count <> 1 Then Return

        ' Removing a bound grid row deletes its DataRow. CalTotal then skips it, and Save issues
        ' deletes for lines that came from the database.
        dgLV.Rows.Remove(dgLV.SelectedRows(0))
        CalTotal()

    End Sub

    Private Sub PrintInvoice()

        ' A dialog opened without a header id has nothing to print.
        If _nTrnhdrid = 0 Then Exit Sub

        Dim msg As MsgBoxResult

        ' The prompt text is localized through mdGetLangString. Answering No skips printing but
        ' the save has already happened.
        msg = MsgBox(mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        If msg = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Prints the receipt for the saved header with the current user name and branch, using the
        ' default paper type.
        clsPrintShare.PrintRcp(Me, _nTrnhdrid, glUsrName, enumReceiptPaperType.UseDefault, gnBchid, False, "", enumSendPostchatType.PostchatAndPrint, "")

    End Sub

    Private Sub dlgSplitBillList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Culture is applied before any control setup so later text changes are not overwritten.
        mdTools.mdChgCulture(Me, GetType(dlgInvEdit))

        ' gModuleType is a bit set. The And result is non-zero only when the UOM bit is present.
        If gModuleType And enumModuleType.UOM Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If

        dpDocDate.Format = DateTimePickerFormat.Custom
        ' The date shows day/month/year and, like the customer, reference and receipt fields
        ' below, is read-only here. Only the lines are editable.
        dpDocDate.CustomFormat = "dd/MM/yyyy"
        dpDocDate.Enabled = False

        txtCustName.Enabled = False
        txtRefNo.Enabled = False
        txtORNo.Enabled = False
        txtGSTAmt.Enabled = False
        txtRounding.Enabled = False
        txtTotalAmt.Enabled = False

        ' Column styling and schema must exist before DispDetail merges data and before CalTotal
        ' touches the grid's cells.
        InitListStyle()
        InitListItem()

        DispDetail()

    End Sub

    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>
    ''' Grid behaviour: one full row selected at a time, editing starts on a keystroke or F2, and
    ''' rows can be added or removed only through the Add and Delete buttons.
    ''' </summary>
    Private Sub InitListStyle()

        'Formatting for the list
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        'Remove Row Indicator
        dgLV.RowHeadersVisible = False

        'Row Height
        dgLV.RowTemplate.Height = 50
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.RowHeadersDefaultCellStyle.WrapMode =
        DataGridViewTriState.True

        'Disable User Resizing Row
        dgLV.AllowUserToResizeRows = False

        'Set whether can edit or not
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False

        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False

    End Sub

    ''' <summary>
    ''' Defines the lcdtList schema, binds the grid to it through a DataView, then hides internal id
    ''' columns and formats the visible ones. The column names match columns of VTrnFull so that
    ''' DispDetail can merge into this schema.
    ''' </summary>
    Private Sub InitListItem()

        Dim dtView As New DataView(lcdtList)

        '-------------------------------------------------------------

        lcdtList.Columns.Add("trnhdrid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlIndex", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlLineType", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("StoTransid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", System.Type.GetType("System.Int32"))

        lcdtList.Columns.Add("trndtlDesp2", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlDesp1", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlQty", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlUOM", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlUOMRate", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlPrice", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlGSTCode", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlGSTPercent", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlGSTAmt", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlLineAmt", System.Type.GetType("System.Decimal"))

        '-------------------------------------------------------------

        dgLV.DataSource = dtView

        ' Turning auto-generation off keeps the columns just created, which are configured by name
        ' from here on.
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("trnhdrid").Visible = False
        dgLV.Columns("trndtlid").Visible = False
        dgLV.Columns("stoitmid").Visible = False

        dgLV.Columns("trndtlIndex").Visible = False
        dgLV.Columns("trndtlLineType").Visible = False
        dgLV.Columns("trndtlUOMRate").Visible = False
        dgLV.Columns("trndtlGSTCode").Visible = False
        dgLV.Columns("trndtlGSTAmt").Visible = False
        dgLV.Columns("StoTransid").Visible = False
        dgLV.Columns("ktnid").Visible = False

        ' With GST on, the code is edited through a combo column bound to the same trndtlGSTCode
        ' field, placed right after the hidden text column. The percent column is read-only
        ' because DoRowCal fills it from the chosen code.
        If gbUseGST = True Then
            Dim ColTypeCmb As New DataGridViewComboBoxColumn

            ColTypeCmb.HeaderText = "GST Code"
            ColTypeCmb.Name = "trndtlGSTCodeCmb"
            ColTypeCmb.DataPropertyName = "trndtlGSTCode"
            ColTypeCmb.SortMode = DataGridViewColumnSortMode.NotSortable

            InitGSTRef(ColTypeCmb)

            ' Inserting at the hidden column's index + 1 places the combo where the code would
            ' appear.
            dgLV.Columns.Insert(dgLV.Columns("trndtlGSTCode").Index + 1, ColTypeCmb)

            dgLV.Columns("trndtlGSTPercent").HeaderText = "GST(%)"
            dgLV.Columns("trndtlGSTPercent").ReadOnly = True
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("trndtlGSTPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Else
            ' Without GST the percent column is hidden too. Its value stays 0 for lines added in
            ' this dialog.
            dgLV.Columns("trndtlGSTPercent").Visible = False
        End If

        ' Code, name and unit are read-only. Only quantity and price are typed in; the unit
        ' changes through the double-click picker.
        dgLV.Columns("trndtlDesp2").HeaderText = "Item Code"
        dgLV.Columns("trndtlDesp2").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trndtlDesp2").ReadOnly = True

        dgLV.Columns("trndtlDesp1").HeaderText = "Item Name"
        dgLV.Columns("trndtlDesp1").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trndtlDesp1").ReadOnly = True

        dgLV.Columns("trndtlQty").HeaderText = "Quantity"
        ' Quantity shows at most one decimal place, for example 2.25 displays as 2.3, though the
        ' stored value keeps its full precision.
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.#"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trndtlQty").ReadOnly = False

        dgLV.Columns("trndtlUOM").HeaderText = "Unit"
        dgLV.Columns("trndtlUOM").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trndtlUOM").ReadOnly = True

        dgLV.Columns("trndtlPrice").HeaderText = "Unit Price"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trndtlPrice").ReadOnly = False

        dgLV.Columns("trndtlLineAmt").HeaderText = "Line Amount"
        dgLV.Columns("trndtlLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlLineAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        ' The line amount is always derived (quantity × price), so it cannot be typed.
        dgLV.Columns("trndtlLineAmt").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Loads the branch's sales GST codes (those not flagged as purchase codes), ordered by code.
    ''' The codes become the combo's items, and the rows are merged into _dtGST so DoRowCal can map
    ''' a chosen code to its percent.
    ''' </summary>
    Private Sub InitGSTRef(ByVal ColType As DataGridViewComboBoxColumn)
        Dim dsRet As New DataSet
        Dim cmds As String

        cmds = " select gstaccid,gstaccCode,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=0 and bchid=" & gnBchid & " order by gstaccCode; "
        mdSqlComm.mdSQLFillData(cmds, dsRet, Nothing)

        Dim dtAccRef As DataTable = dsRet.Tables(0)

        For nCnt As Integer = 0 To dtAccRef.Rows.Count - 1
            ColType.Items.Add(dtAccRef(nCnt).Item("gstaccCode"))
        Next

        ' Merging rather than assigning keeps _dtGST the same object that DoRowCal queries.
        _dtGST.Merge(dtAccRef)

    End Sub

    ''' <summary>
    ''' Loads every detail line of _nTrnhdrid from VTrnFull in stored line order, replaces the grid
    ''' content with it, and fills the header boxes from the first row. The query must return at
    ''' least one row, because the header values are read from Rows(0).
    ''' </summary>
    Private Sub DispDetail()
        Dim cmds As String

        Dim ds As New DataSet

        Dim dr As DataRow

        cmds = " SELECT * FROM VTrnFull WHERE trnhdrid=" & _nTrnhdrid & " order by trndtlIndex; "
        mdSqlComm.mdSQLFillData(cmds, ds, Nothing)

        lcdtList.Clear()
        ' preserveChanges True with MissingSchemaAction.Ignore copies only the columns defined in
        ' InitListItem and drops the view's other columns.
        lcdtList.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)

        dr = ds.Tables(0).Rows(0)

        ' Header fields repeat on every VTrnFull row, so the first row is enough.
        txtCustName.Text = CStr(dr("cstDispName"))
        txtRefNo.Text = CStr(dr("trnhdrRefNo"))
        txtORNo.Text = CStr(dr("trnhdrRcpStr"))
        dpDocDate.Value = CDate(dr("trnhdrCreateDate"))

        ' CalTotal recomputes each line amount from quantity and price rather than trusting the
        ' stored line amount.
        CalTotal()

        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Builds one T-SQL batch and runs it in one call. The batch holds a version check, a
    ''' transaction under an application lock, then deletes, updates or inserts for each line with
    ''' its stock transaction, then the header totals and the detail-id counter, and finally a
    ''' commit. It returns True only when the batch ends by selecting the header id. Any other
    ''' result or exception shows a message and returns False.
    ''' </summary>
    Private Function Save() As Boolean

        Save = False

        ' Stops before any SQL is built when the list has no rows left that are not deleted.
        If lcdtList.Select().Length = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoItem", ""), MsgBoxStyle.OkOnly)
            Exit Function
        End If

        Dim dQty As Decimal
        Dim dUomRate As Decimal

        Dim cmds As String

        Dim sqlValues As String = ""
        Dim sqlFields As String = ""
        Dim sqlCondition As String = ""

        ' The wait state is switched on once here and switched off at errMark, which every path
        ' after this point reaches: success, an error message from the batch, or an exception.
        mdWait(True)

        Try

            cmds = ""
            ' The variables are declared once for the whole batch and reused for every line.
            ' Values set for one line stay in them until the next line overwrites them.
            cmds &= " declare @Count int " & vbCrLf
            cmds &= " declare @trnhdrid int " & vbCrLf
            cmds &= " declare @trndtlid int " & vbCrLf
            cmds &= " declare @StoTransid int " & vbCrLf
            cmds &= " declare @docUserNameid int " & vbCrLf
            cmds &= " declare @docid1 int " & vbCrLf
            cmds &= " declare @trndtlRcpNameid int " & vbCrLf
            cmds &= " declare @docid2 int " & vbCrLf
            cmds &= " declare @docid3 int " & vbCrLf

            cmds &= " declare @ktnid int " & vbCrLf
            cmds &= " declare @mnitmid int " & vbCrLf
            cmds &= " declare @stoitmid int " & vbCrLf
            cmds &= " declare @catitmid int " & vbCrLf
            cmds &= " declare @docOrderNoid int " & vbCrLf
            cmds &= " declare @stoitmMvAvg money " & vbCrLf
            cmds &= " declare @Cost money " & vbCrLf
            cmds &= " declare @docKtnNameid int " & vbCrLf
            cmds &= " declare @KtnName nvarchar(4000) " & vbCrLf

            cmds &= " declare @trndtlRcpName nvarchar(100) " & vbCrLf
            cmds &= " declare @catNameid int " & vbCrLf
            cmds &= " declare @catName nvarchar(250) " & vbCrLf
            cmds &= " declare @trndtlCommission money " & vbCrLf
            cmds &= " declare @trndtlTypeCommissionPercent bit " & vbCrLf

            cmds &= " declare @docidRdmPhoneNumber int " & vbCrLf
            cmds &= " declare @docidCreateUser int " & vbCrLf
            cmds &= " declare @trndtlPointPrice money " & vbCrLf
            cmds &= " declare @trndtlTypePointPricePercent bit " & vbCrLf
            cmds &= " declare @trndtlLineAmt money " & vbCrLf
            cmds &= " declare @trndtlGSTLineAmt money " & vbCrLf
            cmds &= " declare @trndtlGSTAmt money " & vbCrLf
            cmds &= " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
            cmds &= " declare @trndtlGSTPercent money " & vbCrLf
            cmds &= " declare @trndtlQty money " & vbCrLf
            cmds &= " declare @bUseGST int " & vbCrLf
            cmds &= " declare @trndtlUOM nvarchar(12) " & vbCrLf
            cmds &= " declare @docUomid int " & vbCrLf
            cmds &= " declare @uomrate float " & vbCrLf

            ' Header accumulators start at 0 and receive each surviving line's tax, cost and point
            ' price further down.
            cmds &= " declare @trnhdrTaxFee money=0" & vbCrLf
            cmds &= " declare @trnhdrCost money=0 " & vbCrLf
            cmds &= " declare @trnhdrPointPrice money=0 " & vbCrLf

            ' Before any change, the batch checks TCommon for a required row. If it is missing,
            ' the batch selects a message string and stops, which Save shows because the result is
            ' not an integer.
            cmds &= " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
            cmds &= " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

            ' All changes run in one transaction, so a failure in any line leaves nothing
            ' half-written.
            cmds &= " begin transaction " & vbCrLf
            cmds &= " DECLARE @getLockRes int " & vbCrLf
            ' Takes an exclusive, transaction-owned application lock named mutexSQL, waiting up to
            ' 10000 ms. Other batches using the same resource name run one at a time, and the lock
            ' is released at commit or rollback.
            cmds &= " EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
            ' A negative result means the lock was not granted. The batch rolls back and returns
            ' the localized refresh message as a string, so Save reports failure.
            cmds &= " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

            ' New detail ids continue from the counter stored in TCommon. For example, with a
            ' counter of 500 and two inserted lines, they get 501 and 502, @trndtlid ends at 503,
            ' and the update near the end stores 502. Reading the counter under the lock keeps
            ' concurrent batches from issuing the same ids.
            cmds &= " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommColumn.commSVRLastTrndtlid & ")+1) " & vbCrLf
            ' Stock transaction ids continue from the branch's current maximum, or from 1 when the
            ' branch has none, and advance once per stock row written.
            cmds &= " SET @StoTransid=(ISNULL((select MAX(StoTransid) from TStoTrans WHERE bchid=" & gnBchid & "),0)); " & vbCrLf
            cmds &= " SET @StoTransid=@StoTransid + 1; " & vbCrLf

            cmds &= " SET @trnhdrid=(" & _nTrnhdrid & "); " & vbCrLf

            ' clsDBExec.SQLGetDocName appends SQL that resolves a text to a doc id variable. Calls
            ' that pass a SQL variable such as @trndtlUOM use True, and calls that pass literal
            ' text use False.
            clsDBExec.SQLGetDocName(cmds, "@docUserNameid", glUsrName, False)

            Dim trndtlindex As Integer = 1

            ' This loops over all rows, including Deleted ones. The empty-list check above used
            ' Select(), which leaves those out.
            For nCnt As Integer = 0 To lcdtList.Rows.Count - 1

                ' A Deleted row's current values cannot be read, so its trndtlid comes from the
                ' Original version. Both the detail row and the stock rows tied to it are removed.
                If lcdtList.Rows(nCnt).RowState = DataRowState.Deleted Then

                    '//Del Detail
                    mdSqlTSql.mdSQLTransDelete(cmds, "TTrnDtl", "trndtlid=" & lcdtList.Rows(nCnt)("trndtlid", DataRowVersion.Original))
                    mdSqlTSql.mdSQLTransDelete(cmds, "TStoTrans", "trndtlid=" & lcdtList.Rows(nCnt)("trndtlid", DataRowVersion.Original))

                Else

                    '//Get Qty
                    dQty = CDec(lcdtList.Rows(nCnt)("trndtlQty"))

                    '//Get UomRate
                    If lcdtList.Rows(nCnt)("trndtlUomRate") IsNot DBNull.Value Then
                        ' A missing rate counts as 1, so the base-unit quantity then equals the
                        ' line quantity.
                        dUomRate = CDec(lcdtList.Rows(nCnt)("trndtlUomRate"))
                    Else
                        dUomRate = 1
                    End If

                    If lcdtList.Rows(nCnt)("trndtlUOM") IsNot DBNull.Value Then
                        cmds &= " SET @trndtlUOM=N'" & mdDBUtil.mdSQLMkStr(CStr(lcdtList.Rows(nCnt)("trndtlUOM"))) & "'; " & vbCrLf
                    End If

                    ' A still-null unit becomes an empty string before its doc id is resolved.
                    cmds &= " if (@trndtlUOM is null) BEGIN " & vbCrLf
                    cmds &= " SET @trndtlUOM=N'' " & vbCrLf
                    cmds &= " END  " & vbCrLf
                    clsDBExec.SQLGetDocName(cmds, "@docUomid", "@trndtlUOM", True)
                    clsDBExec.SQLGetDocName(cmds, "@docid1", CStr(lcdtList.Rows(nCnt)("trndtlDesp1")), False)
                    clsDBExec.SQLGetDocName(cmds, "@docid2", CStr(lcdtList.Rows(nCnt)("trndtlDesp2")), False)
                    clsDBExec.SQLGetDocName(cmds, "@docid3", "", False)
                    clsDBExec.SQLGetDocName(cmds, "@docidRdmPhoneNumber", CStr(0), False)
                    clsDBExec.SQLGetDocName(cmds, "@docidCreateUser", glUsrName, False)

                    sqlFields = ""
                    sqlValues = ""
                    sqlCondition = ""

                    ' @stoitmid and @ktnid are written into the batch as the row's literal values.
                    cmds &= " SET @mnitmid=0 " & vbCrLf
                    cmds &= " SET @stoitmid=" & lcdtList.Rows(nCnt)("stoitmid") & " " & vbCrLf
                    cmds &= " SET @ktnid=" & lcdtList.Rows(nCnt)("ktnid") & " " & vbCrLf
                    ' A ktnid of 0 gets an empty name. Otherwise the name is read from TKitchen
                    ' for this branch and turned into a doc id.
                    cmds &= " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
                    cmds &= " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " END " & vbCrLf
                    clsDBExec.SQLGetDocName(cmds, "@docKtnNameid", "@KtnName", True)

                    ' Lines with an item id take cost, receipt name, commission, point price and
                    ' category from the branch's item tables. Other lines use their own name as
                    ' the receipt name and zero for the rest.
                    cmds &= " IF (@stoitmid >0) BEGIN " & vbCrLf
                    ' Cost is the quantity in base units times the item's moving average for this
                    ' branch. It is 0 when no moving-average row exists.
                    cmds &= " SET @Cost=ISNULL((SELECT SUM( " & (dQty * dUomRate) & " * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid and bchid=" & gnBchid & "),0) " & vbCrLf
                    ' These lookups give NULL when the item has no TStoItmAcc row for the branch.
                    ' Only the category name is turned back into an empty string further down.
                    cmds &= " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " SET @catitmid=(select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf
                    cmds &= " SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid and bchid=" & gnBchid & ") " & vbCrLf

                    cmds &= " END ELSE BEGIN " & vbCrLf
                    cmds &= " SET @trndtlRcpName=N'" & mdDBUtil.mdSQLMkStr(CStr(lcdtList.Rows(nCnt)("trndtlDesp1"))) & "'" & vbCrLf
                    cmds &= " SET @catitmid=0 " & vbCrLf
                    cmds &= " SET @catName='' " & vbCrLf
                    cmds &= " SET @Cost=0 " & vbCrLf

                    cmds &= " SET @trndtlCommission=0 " & vbCrLf
                    cmds &= " SET @trndtlTypeCommissionPercent=0 " & vbCrLf
                    cmds &= " SET @trndtlPointPrice=0 " & vbCrLf
                    cmds &= " SET @trndtlTypePointPricePercent=0 " & vbCrLf

                    cmds &= " END  " & vbCrLf

                    ' GST code and percent are copied as literals from the row. ToString turns a
                    ' null code into an empty string.
                    cmds &= " SET @trndtlGSTCode=(N'" & mdDBUtil.mdSQLMkStr(lcdtList.Rows(nCnt)("trndtlGSTCode").ToString()) & "'); " & vbCrLf
                    cmds &= " SET @trndtlGSTPercent=(" & lcdtList.Rows(nCnt)("trndtlGSTPercent") & "); " & vbCrLf
                    clsDBExec.SQLGetDocName(cmds, "@trndtlRcpNameid", "@trndtlRcpName", True)
                    cmds &= " if (@catName is null) BEGIN " & vbCrLf
                    cmds &= " SET @catName='' " & vbCrLf
                    cmds &= " END  " & vbCrLf
                    clsDBExec.SQLGetDocName(cmds, "@catNameid", "@catName", True)

                    ' This is the pre-tax quantity × price figure that CalTotal wrote back into
                    ' the row, before the GST split below changes it.
                    cmds &= " SET @trndtlLineAmt=(" & lcdtList.Rows(nCnt)("trndtlLineAmt") & "); " & vbCrLf

                    ' A percentage commission is taken from the line amount, so a 200.00 line at 5
                    ' gives 10.00. Otherwise the commission is per unit, so 5 × a quantity of 3
                    ' gives 15. Both use the line amount before the inclusive-tax split.
                    cmds &= " if (@trndtlTypeCommissionPercent=1) BEGIN " & vbCrLf
                    cmds &= " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " & vbCrLf
                    cmds &= " END ELSE BEGIN " & vbCrLf
                    cmds &= " SET @trndtlCommission=(@trndtlCommission*" & dQty & "); " & vbCrLf
                    cmds &= " END  " & vbCrLf

                    ' Point price follows the same rule as commission: a percentage of the line
                    ' amount when flagged, otherwise per unit times quantity.
                    cmds &= " if (@trndtlTypePointPricePercent=1) BEGIN " & vbCrLf
                    cmds &= " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " & vbCrLf
                    cmds &= " END ELSE BEGIN " & vbCrLf
                    cmds &= " SET @trndtlPointPrice=(@trndtlPointPrice*" & dQty & "); " & vbCrLf
                    cmds &= " END  " & vbCrLf

                    'Field: trndtlDesp1id
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlDesp1id", "@docid1", sqlCondition, True)
                    'Field: trndtlRcpNameid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlRcpNameid", "@trndtlRcpNameid", sqlCondition, True)
                    'Field: trndtlDesp2id
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlDesp2id", "@docid2", sqlCondition, True)
                    'Field: trndtlDesp3id
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlDesp3id", "@docid3", sqlCondition, True)
                    'Field: trndtlIndex
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlIndex", trndtlindex, sqlCondition, False)
                    'Field: trnhdrid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrid", "@trnhdrid", sqlCondition, True)
                    'Field: trndtlQty
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlQty", dQty, sqlCondition, False)
                    'Field: trndtlTakeAway
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlTakeAway", 0, sqlCondition, False)
                    'Field: odrdtlid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "odrdtlid", 0, sqlCondition, False)
                    'Field: odrhdrid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "odrhdrid", 0, sqlCondition, False)
                    'Field: trndtlCost
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlCost", "@Cost", sqlCondition, True)
                    'Field: ktnid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "ktnid", "@ktnid", sqlCondition, True)
                    'Field: trndtlKtnNameid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlKtnNameid", "@docKtnNameid", sqlCondition, True)
                    'Field: stoitmid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "stoitmid", "@stoitmid", sqlCondition, True)
                    'Field: mnitmid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "mnitmid", 0, sqlCondition, False)
                    'Field: catitmid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "catitmid", "@catitmid", sqlCondition, True)
                    'Field: trndtlCatNameid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlCatNameid", "@catNameid", sqlCondition, True)
                    'Field: trndtlPointPrice
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlPointPrice", "@trndtlPointPrice", sqlCondition, True)
                    'Field: trndtlCommission
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlCommission", "@trndtlCommission", sqlCondition, True)
                    'Field: trndtlPropAddAmt
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlPropAddAmt", 0, sqlCondition, False)
                    'Field: trndtlPropMinusAmt
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlPropMinusAmt", 0, sqlCondition, False)
                    'Field: trndtlPropMinusPercent
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlPropMinusPercent", 0, sqlCondition, False)
                    'Field: trndtlPrice
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlPrice", lcdtList.Rows(nCnt)("trndtlPrice"), sqlCondition, False)
                    'Field: trndtlSpCat
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlSpCat", enumSpCat.NonItem, sqlCondition, False)
                    'Field: trndtlLineType
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlLineType", enumTrnDtlLineType.LineSto, sqlCondition, False)
                    'Field: trndtlRdmPoint
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlRdmPoint", 0, sqlCondition, False)
                    'Field: trndtlRdmMbinfid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlRdmMbinfid", 0, sqlCondition, False)
                    'Field: trndtlRdmPsvid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlRdmPsvid", 0, sqlCondition, False)
                    'Field: trndtlRdmPhoneNumberDocid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", sqlCondition, True)
                    'Field: trndtlRcpLineAmt
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlRcpLineAmt", lcdtList.Rows(nCnt)("trndtlLineAmt"), sqlCondition, False)
                    'Field: trndtlGSTCode
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlGSTCode", "@trndtlGSTCode", sqlCondition, True)
                    'Field: trndtlGSTPercent
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlGSTPercent", "@trndtlGSTPercent", sqlCondition, True)

                    'Field: trndtlGSTInclusive
                    If gbUseGST = True Then
                        ' The inclusive flag saved on the line follows the global setting only
                        ' when GST is enabled.
                        mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlGSTInclusive", gbTaxInclusive, sqlCondition, False)
                    Else
                        mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlGSTInclusive", False, sqlCondition, False)
                    End If
                    'Field: trndtlSvcAmt
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlSvcAmt", 0, sqlCondition, False)

                    ' Inclusive pricing takes the tax out of the line. For example, 106.00 at 6%
                    ' gives tax 6.00, a GST line amount of 106.00 and a net line of 100.00.
                    ' Exclusive pricing adds the tax on top, so 100.00 at 6% gives tax 6.00 and a
                    ' GST line amount of 106.00, with the line staying 100.00.
                    If (gbTaxInclusive = True) Then
                        cmds &= " SET @trndtlGSTAmt=(@trndtlLineAmt*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf
                        cmds &= " SET @trndtlGSTLineAmt=(@trndtlLineAmt); " & vbCrLf
                        cmds &= " SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt); " & vbCrLf
                    Else
                        cmds &= " SET @trndtlGSTAmt=(@trndtlLineAmt*(@trndtlGSTPercent/100)); " & vbCrLf
                        cmds &= " SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " & vbCrLf
                    End If

                    'Field: trndtlLineAmt
                    'Field: trndtlGSTLineAmt
                    'Field: trndtlGSTAmt
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlLineAmt", "@trndtlLineAmt", sqlCondition, True)
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", sqlCondition, True)
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlGSTAmt", "@trndtlGSTAmt", sqlCondition, True)

                    'Field: trndtlUOMDocid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlUOMDocid", "@docUomid", sqlCondition, True)
                    'Field: trndtlUOMRate
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlUOMRate", dUomRate, sqlCondition, False)
                    'Field: trndtlIsGovTax
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlIsGovTax", 1, sqlCondition, False)
                    'Field: trndtlIsSvcChg
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlIsSvcChg", 1, sqlCondition, False)
                    'Field: bchid
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "bchid", gnBchid, sqlCondition, False)
                    'Field: trndtlSvcPercent
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlSvcPercent", 0, sqlCondition, False)
                    'Field: trndtlSvcTaxPercent
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlSvcTaxPercent", 0, sqlCondition, False)
                    'Field: trndtlSvcTaxAmt
                    mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlSvcTaxAmt", 0, sqlCondition, False)

                    'Insert Record
                    If mdUtil.mdVal(lcdtList.Rows(nCnt).Item("trndtlid")) = 0 Then

                        ' New lines, whose trndtlid reads as 0, also get an order time, the
                        ' creating user and the next detail id.
                        mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlOrderTime", "GetDate()", sqlCondition, True)
                        mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlOrderByUserDocid", "@docidCreateUser", sqlCondition, True)
                        mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trndtlid", "@trndtlid", sqlCondition, True)

                        ' The same field calls built both the insert lists and sqlCondition. The
                        ' insert uses the lists, and the update branch uses sqlCondition.
                        mdSqlTSql.mdSQLTransInsert(cmds, "TTrnDtl", sqlFields, sqlValues)

                        '//Ins StoTrans
                        cmds &= " if (@stoitmid >0) BEGIN " & vbCrLf
                        ' Only stock items get a stock row. Its quantity is the negative base-unit
                        ' quantity, so 2 units at rate 12 give -24, and its cost is the branch
                        ' moving average or 0.
                        cmds &= " SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where bchid=" & gnBchid & " and stoitmid=@stoitmid),0) " & vbCrLf
                        cmds &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                        cmds &= " VALUES (@StoTransid, " & (-dQty * dUomRate) & ", @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & 1 & ",@docid2,GetDate(),@ktnid,@docUserNameid," & gnBchid & " ) " & vbCrLf
                        cmds &= " SET @StoTransid=@StoTransid+1; " & vbCrLf
                        cmds &= " END  " & vbCrLf

                        ' The detail id advances for every inserted line, whether or not a stock
                        ' row was written.
                        cmds &= " SET @trndtlid=@trndtlid+1; " & vbCrLf
                    Else
                        '//Update Detail
                        mdSqlTSql.mdSQLTransSet(cmds, "TTrnDtl", sqlCondition, "trndtlid=" & lcdtList.Rows(nCnt)("trndtlid"))
                        ' The lists are rebuilt so that only the quantity of the line's stock rows
                        ' changes. Their cost and other fields stay as first written.
                        sqlFields = ""
                        sqlValues = ""
                        sqlCondition = ""
                        'Field: StoTransQty
                        mdDBUtil.mdDBInstString(sqlFields, sqlValues, "StoTransQty", -dQty * dUomRate, sqlCondition, False)

                        '//Update StoTrans
                        mdSqlTSql.mdSQLTransSet(cmds, "TStoTrans", sqlCondition, "trndtlid=" & lcdtList.Rows(nCnt)("trndtlid"))
                    End If

                    ' Each surviving line adds its tax, cost and point price to the header totals,
                    ' which are written once after the loop.
                    cmds &= " SET @trnhdrTaxFee=@trnhdrTaxFee+@trndtlGSTAmt" & vbCrLf
                    cmds &= " SET @trnhdrCost=@trnhdrCost+@Cost " & vbCrLf
                    cmds &= " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice " & vbCrLf

                    ' The index advances only for lines that were saved, never for deleted ones.
                    trndtlindex += 1
                End If
            Next

            ' Tax, cost and points come from the sums in SQL. Total and gross come from CalTotal,
            ' and the rounded total and rounding difference come from the text boxes CalTotal
            ' filled.
            sqlFields = ""
            sqlValues = ""
            sqlCondition = ""
            'Field: trnhdrTaxFee
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrTaxFee", "@trnhdrTaxFee", sqlCondition, True)
            'Field: trnhdrCost
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrCost", "@trnhdrCost", sqlCondition, True)
            'Field: trnhdrPointPrice
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrPointPrice", "@trnhdrPointPrice", sqlCondition, True)
            'Field: trnhdrTotalAmt
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrTotalAmt", _decTotalAmt, sqlCondition, False)
            'Field: trnhdrServiceFee
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrServiceFee", 0, sqlCondition, False)
            'Field: trnhdrRoundAmt
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrRoundAmt", mdVal(txtTotalAmt.Text), sqlCondition, False)
            'Field: trnhdrGrossAmt
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrGrossAmt", _decGrossAmount, sqlCondition, False)
            'Field: trnhdrRounding
            mdDBUtil.mdDBInstString(sqlFields, sqlValues, "trnhdrRounding", mdVal(txtRounding.Text), sqlCondition, True)
            ' The header update runs after all lines so that it uses the complete accumulated
            ' sums.
            mdSqlTSql.mdSQLTransSet(cmds, "TTrnHdr", sqlCondition, "trnhdrid=@trnhdrid")
            ' Stores the last detail id actually used, which is one below the next free value.
            cmds &= " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & enumCommColumn.commSVRLastTrndtlid & vbCrLf

            cmds &= " COMMIT TRANSACTION " & vbCrLf
            ' A committed batch ends by selecting the header id as an integer. The early-exit
            ' branches select a message string instead.
            cmds &= " SELECT @trnhdrid " & vbCrLf

            'Run SQL
            Dim dsYY As DataSet
            dsYY = New DataSet
            mdSqlComm.mdSQLFillData(cmds, dsYY, Nothing)
            ' The type of the first cell tells success from failure.
            If TypeOf (dsYY.Tables(0)(0)(0)) Is Integer Then
                'Commit Successful
            Else
                'Commit Error
                dlgMsgBox.ShowMsg(Me, dsYY.Tables(0)(0)(0).ToString, MsgBoxStyle.OkOnly)
                ' Jumping to errMark skips Save = True, so the function returns False but still
                ' clears the wait state.
                GoTo errMark
            End If

        Catch ex As Exception
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
            ' Exceptions from building or running the batch are shown the same way and also return
            ' False.
            GoTo errMark
        End Try

        Save = True
errMark:

        mdWait(False)

    End Function

    ''' <summary>
    ''' Recomputes every live line's amount as quantity × price and writes it back into the row,
    ''' then sums gross amount, tax and quantity. It derives the payable total and its rounded form,
    ''' and shows tax, rounding difference and rounded total in the read-only boxes. Deleted rows
    ''' are skipped, so removed lines drop out of every total.
    ''' </summary>
    Private Sub CalTotal()
        Dim nRounding As Decimal = 0

        Dim nAmt As Decimal
        Dim nQty As Decimal
        Dim nTotalQty As Decimal = 0

        'for conversion
        Dim nPrice As Decimal

        _decGrossAmount = 0
        _decTotalAmt = 0
        _decGSTAmt = 0
        _decRoundAmt = 0

        For nCnt As Integer = 0 To lcdtList.Rows.Count - 1

            If lcdtList.Rows(nCnt).RowState <> DataRowState.Deleted Then
                nQty = CDec(lcdtList.Rows(nCnt)("trndtlQty"))
                nPrice = CDec(lcdtList.Rows(nCnt)("trndtlPrice"))
                nAmt = nQty * nPrice
                lcdtList.Rows(nCnt)("trndtlLineAmt") = nAmt

                _decGrossAmount += (nAmt)

                ' Tax is not recomputed here; this sum relies on the per-row values DoRowCal
                ' stored.
                _decGSTAmt += lcdtList.Rows(nCnt)("trndtlGSTAmt")

                nTotalQty += lcdtList.Rows(nCnt)("trndtlQty")

            End If
        Next

        ' Tax-inclusive prices already contain the tax, so it is only added on top for exclusive
        ' pricing. For example, a gross of 100.00 with 6.00 tax gives 106.00 exclusive and 100.00
        ' inclusive.
        If gbTaxInclusive = True Then
            _decTotalAmt = _decGrossAmount
        Else
            _decTotalAmt = _decGrossAmount + _decGSTAmt
        End If

        _decRoundAmt = clsCommon.GetRoundAmt(_decTotalAmt)

        ' This is the difference between the rounded and unrounded totals. For example, 106.03
        ' rounded to 106.05 shows 0.02.
        nRounding = _decRoundAmt - _decTotalAmt

        txtGSTAmt.Text = _decGSTAmt.ToString("#,##0.00;-#,##0.00")
        txtRounding.Text = nRounding.ToString("#,##0.00;-#,##0.00")
        txtTotalAmt.Text = _decRoundAmt.ToString("#,##0.00;-#,##0.00")

    End Sub

    Private Sub dgLV_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick
        ' Only a double-click on a data row's Unit cell opens the picker. Header clicks have a
        ' RowIndex of -1 and are ignored.
        If _bUseUOM = True Then
            If e.RowIndex >= 0 AndAlso dgLV.Columns(e.ColumnIndex).Name = "trndtlUOM" Then
                Dim rowNum As Integer
                ' rowNum actually receives the row's stoitmid, which DoUomEdit needs to list the
                ' item's units.
                rowNum = CInt(dgLV.Rows(e.RowIndex).Cells("stoitmid").Value)
                DoUomEdit(rowNum, e.RowIndex)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Any committed cell edit refreshes that row's amounts and then the totals.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        DoRowCal(e.ColumnIndex, e.RowIndex)
        CalTotal()
    End Sub

    ''' <summary>
    ''' Refreshes one row's line amount and tax in the grid. An nRow of -1 selects the last row.
    ''' When the edited column is the GST combo, it first copies the percent for the chosen code
    ''' from _dtGST, taking the first match. The tax comes from clsCommon.CalGSTAmt with the global
    ''' inclusive flag. Values written to the grid cells reach the bound DataRow.
    ''' </summary>
    Private Sub DoRowCal(nCol As Integer, nRow As Integer)

        If nRow = -1 Then
            nRow = dgLV.RowCount - 1
        End If

        If dgLV.Columns(nCol).Name = "trndtlGSTCodeCmb" Then
            ' The chosen code must exist in _dtGST, because the first element of the Select result
            ' is read directly.
            dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value = _dtGST.Select("gstaccCode='" & dgLV.Rows(nRow).Cells("trndtlGSTCodeCmb").Value & "'")(0).Item("gstaccPercent")
        End If

        Dim qty As Decimal = CDec(dgLV.Rows(nRow).Cells("trndtlQty").Value)
        Dim price As Decimal = CDec(dgLV.Rows(nRow).Cells("trndtlPrice").Value)
        ' For example, a quantity of 3 at a price of 10.00 gives a line amount of 30.00, which is
        ' then passed to CalGSTAmt.
        Dim amount As Decimal = qty * price
        Dim dTaxAmt As Decimal = clsCommon.CalGSTAmt(amount, CDec(dgLV.Rows(nRow).Cells("trndtlGSTPercent").Value), gbTaxInclusive)

        dgLV.Rows(nRow).Cells("trndtlLineAmt").Value = qty * price
        dgLV.Rows(nRow).Cells("trndtlGSTAmt").Value = dTaxAmt

    End Sub

    ''' <summary>
    ''' Runs only while an editor is open. A quantity that mdVal reads as zero is replaced by 1, and
    ''' a price that reads as zero is rewritten as the text 0. The value committed to the cell is
    ''' therefore numeric.
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        If dgLV.EditingControl Is Nothing = True Then Exit Sub

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlQty" Then
            Dim val As Decimal = CDec(mdUtil.mdVal(dgLV.EditingControl.Text))
            Dim dec0 As Decimal = 0

            If val = dec0 Then
                dgLV.EditingControl.Text = "1"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlPrice" Then
            Dim val As Decimal = CDec(mdUtil.mdVal(dgLV.EditingControl.Text))
            Dim dec0 As Decimal = 0

            If val = dec0 Then
                dgLV.EditingControl.Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user switch a line to another unit of the same item. An item id of 0 means a line
    ''' with no stock item, which has no units. The query lists the item's base unit at rate 1 and
    ''' its active alternative units for this branch. Choosing one replaces the line's unit, rate
    ''' and price, then recomputes the row and the totals.
    ''' </summary>
    Private Sub DoUomEdit(ByVal stoitmid As Integer, ByVal rowIndex As Integer)

        If stoitmid = 0 Then
            Exit Sub
        End If

        Dim frm As dlgVoidReason

        Dim cmds As String = ""
        Dim dtUom As New DataTable
        cmds &= " Select unitName, CAST(1 as float) as 'stoitmuomRate',stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4 from VStoItmAcc where stoitmActive=1 and stoitmid=" & stoitmid & " and bchid=" & gnBchid & " " & vbCrLf
        ' UNION also drops exact duplicate rows between the base and alternative unit queries.
        cmds &= " UNION " & vbCrLf

        cmds &= " Select unitName, stoitmuomRate,stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4 from VStoItmUom where stoitmuomActive=1 and stoitmid=" & stoitmid & " and bchid=" & gnBchid & ";  " & vbCrLf

        Dim nCnt As Integer
        mdSqlComm.mdSQLFillData(cmds, dtUom, Nothing)

        Dim lcStr As New List(Of String)
        For nCnt = 0 To dtUom.Rows.Count - 1
            lcStr.Add(CStr(dtUom.Rows(nCnt)("unitName")))
        Next

        ' dlgVoidReason is used here as a list picker fed with the unit names. Its selection comes
        ' back in _strRet.
        frm = New dlgVoidReason
        frm._FormType = dlgVoidReason.enumFormType.TypeBillUserName
        frm._lstData = lcStr
        If frm.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            frm.Dispose()
            Exit Sub
        End If

        Dim strRet As String = frm._strRet
        frm.Dispose()
        Dim selRowList() As DataRow

        ' The first row with the chosen name supplies the rate and price. The price is the unit's
        ' stoitmPrice, so any price typed earlier is overwritten.
        selRowList = dtUom.Select("unitName='" & strRet & "'")
        dgLV.Rows(rowIndex).Cells("trndtlUOM").Value = selRowList(0)("unitName")
        dgLV.Rows(rowIndex).Cells("trndtlUOMRate").Value = selRowList(0)("stoitmuomRate")
        dgLV.Rows(rowIndex).Cells("trndtlPrice").Value = selRowList(0)("stoitmPrice")


        ' Column 0 is not the GST combo column, so only the line and tax amounts are recomputed
        ' with the new price.
        DoRowCal(0, rowIndex)
        CalTotal()
    End Sub

End Class
