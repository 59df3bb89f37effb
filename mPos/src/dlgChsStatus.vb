' Shows a read-only grid with one row per chrtrn batch that has a single type 1 or 2 row, listing
' who opened it, when, its money totals and a computed CashInHand. On load the form is localized,
' the multi-cashier mode is read, the grid is styled, and the shared _dtList gets its columns and
' is bound before LoadDetail fills it. That order matters: the header setup looks up bound columns
' by name, and the merge keeps only columns _dtList already has. The OK button just closes the
' dialog.
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms.DataGridViewCellStyle

Public Class dlgChsStatus
    ''' <summary>
    ''' Holds the rows the grid shows; InitListItem defines its columns once and LoadDetail replaces
    ''' its rows, dropping result columns it lacks.
    ''' </summary>
    Private _dtList As New DataTable
    ''' <summary>
    ''' Read once on load; it decides how the MachineName column is labelled and whether the user
    ''' column is shown.
    ''' </summary>
    Private _nMultiCashierType As enumMultiCashierType

    Private Sub btOK_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' The dialog always closes with Cancel, so a caller that tests for OK never gets it;
        ' nothing is saved here.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChsView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgChsStatus))

        _nMultiCashierType = clsCommon.MultiCashierType

        InitListStyle(dgLVCashIn)
        InitListItem(_dtList, dgLVCashIn)

        ' Must come after InitListItem: merged into a table with no columns, the rows would carry
        ' no values.
        LoadDetail()
    End Sub
    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(CType(Me, System.Windows.Forms.Form), sender, e)

    End Sub
    Private Sub InitListStyle(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        'force set rows height
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.AllowUserToResizeRows = False
        ' With ReadOnly set below, the user can select only one cell at a time and cannot edit it.
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True

        dgLV.RowTemplate.MinimumHeight = 40

    End Sub

    Private Sub InitListItem(ByRef lcdtList As DataTable, ByVal dgLV As DataGridView)
        Dim dgvTmp As DataView

        ' The view wraps the same table, so columns added after it is created still appear in it
        ' and in the grid.
        dgvTmp = New DataView(lcdtList)

        lcdtList.Columns.Add("MachineName", Type.GetType("System.String"))
        lcdtList.Columns.Add("OpeningUserName", Type.GetType("System.String"))
        lcdtList.Columns.Add("OpeningTime", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("TotalOpenCash", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TotalSkim", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TotalExpenses", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("TotalCashSales", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("CashInHand", Type.GetType("System.Decimal"))

        dgvTmp.AllowNew = True
        ' Binding while AutoGenerateColumns is still true creates one grid column per table
        ' column, named after it; turning it off afterwards keeps those columns, which is what
        ' lets the Columns.Item lookups below succeed.
        dgLV.DataSource = dgvTmp
        dgLV.AutoGenerateColumns = False

        ' In MachineName mode the two name columns get separate headers; otherwise the first
        ' column is labelled Cashier and the user name column is hidden.
        If _nMultiCashierType = enumMultiCashierType.MachineName Then
            dgLV.Columns.Item("MachineName").HeaderText = mdTools.mdGetLangString(Me.Name, "MachineName", "")
            dgLV.Columns.Item("OpeningUserName").HeaderText = mdTools.mdGetLangString(Me.Name, "User", "")
        Else
            dgLV.Columns.Item("MachineName").HeaderText = mdTools.mdGetLangString(Me.Name, "Cashier", "")
            dgLV.Columns.Item("OpeningUserName").Visible = False
        End If
        dgLV.Columns.Item("OpeningTime").HeaderText = mdTools.mdGetLangString(Me.Name, "OpeningTime", "")
        dgLV.Columns.Item("OpeningTime").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns.Item("OpeningTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns.Item("OpeningTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns.Item("OpeningTime").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns.Item("TotalOpenCash").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalOpenCash", "")
        ' Two decimals with thousands separators, e.g. 1234.5 shows as 1,234.50 and -1234.5 as
        ' -1,234.50.
        dgLV.Columns.Item("TotalOpenCash").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns.Item("TotalOpenCash").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalOpenCash").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalOpenCash").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns.Item("TotalSkim").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalSkim", "")
        dgLV.Columns.Item("TotalSkim").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns.Item("TotalSkim").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalSkim").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalSkim").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns.Item("TotalExpenses").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalExpenses", "")
        dgLV.Columns.Item("TotalExpenses").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns.Item("TotalExpenses").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalExpenses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalExpenses").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns.Item("TotalCashSales").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalCashSales", "")
        dgLV.Columns.Item("TotalCashSales").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns.Item("TotalCashSales").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalCashSales").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("TotalCashSales").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns.Item("CashInHand").HeaderText = mdTools.mdGetLangString(Me.Name, "CashInHand", "")
        dgLV.Columns.Item("CashInHand").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns.Item("CashInHand").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("CashInHand").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns.Item("CashInHand").SortMode = DataGridViewColumnSortMode.NotSortable


        ' Alternate rows get a light tint to make wide rows easier to follow.
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub LoadDetail()
        Dim ds As DataSet
        Dim szSQL As String

        ds = New DataSet
        ' The temp table starts with each type 1 row from VChrTrn whose batch has exactly one type
        ' 1 or 2 row in TChrTrn, so a batch with a second such row is left out; the money columns
        ' start at zero and the UPDATE fills them. ISNULL makes a batch with no matching rows
        ' total 0 instead of NULL. Sales count type 1 payments on header types 1, 2, 6 and 7 for
        ' the same branch and machine with a header id above chrtrnLasttrnhdrid. CashInHand adds
        ' all four, e.g. 100 open, 20 skim, 5 expenses and 300 sales give 425, so stored signs
        ' decide what lowers it.
        szSQL = <a><![CDATA[
IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

SELECT      MachineName, chrtrnUserName as 'OpeningUserName', chrtrnCreateTime as 'OpeningTime',
            CAST(0 as money) AS 'TotalOpenCash', CAST(0 as money) AS 'TotalSkim', CAST(0 as money) AS 'TotalExpenses', 
            CAST(0 as money) AS TotalCashSales, CAST(0 as money) AS CashInHand, chrtrnBatch, chrtrnLasttrnhdrid, chrtrnMachineNameid, bchid
INTO        #temptable
FROM        VChrTrn 
WHERE       chrtrnType=1 AND chrtrnBatch IN (SELECT chrtrnBatch FROM TChrTrn WHERE chrtrnType IN (1,2) GROUP BY chrtrnBatch HAVING COUNT(*)=1)
ORDER BY    chrtrnCreateTime


UPDATE  #temptable
SET     TotalCashSales=(SELECT ISNULL(SUM(trnpymAmt),0) FROM VTrnPym 
                                where trnhdrType IN (1,2,6,7) AND VTrnPym.bchid=#temptable.bchid AND VTrnPym.trnpymType=1
                                AND trnhdrid>chrtrnLasttrnhdrid AND trnhdrMachineNameid=chrtrnMachineNameid),
        TotalOpenCash=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType IN (1,5) AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid),
        TotalExpenses=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType=3 AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid),
        TotalSkim=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType=4 AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid)
        
UPDATE  #temptable SET CashInHand=TotalCashSales+TotalOpenCash+TotalExpenses+TotalSkim

SELECT * FROM #temptable

DROP TABLE #temptable
 ]]></a>.Value

        ' The batch returns a single result set, read below as the first table of ds.
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' Clearing first keeps a reload from adding rows twice, since _dtList has no key for Merge
        ' to match rows on.
        _dtList.Clear()
        ' MissingSchemaAction.Ignore drops the helper columns chrtrnBatch, chrtrnLasttrnhdrid,
        ' chrtrnMachineNameid and bchid, so only the eight defined columns reach the grid.
        _dtList.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)

        ' Runs after the rows are in place so column sizing can see the loaded values.
        clsLV.LVAutoColumn(dgLVCashIn)
    End Sub
End Class
