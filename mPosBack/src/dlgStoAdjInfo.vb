' Dialog for entering, viewing and reprinting a stock adjustment: a header (date, reference, memo,
' total) and a grid of item lines held in _dtList, which is bound to dgLV through a DataView. On
' load it sets up cost handling and builds the table columns and grid layout. It then fills the
' lines from an existing document or a saved XML template, or leaves them empty, and shows or
' hides the editing controls depending on whether a document number is set. Lines come from the
' item picker, the scan control or a text file; grid edits flow through CellValidating into
' DoRowCal, which recomputes the adjust quantity, the line amount and the totals. Save sends one
' T-SQL batch that inserts the detail rows, stock transactions and header inside a transaction and
' returns the new number, which PrintInvoice then uses to load and print the document.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO
Public Class dlgStoAdjInfo
    ''' <summary>
    ''' Document number being shown; empty means a new adjustment is being entered. Load, InitForm,
    ''' InitListItem, btPrint and btSaveTemp branch on it, and Save fills it with the number the
    ''' database returns.
    ''' </summary>
    Public _stoadthdrRefDocNo As String = ""
    ''' <summary>
    ''' Branch of the document in _stoadthdrRefDocNo; paired with the number in every query that
    ''' reads an existing document.
    ''' </summary>
    Public _nRefBchid As Integer = 0 'bchid
    ''' <summary>
    ''' When True, an existing document is loaded and DispDetail then clears its number, so the
    ''' lines are saved as a new document.
    ''' </summary>
    Public _bNewCopy As Boolean = False ' New Copy From Reference
    ''' <summary>
    ''' Line items, bound to dgLV through a DataView, so rows added or deleted here show in the
    ''' grid. Its columns are defined in InitListItem and limit what Merge keeps from queries and
    ''' templates.
    ''' </summary>
    Private _dtList As New DataTable
    ''' <summary>
    ''' Set from the user level bit; controls visibility of the cost columns and the total amount
    ''' box, and is passed to the item picker.
    ''' </summary>
    Private _bShowCost As Boolean = False
    ''' <summary>
    ''' Passed to InsertStoTrans for each line on Save; set once during load.
    ''' </summary>
    Private _bCalCost As Boolean = False
    ''' <summary>
    ''' Full path of the template XML file, not a folder. It is read on load, written by btSaveTemp,
    ''' and deleted after OK when the lines came from it.
    ''' </summary>
    Private _szTempFolder As String = ""
    ''' <summary>
    ''' True when the user chose to load the template on load; the OK handler then removes the
    ''' template file.
    ''' </summary>
    Private _bLoadXml As Boolean = False
    ''' <summary>
    ''' True when the UOM module bit is on; enables choosing a unit by double-clicking the unit
    ''' cell.
    ''' </summary>
    Private _bUseUOM As Boolean = False

    ''' <summary>
    ''' Leaves the dialog open when Save fails. After a successful save from a loaded template, the
    ''' template file is removed so that the next load no longer offers it.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'If Not already Exist Button
        If Not Save() Then
            Exit Sub
        End If

        If _bLoadXml Then
            If IO.File.Exists(_szTempFolder) Then
                IO.File.Delete(_szTempFolder)
            End If
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, which raises FormClosing and its
    ''' confirmation prompt.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when closing with a Cancel result; the OK paths set OK first and
    ''' close without a prompt. Answering No cancels the close.
    ''' </summary>
    Private Sub dlgStoAdjInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToCancel"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the flags and the template choice are set before InitListItem, which reads
    ''' _bShowCost and _stoadthdrRefDocNo to choose visible columns. InitListItem must create the
    ''' table columns before DispDetail merges rows into the table.
    ''' </summary>
    Private Sub dlgBchDOInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgStoAdjInfo))
        ' In last-cost mode, cost calculation on adjustment follows a TCommon setting; in any
        ' other mode it is on.
        If gCalCostType = enumCalCostType.LastCost Then
            Dim dt As New DataTable
            Dim szSQL As String = " Select comInt32 from TCommon where comid=" & enumTCommon.CalculateCostOnStockAdjustment
            mdSqlComm.mdSQLFillData(szSQL, dt)
            If dt.Rows.Count = 0 Then
                _bCalCost = False
            Else
                ' A missing row or NULL gives False, a value of 1 gives True, and any other value
                ' gives False; the inner If yields 0 or 1, which converts to the Boolean.
                _bCalCost = If(dt(0)(0) Is DBNull.Value, 0, If(dt(0)(0) = 1, 1, 0))
            End If
        Else
            _bCalCost = True
        End If

        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        ' The display format and the edit mask both use day/month/year.
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"

        Me.CtrlItemScan1.SetFormType = ctrlItemScan.enumFormType.StockAdjustment

        If (gModuleType And enumModuleType.UOM) Then
            _bUseUOM = True
        End If

        ' Bitwise And of the user level with the permission flag; a nonzero result converts to
        ' True.
        _bShowCost = glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost
        _szTempFolder = clsCommon.GetTmpFolder & "StockAdjust.xml"

        ' The template is offered only for a new document, and only when its file exists.
        If _stoadthdrRefDocNo = "" Then
            If System.IO.File.Exists(_szTempFolder) Then
                If MsgBox(mdTools.mdGetLangString("Global", "LoadSavedDataFromTemplete"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    _bLoadXml = True
                End If
            End If
        End If

        Call InitListStyle()
        Call InitListItem()
        DispDetail()
        Call InitForm()
    End Sub

    ''' <summary>
    ''' Fills the form from one of three sources. For a new document it loads the template when
    ''' chosen, otherwise it only sets the date to now. For an existing one it reads the detail view
    ''' for the branch and number, merges the rows into _dtList and takes the header fields from the
    ''' first row, so the query must return at least one line. Returns True on every path.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim drData As DataRow
        Dim dt As New DataTable
        Dim szSQL As String
        If _stoadthdrRefDocNo = "" Then
            If _bLoadXml Then
                LoadXmlTemplete()
                Call CalTotal()
                clsLV.LVAutoColumn(dgLV)
            Else
                dateDocDate.DateTime = Now
            End If
            Return True
        Else
            szSQL = " Select * from VStoAdtDtl where bchid=" & _nRefBchid
            ' Single quotes in the number are doubled so the value stays inside the SQL string
            ' literal.
            szSQL = szSQL & " AND stoadthdrRefDocNo='" & Replace(_stoadthdrRefDocNo, "'", "''") & "' order by stoadtdtlIndex; "
            mdSqlComm.mdSQLFillData(szSQL, dt)
            ' MissingSchemaAction.Ignore keeps only the columns defined in InitListItem; any other
            ' view columns are dropped.
            _dtList.Merge(dt, False, MissingSchemaAction.Ignore)

            drData = dt.Rows(0)
            txtRefid.Text = drData("stoadthdrRefDocNo")
            dateDocDate.DateTime = drData("stoadthdrDocDate")
            txtRefNo.Text = drData("stoadthdrRefNo")
            txtMemo.Text = drData("stoadthdrMemo")
            txtTotalAmt.Text = drData("stoadthdrAmt")

            ' A new copy keeps the loaded lines but clears the number, so Save writes a new
            ' document and InitForm shows the editing controls. The balance, actual and rate
            ' columns stay hidden, because InitListItem ran while the number was still set.
            If _bNewCopy Then
                txtRefid.Text = ""
                _stoadthdrRefDocNo = ""
            End If
            Call CalTotal()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the file written by btSaveTemp: table TStoAdtDtl holds the lines and TStoAdtHdr holds
    ''' one header row with date, reference and memo. A missing table is skipped; line values are
    ''' merged into _dtList by column name.
    ''' </summary>
    Private Function LoadXmlTemplete() As Boolean
        Dim ds As New DataSet
        Dim drHdr As DataRow
        ds.ReadXml(_szTempFolder)
        If Not ds.Tables("TStoAdtDtl") Is Nothing Then
            _dtList.Merge(ds.Tables("TStoAdtDtl"), False, MissingSchemaAction.Ignore)
        End If

        If Not ds.Tables("TStoAdtHdr") Is Nothing Then
            drHdr = ds.Tables("TStoAdtHdr").Rows(0)
            dateDocDate.DateTime = drHdr("stoadthdrDocDate")
            txtRefNo.Text = drHdr("stoadthdrRefNo")
            txtMemo.Text = drHdr("stoadthdrMemo")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Editable layout for a new document or a new copy; read-only layout with reprint for a saved
    ''' document. In the editable case the print button saves first (see btPrint_Click).
    ''' </summary>
    Private Sub InitForm()
        If _stoadthdrRefDocNo = "" OrElse _bNewCopy Then
            btItmAdd.Visible = True
            btItmDelete.Visible = True
            OK_Button.Visible = True
            txtRefNo.Properties.ReadOnly = False
            btPrint.Text = mdTools.mdGetLangString(Me.Name, "SavePrint")
            btPrint.Visible = True
            btLoadFromFile.Visible = True
            CtrlItemScan1.Enabled = True
        Else
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            OK_Button.Visible = False
            txtRefNo.Properties.ReadOnly = True
            btPrint.Text = mdTools.mdGetLangString(Me.Name, "RePrint")
            btPrint.Visible = True
            btLoadFromFile.Visible = False
            CtrlItemScan1.Enabled = False
        End If

        ' The total amount is hidden from users without cost permission.
        If _bShowCost Then
            txtTotalAmt.Visible = True
        Else
            txtTotalAmt.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Users can delete rows but not add them, so every line enters through code (picker, scan,
    ''' file or loaded data). Editing starts on a keystroke or F2, with single-cell selection.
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
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Defines the _dtList schema, binds the grid and sets headers, formats and visibility. Column
    ''' names here must match the keys used by Save, the template, the merges and DoRowCal.
    ''' </summary>
    Private Sub InitListItem()
        ' The view is created before the columns are added; a DataView has no schema of its own
        ' and follows its table.
        Dim dv As New DataView(_dtList)

        _dtList.Columns.Add("stoadtdtlid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("StoTransid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoadtdtlIndex", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", System.Type.GetType("System.String"))
        _dtList.Columns.Add("stoadtdtlItemName", System.Type.GetType("System.String"))
        _dtList.Columns.Add("unitName", System.Type.GetType("System.String"))
        _dtList.Columns.Add("stoadtdtlUomRate", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoadtdtlBalQty", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoadtdtlEstQty", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoadtdtlQty", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoadtdtlUnitAmt", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoadtdtlLineAmt", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoadtdtlMemo", System.Type.GetType("System.String"))
        _dtList.Columns.Add("ktnid", System.Type.GetType("System.Int32"))

        ' Bound once the columns stand: Mono's grid makes no columns for those added after.
        dgLV.DataSource = dv
        ' Turned off after binding, so the columns already generated stay and no more are created
        ' automatically.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("stoadtdtlid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("StoTransid").Visible = False
        dgLV.Columns("stoadtdtlIndex").HeaderText = mdTools.mdGetLangString(Me.Name, "Index")
        ' '##0.####' shows up to four decimals without trailing zeros, e.g. 2.5 shows as 2.5 and 3
        ' as 3.
        dgLV.Columns("stoadtdtlIndex").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoadtdtlIndex").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoadtdtlIndex").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoadtdtlIndex").ReadOnly = True
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoadtdtlItemName").HeaderText = mdTools.mdGetLangString(Me.Name, "ItemName")
        dgLV.Columns("stoitmCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Code")
        dgLV.Columns("stoitmCode").ReadOnly = True
        dgLV.Columns("stoadtdtlMemo").HeaderText = mdTools.mdGetLangString(Me.Name, "Remarks")
        dgLV.Columns("unitName").HeaderText = mdTools.mdGetLangString(Me.Name, "Unit")
        dgLV.Columns("unitName").ReadOnly = True

        If _bShowCost Then
            dgLV.Columns("stoadtdtlUnitAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "UnitCost")
            ' Four decimals with thousands separators, e.g. 1234.5 shows as 1,234.5000.
            dgLV.Columns("stoadtdtlUnitAmt").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
            dgLV.Columns("stoadtdtlUnitAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoadtdtlUnitAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoadtdtlLineAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "Total")
            dgLV.Columns("stoadtdtlLineAmt").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
            dgLV.Columns("stoadtdtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoadtdtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The line total is computed by DoRowCal, never typed.
            dgLV.Columns("stoadtdtlLineAmt").ReadOnly = True
        Else
            dgLV.Columns("stoadtdtlUnitAmt").Visible = False
            dgLV.Columns("stoadtdtlLineAmt").Visible = False
        End If

        ' Balance, actual and rate apply only while entering a new document; a saved one shows
        ' only the adjust quantity.
        If _stoadthdrRefDocNo = "" Then
            dgLV.Columns("stoadtdtlBalQty").HeaderText = mdTools.mdGetLangString(Me.Name, "BalanceQty")
            dgLV.Columns("stoadtdtlBalQty").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("stoadtdtlBalQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoadtdtlBalQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoadtdtlBalQty").ReadOnly = True

            dgLV.Columns("stoadtdtlEstQty").HeaderText = mdTools.mdGetLangString(Me.Name, "ActualQty")
            dgLV.Columns("stoadtdtlEstQty").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("stoadtdtlEstQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoadtdtlEstQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoadtdtlUomRate").HeaderText = mdTools.mdGetLangString(Me.Name, "Rate", "Rate")
            dgLV.Columns("stoadtdtlUomRate").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("stoadtdtlUomRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoadtdtlUomRate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The rate is read-only here; it changes only through the unit dialog in DoUomEdit.
            dgLV.Columns("stoadtdtlUomRate").ReadOnly = True

        Else
            dgLV.Columns("stoadtdtlBalQty").Visible = False
            dgLV.Columns("stoadtdtlEstQty").Visible = False
            dgLV.Columns("stoadtdtlUomRate").Visible = False

        End If

        dgLV.Columns("stoadtdtlQty").HeaderText = mdTools.mdGetLangString(Me.Name, "AdjustQty")
        dgLV.Columns("stoadtdtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoadtdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoadtdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

        clsLV.LVAutoColumn(dgLV)


    End Sub

    ''' <summary>
    ''' One-based grid row that needs recalculation; 0 means none. Set by CellValidating, DoUomEdit
    ''' and the file import, and cleared by DoRowCal.
    ''' </summary>
    Private _nLVDirtyRow As Integer = 0
    ''' <summary>
    ''' True when the actual quantity or the unit changed, so DoRowCal derives the adjust quantity
    ''' instead of taking the typed one.
    ''' </summary>
    Private _bEstRow As Boolean = False
    ''' <summary>
    ''' CellValidating runs first and marks the row, so only edits in the adjust, cost or actual
    ''' columns lead to a recalculation here.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If _nLVDirtyRow > 0 Then
            Call DoRowCal()
        End If
    End Sub

    ''' <summary>
    ''' Recalculates one line and the totals. With _bEstRow set, the actual quantity is converted to
    ''' base units with the rate and the balance is subtracted: actual 3 at rate 12 is 36, so
    ''' against a balance of 40 the adjust quantity becomes -4, and at unit cost 2.5 the line is
    ''' -10. Otherwise the typed adjust quantity is used as is, e.g. 5 × 2.5 = 12.5. Both flags are
    ''' reset afterwards.
    ''' </summary>
    Private Sub DoRowCal()
        Dim nRow As Integer = _nLVDirtyRow - 1
        Dim rowAdj As Decimal = mdUtil.mdVal(dgLV.Rows(nRow).Cells("stoadtdtlQty").Value)
        Dim rowUnit As Decimal = dgLV.Rows(nRow).Cells("stoadtdtlUnitAmt").Value
        Dim rowRate As Decimal = mdUtil.mdVal(dgLV.Rows(nRow).Cells("stoadtdtlUomRate").Value)
        ' A missing or zero rate counts as 1, so lines without a unit use the actual quantity
        ' directly.
        If rowRate = 0 Then
            rowRate = 1
        End If

        Dim rowEst As Decimal = mdUtil.mdVal(dgLV.Rows(nRow).Cells("stoadtdtlEstQty").Value) * rowRate
        Dim rowAct As Decimal = mdUtil.mdVal(dgLV.Rows(nRow).Cells("stoadtdtlBalQty").Value)

        If _bEstRow Then
            rowAdj = rowEst - rowAct    'mimic act to become est
            dgLV.Rows(nRow).Cells("stoadtdtlQty").Value = rowAdj
        End If

        dgLV.Rows(nRow).Cells("stoadtdtlLineAmt").Value = rowAdj * rowUnit
        Call CalTotal()
        _nLVDirtyRow = 0
        _bEstRow = False
    End Sub

    Private Sub dgLV_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick
        ' Acts only with the UOM module, on a data row (header clicks give -1) and in the unit
        ' column.
        If _bUseUOM AndAlso e.RowIndex >= 0 AndAlso dgLV.Columns(e.ColumnIndex).Name = "unitName" Then
            DoUomEdit(dgLV.Rows(e.RowIndex).Cells("stoitmid").Value, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Handles only a cell that is being edited. The adjust, cost and actual columns mark their row
    ''' for DoRowCal, which runs in CellEndEdit. Before the value is committed, one that mdVal reads
    ''' as zero is replaced: with 1 for the adjust quantity, with 0 for the others.
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        If dgLV.EditingControl Is Nothing Then Exit Sub

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoadtdtlQty" Then
            ' Stored plus one so that 0 can mean no row.
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim decValue As Decimal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If decValue = 0 Then
                dgLV.EditingControl.Text = "1"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoadtdtlUnitAmt" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim decValue As Decimal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If decValue = 0 Then
                dgLV.EditingControl.Text = "0"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoadtdtlEstQty" Then
            ' Editing the actual quantity makes DoRowCal overwrite the adjust quantity from it.
            _bEstRow = True
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim decValue As Decimal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If decValue = 0 Then
                dgLV.EditingControl.Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the unit picker for the item. On OK the line takes the chosen unit, its rate and its
    ''' moving average cost, and is recalculated as an actual-quantity change so the adjust quantity
    ''' follows the new rate. The dialog is disposed either way.
    ''' </summary>
    Private Sub DoUomEdit(ByVal stoitmid As Integer, ByVal rowIndex As Integer)
        Dim dlg As New dlgUomSelect
        dlg._stoitmid = stoitmid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            dgLV.Rows(rowIndex).Cells("UnitName").Value = dlg._drRet("unitName")
            dgLV.Rows(rowIndex).Cells("stoadtdtlUomRate").Value = dlg._drRet("stoitmuomRate")
            dgLV.Rows(rowIndex).Cells("stoadtdtlUnitAmt").Value = dlg._drRet("stoitmMvAvg")
            _bEstRow = True
            _nLVDirtyRow = rowIndex + 1
            Call DoRowCal()
        End If
        dlg.Dispose()
    End Sub


    ''' <summary>
    ''' Validates the lines, then builds one SQL batch and runs it with mdSQLTransEndRet. The batch
    ''' computes the branch's next header and detail ids and the next document number, opens a
    ''' transaction, and inserts a detail row and a stock transaction for each line. It then inserts
    ''' the header, advances the document counter, commits and selects the new number. Returns True
    ''' on success and keeps the number and branch for printing.
    ''' </summary>
    Private Function Save() As Boolean
        Save = False

        ' Committing pending changes first drops the lines deleted in the grid, so the count and
        ' the loop see only the remaining ones; reading a Deleted row's values would throw.
        _dtList.AcceptChanges()

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItem"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' Compares the editor's date with DateTime's default value, which is what Nothing means
        ' here.
        If dateDocDate.DateTime = Nothing Then
            MsgBox(mdTools.mdGetLangString("Global", "InvalidDocDate"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Function
        End If


        Dim szValidate As String = ""
        For Each dr As DataRow In _dtList.Rows
            ' Every line needs both a unit cost and a rate; all lines that lack one are listed in
            ' a single message.
            If dr("stoadtdtlUnitAmt") Is DBNull.Value OrElse dr("stoadtdtlUomRate") Is DBNull.Value Then
                If szValidate <> "" Then
                    szValidate &= vbCrLf
                End If
                szValidate = szValidate & "Error Item : " & dr("stoadtdtlItemName") & " Invalid Unit/Rate. Cannot Empty."
            End If
        Next

        If szValidate <> "" Then
            MsgBox(szValidate, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Dim szPreSQL As String = ""
        Dim szSQLField As String = ""
        Dim szSQLValue As String = ""
        Dim szkId As String
        Dim szSQL As String = ""
        mdUtil.mdWait(True)

        szSQL &= " declare @stoadtdtlid int " & vbCrLf
        szSQL &= " declare @stoadthdrid int " & vbCrLf
        szSQL &= " declare @Count int " & vbCrLf
        szSQL &= " declare @StoTransid int " & vbCrLf
        szSQL &= " declare @stoitmid int " & vbCrLf
        szSQL &= " declare @docUserNameid int " & vbCrLf
        szSQL &= " declare @stoadtdtlItemNameDocid int " & vbCrLf
        szSQL &= " declare @UnitNameDocid int " & vbCrLf
        szSQL &= " declare @stoadthdrRefDocNo varchar(15) " & vbCrLf
        szSQL &= " declare @stoitmMvAvg money " & vbCrLf
        szSQL &= " declare @NewstoitmMvAvg money " & vbCrLf
        szSQL &= " declare @QtyLeft float " & vbCrLf
        szSQL &= " declare @QtyTotal float " & vbCrLf
        szSQL &= " declare @ntmp int " & vbCrLf
        szSQL &= " declare @DocPrefix nvarchar(10) " & vbCrLf
        szSQL &= " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " & vbCrLf
        szSQL &= " DECLARE @NumberRecords int " & vbCrLf
        szSQL &= " DECLARE @RowCount int " & vbCrLf
        szSQL &= " DECLARE @tmpQty float " & vbCrLf
        szSQL &= " DECLARE @StoQty float " & vbCrLf

        ' Ids are the branch's current maximum plus one; a branch with no rows starts at 1.
        szSQL &= " Set @stoadthdrid=(ISNULL((select MAX(stoadthdrid) from TStoAdtHdr where bchid=" & gnBchid & "),0)+1); " & vbCrLf
        szSQL &= " Set @stoadtdtlid=(ISNULL((select MAX(stoadtdtlid) from TStoAdtDtl where bchid=" & gnBchid & "),0)+1); " & vbCrLf

        szSQL &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockAdjustment & "),0)+1); " & vbCrLf
        szSQL &= " Set @DocPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockAdjustment & "),'')); " & vbCrLf
        ' STR pads the number on the left to six characters and the spaces become zeros: a counter
        ' of 41 gives 42 and '000042', which is appended to the prefix.
        szSQL &= " Set @stoadthdrRefDocNo=@DocPrefix + REPLACE(STR(@ntmp, 6), SPACE(1), '0'); " & vbCrLf

        szSQL &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf

        szSQL &= " begin transaction " & vbCrLf

        ' Passes the user name together with the variable it fills; the detail and header rows
        ' then refer to the name through @docUserNameid.
        Call clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", glUsrName, False)

        Dim drRow As DataRow
        For nCnt As Integer = 0 To _dtList.Rows.Count - 1
            drRow = _dtList.Rows(nCnt)
            szSQL &= " set @stoitmid=" & drRow.Item("stoitmid") & vbCrLf
            Call clsDBExec.SQLGetDocName(szSQL, "@stoadtdtlItemNameDocid", drRow.Item("stoadtdtlItemName"), False)
            Call clsDBExec.SQLGetDocName(szSQL, "@UnitNameDocid", drRow.Item("UnitName"), False)

            szPreSQL = ""
            szSQLField = ""
            szSQLValue = ""
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlid", "@stoadtdtlid", szPreSQL, True)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoitmid", "@stoitmid", szPreSQL, True)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "StoTransid", "@StoTransid", szPreSQL, True)
            ' Lines are numbered 1, 2, 3 in table order, so gaps left by deleted lines disappear
            ' on save.
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlIndex", nCnt + 1, szPreSQL, False)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlQty", drRow.Item("stoadtdtlQty"), szPreSQL, False)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlUnitAmt", drRow.Item("stoadtdtlUnitAmt"), szPreSQL, False)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlLineAmt", drRow.Item("stoadtdtlLineAmt"), szPreSQL, False)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlItemNameDocid", "@stoadtdtlItemNameDocid", szPreSQL, True)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrRefDocNo", "@stoadthdrRefDocNo", szPreSQL, True)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlMemo", drRow.Item("stoadtdtlMemo"), szPreSQL, False)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "bchid", gnBchid, szPreSQL, False)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlUnitNameDocid", "@UnitNameDocid", szPreSQL, True)
            mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadtdtlUomRate", drRow.Item("stoadtdtlUomRate"), szPreSQL, False)

            mdSqlTSql.mdSQLTransInsert(szSQL, "TStoAdtDtl", szSQLField, szSQLValue)

            Dim StoQty As Decimal = drRow.Item("stoadtdtlQty")
            ' Adds a stock transaction for the line with its adjust quantity and unit cost,
            ' passing the variables that hold the current item and detail id.
            Call clsStoTrans.InsertStoTrans(szSQL, _bCalCost, False, gCalCostType, enumStoTransType.StoAdj, dateDocDate.DateTime, StoQty, mdUtil.mdVal(drRow.Item("stoadtdtlUnitAmt")), 1, mdUtil.mdVal(drRow.Item("ktnid")), 0, 0, 0, "@stoitmid", "@stoadtdtlid", 0, 0, 0, 0, 0, "@docUserNameid", gnBchid)
            ' Moves to the next line's detail id; the header id stays the same for all lines.
            szSQL &= " SET @stoadtdtlid=@stoadtdtlid + 1; " & vbCrLf

        Next

        szPreSQL = ""
        szSQLField = ""
        szSQLValue = ""
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrDocDate", dateDocDate.DateTime, szPreSQL, False)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrCreatedUserDocid", "@docUserNameid", szPreSQL, True)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrMemo", txtMemo.Text.Trim, szPreSQL, False)

        ' The total is read from the formatted text box, so it carries the two-decimal rounding
        ' done by CalTotal.
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrAmt", mdUtil.mdVal(txtTotalAmt.Text), szPreSQL, False)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrRefNo", txtRefNo.Text, szPreSQL, False)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrType", 0, szPreSQL, False)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrDateCreated", "GetDate()", szPreSQL, True)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrRefDocNo", "@stoadthdrRefDocNo", szPreSQL, True)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "stoadthdrid", "@stoadthdrid", szPreSQL, True)
        mdDBUtil.mdDBInstString(szSQLField, szSQLValue, "bchid", gnBchid, szPreSQL, False)

        mdSqlTSql.mdSQLTransInsert(szSQL, "TStoAdtHdr", szSQLField, szSQLValue)

        ' Advances the counter that the document number was built from, inside the same
        ' transaction as the inserts.
        szSQL &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockAdjustment & "; " & vbCrLf

        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        ' The new number becomes the batch's result, which mdSQLTransEndRet returns.
        szSQL &= " Select @stoadthdrRefDocNo " & vbCrLf

        Dim oRet As Object = mdSqlComm.mdSQLTransEndRet(szSQL)
        ' An Integer result is passed over and Save still returns True. A string of up to 14
        ' characters is taken as the document number; a longer one is shown as a message and Save
        ' returns False.
        If TypeOf oRet Is Integer Then
            'Nothing
        Else
            szkId = oRet
            If szkId.Length <= 14 Then
                _stoadthdrRefDocNo = szkId
                _nRefBchid = gnBchid
            Else
                MsgBox(oRet, MsgBoxStyle.Exclamation)
                GoTo Quit_Err
            End If
        End If

        Save = True


' The success path and the error path both end here, so the wait state is cleared.
Quit_Err:
        mdUtil.mdWait(False)
        Exit Function
    End Function

    ''' <summary>
    ''' Adds one line for each row selected in the item picker: adjust quantity 1, rate 1, unit cost
    ''' and line total both equal to the moving average (1 × cost), and the branch balance.
    ''' Afterwards the adjust quantity in the last grid row is put into edit so the user can type
    ''' over the 1.
    ''' </summary>
    Private Sub btItmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmAdd.Click
        Dim dlg As New dlgItmListSel
        dlg._bUseCost = _bShowCost
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim ns As Integer = 0
            Dim drNew As DataRow
            For ns = 0 To dlg.dgLV.SelectedRows.Count - 1
                drNew = _dtList.NewRow
                drNew.Item("stoadtdtlIndex") = GetLastIndex()
                drNew.Item("stoitmid") = dlg.dgLV.SelectedRows(ns).Cells.Item("stoitmid").Value
                drNew.Item("stoitmCode") = dlg.dgLV.SelectedRows(ns).Cells.Item("stoitmCode").Value
                drNew.Item("stoadtdtlItemName") = dlg.dgLV.SelectedRows(ns).Cells.Item("stoitmName").Value
                drNew.Item("UnitName") = IIf(dlg.dgLV.SelectedRows(ns).Cells.Item("UnitName").Value Is DBNull.Value, "", dlg.dgLV.SelectedRows(ns).Cells.Item("UnitName").Value)
                drNew.Item("stoadtdtlUomRate") = 1
                drNew.Item("ktnid") = dlg.dgLV.SelectedRows(ns).Cells.Item("ktnid").Value
                drNew.Item("stoadtdtlQty") = 1
                drNew.Item("stoadtdtlUnitAmt") = mdUtil.mdVal(dlg.dgLV.SelectedRows(ns).Cells.Item("stoitmMvAvg").Value)
                drNew.Item("stoadtdtlLineAmt") = mdUtil.mdVal(dlg.dgLV.SelectedRows(ns).Cells.Item("stoitmMvAvg").Value)
                ' Queries the database once for each selected item.
                drNew.Item("stoadtdtlBalQty") = GetBalQty(dlg.dgLV.SelectedRows(ns).Cells.Item("stoitmid").Value, gnBchid)
                'end item
                _dtList.Rows.Add(drNew)
            Next
            Call CalTotal()
            clsLV.LVAutoColumn(dgLV)
            If dgLV.RowCount > 0 Then
                dgLV.CurrentCell = dgLV.Rows(dgLV.RowCount - 1).Cells("stoadtdtlQty")
                dgLV.BeginEdit(True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Next display index: the highest index in the table plus one, or 1 when the table is empty
    ''' and MAX returns DBNull. Save renumbers the lines anyway.
    ''' </summary>
    Private Function GetLastIndex() As Integer
        'Get Lates LV index, used when add new item
        Dim nRet As Object = _dtList.Compute("MAX(stoadtdtlIndex)", "")
        If IsDBNull(nRet) Then
            Return 1
        Else
            Return nRet + 1
        End If
    End Function

    ''' <summary>
    ''' Sums the adjust quantities and line amounts over _dtList. The amount is shown with two
    ''' decimals, e.g. -10 as -10.00 and 1234.5 as 1,234.50; Save reads the header total back from
    ''' this text.
    ''' </summary>
    Private Sub CalTotal()
        Dim totQty As Decimal = 0
        Dim totAdjAmt As Decimal = 0
        totQty = mdUtil.mdVal(_dtList.Compute("SUM(stoadtdtlQty)", ""))
        totAdjAmt = mdUtil.mdVal(_dtList.Compute("SUM(stoadtdtlLineAmt)", ""))
        txtTotalQty.Text = totQty.ToString("##0.####")
        txtTotalAmt.Text = totAdjAmt.ToString("#,##0.00;-#,##0.00")
    End Sub

    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click
        ' With MultiSelect off, the current row is the one holding the selected cell.
        If dgLV.SelectedCells.Count = 0 Then Exit Sub
        ' Deletes the current line from the table, not only from the grid (Mono's grid removes a bound
        ' row from itself alone). A loaded line stays as Deleted until Save or the template calls
        ' AcceptChanges.
        CType(dgLV.CurrentRow.DataBoundItem, DataRowView).Delete()
        Call CalTotal()
    End Sub

    ''' <summary>
    ''' For a new document the lines are saved first, since PrintInvoice needs the number Save
    ''' stores, and the dialog closes after printing. For a saved document it only reprints.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        If _stoadthdrRefDocNo = "" Then
            If Not Save() Then
                Exit Sub
            End If

            Call PrintInvoice()

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Call PrintInvoice()
        End If
    End Sub

    ''' <summary>
    ''' Current stock of an item in a branch, as the sum of its stock transaction quantities; with
    ''' no transactions the sum is 0. A failure is logged and 0 is returned, because the result was
    ''' set to 0 first and the GoTo skips the Return.
    ''' </summary>
    Private Function GetBalQty(ByVal stoitmid As Integer, ByVal bchid As Integer) As Decimal
        Dim RetVal As Object
        Dim szSQL As String
        GetBalQty = 0
        Try
            szSQL = ""
            szSQL &= " SELECT ISNULL(SUM(StoTransQty),0) FROM TStoTrans WHERE stoitmid=" & stoitmid & " AND bchid=" & bchid & " ; " & vbCrLf
            RetVal = mdSqlComm.mdSQLTransEndRet(szSQL)
        Catch ex As Exception
            clsCommon.LogException("dlgStoAdjInfo.GetBalQty Error", ex)
            GoTo Quit_Err
        End Try
        Return mdUtil.mdVal(RetVal)
Quit_Err:
        Exit Function

    End Function


    ''' <summary>
    ''' Loads the company, header and detail for the current number and branch as three result sets,
    ''' renamed to the table names the report uses. Does nothing without a number.
    ''' </summary>
    Private Sub PrintInvoice()
        If _stoadthdrRefDocNo = "" Then
            Exit Sub
        End If
        Dim ds As New DataSet
        Dim szSQL As String = ""
        szSQL &= " Select * from TCompany ; " & vbCrLf
        szSQL &= " Select * from VStoAdtHdr where bchid=" & _nRefBchid & " AND stoadthdrRefDocNo='" & Replace(_stoadthdrRefDocNo, "'", "''") & "' ; " & vbCrLf
        szSQL &= " Select * from VStoAdtDtl where bchid=" & _nRefBchid & " AND stoadthdrRefDocNo='" & Replace(_stoadthdrRefDocNo, "'", "''") & "' order by stoadtdtlIndex; " & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds)
        ds.Tables(0).TableName = "CompanyInfo"
        ds.Tables(1).TableName = "Header"
        ds.Tables(2).TableName = "Detail"

        Dim rpt As New clsPrintDevRpt
        ' Registry value '1' opens the report designer first, and printing still follows, since
        ' only '2' takes the other branch. '2' passes False as the first flag; every other value
        ' passes True.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            rpt.DevReportDesign(Me, ds, clsXmlSto.enumXmlStoType.TypeStockAdjustmentInvoice)
        End If
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            rpt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeStockAdjustmentInvoice, False, False)
        Else
            rpt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeStockAdjustmentInvoice, True, False)
        End If

    End Sub

    ''' <summary>
    ''' Writes the unsaved lines and header fields as XML for LoadXmlTemplete; the table and column
    ''' names must match what it reads. Works only for a new document.
    ''' </summary>
    Private Sub btSaveTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaveTemp.Click
        If _stoadthdrRefDocNo <> "" Then
            Exit Sub
        End If

        Dim drHdr As DataRow
        Dim ds As New DataSet("TStoAdt")

        Try
            ' Accepting first removes the deleted lines, so they are not copied into the template.
            _dtList.AcceptChanges()
            'Create Header Tab
            ds.Tables.Add("TStoAdtHdr")

            ' A copy is added, so that placing it in this DataSet and renaming it leave _dtList
            ' untouched.
            ds.Tables.Add(_dtList.Copy)
            ds.Tables(1).TableName = "TStoAdtDtl"

            ds.Tables("TStoAdtHdr").Columns.Add("stoadthdrDocDate", System.Type.GetType("System.DateTime"))
            ds.Tables("TStoAdtHdr").Columns.Add("stoadthdrRefNo", System.Type.GetType("System.String"))
            ds.Tables("TStoAdtHdr").Columns.Add("stoadthdrMemo", System.Type.GetType("System.String"))

            drHdr = ds.Tables("TStoAdtHdr").NewRow
            drHdr("stoadthdrDocDate") = dateDocDate.DateTime
            drHdr("stoadthdrRefNo") = txtRefNo.Text.Trim
            drHdr("stoadthdrMemo") = txtMemo.Text.Trim

            ds.Tables("TStoAdtHdr").Rows.Add(drHdr)

            Try
                ' An error deleting the old file is ignored here; a failure to write is logged by
                ' the outer handler.
                If System.IO.File.Exists(_szTempFolder) Then
                    System.IO.File.Delete(_szTempFolder)
                End If
            Catch ex As Exception
            End Try
            ds.WriteXml(_szTempFolder)

            MsgBox(mdTools.mdGetLangString("Global", "SaveTempleteSuccessful"), MsgBoxStyle.Information)
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "Error on Stock Adjustment - Save Templete ")
        End Try
    End Sub

    ''' <summary>
    ''' Imports counted quantities from a text file of item codes. The first non-blank line sets the
    ''' format for the whole file: with a comma, each line is 'code,qty' (e.g. 'A100, 5'); without
    ''' one, a code line is followed by a quantity line. Failed lines are collected into one
    ''' message. Each code is looked up through the scan control and added as a line whose actual
    ''' quantity is the file value, then recalculated so that the adjust quantity becomes actual
    ''' minus balance.
    ''' </summary>
    Private Sub btLoadFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLoadFromFile.Click

        Dim dlg As New OpenFileDialog
        dlg.RestoreDirectory = False
        dlg.DefaultExt = "*.txt"
        dlg.Filter = "Text File|*.txt"
        dlg.Multiselect = False ' Single Selection
        If dlg.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        End If
        '******LOAD IIR
        mdUtil.mdWait(True)
        Dim szErr As String = ""

        Dim listItem As New Dictionary(Of String, Decimal)
        Dim fileName As String = dlg.FileName

        Dim nMode As Integer = 0
        Using objReader As StreamReader = New StreamReader(fileName)

            ' Peek returns -1 at end of file.
            Do While objReader.Peek <> -1
                Dim sLine As String = objReader.ReadLine
                If sLine = "" Then


                Else
                    If nMode = 0 Then
                        If sLine.Contains(",") Then
                            nMode = 1
                        Else
                            nMode = 2
                        End If
                    End If

                    Dim sQty As String
                    If nMode = 1 Then
                        If sLine.Contains(",") Then
                            Try
                                ' Text after a second comma is dropped: 'A100,5,x' gives quantity
                                ' 5.
                                sQty = sLine.Split(",")(1).Trim
                                sLine = sLine.Split(",")(0).Trim
                            Catch ex As Exception
                                If szErr <> "" Then
                                    szErr &= vbCrLf
                                End If
                                szErr = szErr & sLine & " : Invalid Format. " & ex.Message
                                Continue Do
                            End Try
                        Else
                            If szErr <> "" Then
                                szErr &= vbCrLf
                            End If
                            szErr = szErr & sLine & " : Invalid Format. Must have comma seperator."
                            Continue Do
                        End If
                    Else
                        ' The quantity is the next line, read directly, so a blank line there is
                        ' not skipped. At end of file ReadLine returns Nothing, which VB compares
                        ' equal to an empty string, so it counts as empty.
                        sQty = objReader.ReadLine
                        If sQty = "" Then
                            If szErr <> "" Then
                                szErr &= vbCrLf
                            End If
                            szErr = szErr & sLine & " : Quantity Empty"
                            Continue Do
                        End If
                    End If

                    Dim dQty As Decimal = 0
                    Try
                        dQty = CDec(mdUtil.mdVal(sQty))
                    Catch ex As Exception
                        If szErr <> "" Then
                            szErr &= vbCrLf
                        End If
                        szErr = szErr & sLine & " : Error Quantity Value : " & sQty
                        Continue Do
                    End Try

                    ' A code listed twice keeps only its last quantity; the two are not added
                    ' together.
                    If listItem.ContainsKey(sLine.Trim) Then
                        listItem.Item(sLine.Trim) = dQty
                    Else
                        listItem.Add(sLine.Trim, dQty)
                    End If

                End If

            Loop
        End Using
        '******END LOAD TXT
        Dim nl As Integer = 0
        'ADD qty
        For nk As Integer = 0 To listItem.Count - 1
            ' The key and value collections enumerate in the same order, so the same position
            ' gives a code and its quantity.
            Dim szCode As String = listItem.Keys(nk)
            Dim nQty As Decimal = listItem.Values(nk)

            Console.WriteLine("Code : " & szCode & " , Qty : " & nQty.ToString)

            Dim drRes As DataTable = CtrlItemScan1.FindItem(szCode)
            If drRes Is Nothing Then
                If szErr <> "" Then
                    szErr &= vbCrLf
                End If
                szErr = szErr & szCode & " : Item Not Found"
            Else
                Dim drNew As DataRow = _dtList.NewRow
                drNew.Item("stoadtdtlIndex") = GetLastIndex()
                drNew.Item("stoitmid") = drRes.Rows(0).Item("stoitmid")
                drNew.Item("stoitmCode") = drRes.Rows(0).Item("stoitmCode")
                drNew.Item("stoadtdtlItemName") = drRes.Rows(0).Item("stoitmName")
                drNew.Item("UnitName") = IIf(drRes.Rows(0).Item("UnitName") Is DBNull.Value, "", drRes.Rows(0).Item("UnitName"))
                drNew.Item("stoadtdtlUomRate") = IIf(drRes.Rows(0).Item("stoitmuomRate") Is DBNull.Value, 1, drRes.Rows(0).Item("stoitmuomRate"))
                drNew.Item("ktnid") = drRes.Rows(0).Item("ktnid")
                ' The file quantity is the counted actual; DoRowCal fills in the adjust quantity.
                drNew.Item("stoadtdtlEstQty") = nQty
                drNew.Item("stoadtdtlUnitAmt") = mdUtil.mdVal(drRes.Rows(0).Item("Price"))
                drNew.Item("stoadtdtlLineAmt") = 0
                drNew.Item("stoadtdtlBalQty") = GetBalQty(drRes.Rows(0).Item("stoitmid"), gnBchid)
                'end item
                _dtList.Rows.Add(drNew)

                _bEstRow = True
                ' Points DoRowCal at the grid row that shows the row just added.
                _nLVDirtyRow = dgLV.RowCount
                ' Starts from the last grid row and searches for the one bound to drNew, since a
                ' sorted grid need not show it last.
                For Each gvRow As DataGridViewRow In dgLV.Rows
                    If CType(gvRow.DataBoundItem, DataRowView).Row Is drNew Then
                        _nLVDirtyRow = gvRow.Index + 1
                    End If
                Next
                ' Each imported line gets adjust = actual × rate − balance, e.g. 10 counted at
                ' rate 1 against a balance of 7 gives 3.
                DoRowCal()

            End If
        Next

        clsLV.LVAutoColumn(dgLV)

        If szErr <> "" Then
            MsgBox(szErr, MsgBoxStyle.Exclamation)
        End If
        mdUtil.mdWait(False)

    End Sub

    ''' <summary>
    ''' Adds a scanned item as a line: the scanned quantity is the adjust quantity, the line total
    ''' is quantity × price, and the branch balance is looked up. Exceptions raised while building
    ''' the line are caught without a message.
    ''' </summary>
    Private Sub CtrlItemScan1_ItemFound(ByVal sender As Object, ByVal drRet As System.Data.DataRow) Handles CtrlItemScan1.ItemFound
        If drRet Is Nothing Then Exit Sub

        Try
            Dim drNew As DataRow = _dtList.NewRow
            drNew.Item("stoadtdtlIndex") = GetLastIndex()

            drNew.Item("stoitmid") = drRet("stoitmid")
            drNew.Item("stoitmCode") = drRet("stoitmCode")
            drNew.Item("stoadtdtlItemName") = drRet("stoitmName")
            drNew.Item("UnitName") = IIf(drRet("UnitName") Is DBNull.Value, "", drRet("UnitName"))
            ' A missing rate counts as 1.
            drNew.Item("stoadtdtlUomRate") = IIf(drRet("stoitmuomRate") Is DBNull.Value, 1, drRet("stoitmuomRate"))
            drNew.Item("ktnid") = drRet("ktnid")
            drNew.Item("stoadtdtlQty") = mdUtil.mdVal(drRet("Qty"))
            drNew.Item("stoadtdtlUnitAmt") = mdUtil.mdVal(drRet("Price"))
            drNew.Item("stoadtdtlLineAmt") = mdUtil.mdVal(drRet("Qty")) * drRet("Price")
            drNew.Item("stoadtdtlBalQty") = GetBalQty(drRet("stoitmid"), gnBchid)

            _dtList.Rows.Add(drNew)

            Call CalTotal()
            clsLV.LVAutoColumn(dgLV)

        Catch ex As Exception

        End Try
    End Sub

End Class
