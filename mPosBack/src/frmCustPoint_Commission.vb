' Lists commission on customer point transactions for a chosen date range, and lets the user
' print, design, manage or export that list. Load fills the branch picker only when gnBchid is
' 9999, then InitList defines the grid columns, creates an empty _dtList and calls InitVal to set
' the dates, the customer picker and the export formats. The search button builds one SQL query
' from the pickers and refills _dtList in place, and the grid binds to that table only once. Print
' and design wrap a copy of _dtList with company and header tables, while export writes the grid
' itself.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Public Class frmCustPoint_Commission

    ''' <summary>
    ''' Shared by the grid, the reports and export. It has no columns until the first search fills
    ''' it, and the print and design buttons rely on that to tell whether a search has run.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Private _szConString As String
    Private _nCstid As Integer = 0
    ''' <summary>
    ''' Sets _gcClass to Nothing after disposing it, so a repeated closing event does not dispose it
    ''' twice.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        mdTools.mdChgCulture(Me, GetType(frmCustPoint_Commission))

        '--- LookUpEdit Branch.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Dim dtRow As DataRow
            Dim szSQL As String = " Select bchinfoid,bchinfoName, bchinfoCode from TBchInfo where " & _
                                    " bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "

            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            ' The "(All)" row takes id -1 and is inserted at index 0 so it lists first. EditValue
            ' -1 selects it, and DoSch_TransAll adds no branch filter for -1.
            dtRow = ds.Tables(0).NewRow
            dtRow("bchinfoid") = -1
            dtRow("bchinfoCode") = "(All)"
            dtRow("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dtRow, 0)
            Me.sluBch.Properties.DataSource = ds.Tables(0)
            Me.sluBch.Properties.ValueMember = "bchinfoid"
            Me.sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoCode", _
                                        mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoName", _
                                        mdTools.mdGetLangString("Global", "Name", ""), True, False)
            ' With the text editor disabled, a value can only come from the list, so EditValue is
            ' always a bchinfoid or -1.
            Me.sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            Me.sluBch.EditValue = -1
        Else
            Me.lbBch.Visible = False
            Me.sluBch.Visible = False
        End If

        InitList()

        ' glUsrRptLevel is a set of bit flags, and each button appears only when its bit is set.
        ' The export label, combo and button all share the export bit.
        Me.btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        Me.btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        Me.lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        Me.cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        Me.btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
    End Sub
    ''' <summary>
    ''' The tables get fixed names (TCompany, ItemTransactionList and ReportInfo) so the report
    ''' always receives the same table names, whatever the SQL returns.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim szSQL As String
        Dim ds As New DataSet
        Dim dtRow As DataRow

        szSQL = ""
        ' Single quotes in the user name are doubled so that it stays inside the SQL string
        ' literal. GETDATE supplies the server's current time as Now.
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & Replace(mdConst.glUsrName, "'", "''") & "' as UserLogon " & _
                        "from TCompany ; " & vbCrLf

        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ' The copy gives the report a snapshot, so a later search that clears and refills _dtList
        ' does not change a report already built.
        ds.Tables.Add(_dtList.Copy())
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        dtRow = ds.Tables("ReportInfo").NewRow
        dtRow("SummaryReportName") = "Commission Report"
        dtRow("DetailReportName") = "Commission Report"
        ' Uses today's local date, not the searched range.
        dtRow("SearchingDate") = "As At " + Format(Now(), "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dtRow)

        Return ds
    End Function
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim rptTool As clsRptDesigner

        ' Zero columns means no search has run yet. After a search that finds no rows the columns
        ' do exist, so the designer still opens, on an empty list.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptTool = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointCommissionList, 0)
        ' When no report is chosen, SelectReportid returns False and nothing runs.
        If rptTool.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        rptTool.Run(ReportDataSet())
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rptTool As clsRptDesigner
        Dim xtraRpt As DevExpress.XtraReports.UI.XtraReport


        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptTool = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointCommissionList, 0)
        If rptTool.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' The stored layout is loaded first, and fresh data from ReportDataSet is then attached
        ' before the preview opens.
        xtraRpt = rptTool.LoadRpt()
        xtraRpt.DataSource = ReportDataSet()
        xtraRpt.ShowPreview()
    End Sub
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim xtraReportManage As dlgRptSelect, dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptCustPointCommissionList)
        ' The manage dialog opens only when stored reports of this type exist. With none, the
        ' click does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            xtraReportManage = New dlgRptSelect
            xtraReportManage._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustPointCommissionList
            xtraReportManage._dsXmlSto = dsXmlSto
            xtraReportManage._Action = dlgRptSelect.enumAction.Manage
            If xtraReportManage.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    Public Sub InitList()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        ' Group footers are always shown, so the sum footers set below stay visible when rows are
        ' grouped.
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways
        _dtList = New DataTable

        '-- Date
        col = gvList.Columns.AddField("trnhdrCreateDate")
        col.FieldName = "trnhdrCreateDate"
        col.Caption = "Create Date"
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = mdConst.gszDateTimeShortFormat
        col.Visible = True

        '-- Receipt
        col = gvList.Columns.AddField("trnhdrRcpStr")
        col.FieldName = "trnhdrRcpStr"
        col.Caption = "Receipt No"
        col.Visible = True

        col = gvList.Columns.AddField("cstDispName")
        col.FieldName = "cstDispName"
        col.Caption = "Customer Name"
        col.Visible = True

        '-- RoundAmt
        col = gvList.Columns.AddField("trnhdrRoundAmt")
        col.FieldName = "trnhdrRoundAmt"
        col.Caption = "Round Amt"
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' Shows two decimals with thousand separators, for example -1234.5 appears as -1,234.50.
        col.DisplayFormat.FormatString = "#,##0.00;-#,##0.00"
        col.Visible = True

        '--- CommAmt
        col = gvList.Columns.AddField("trnhdrCommAmt")
        col.FieldName = "trnhdrCommAmt"
        col.Caption = "Commission Amt"
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "#,##0.00;-#,##0.00"
        col.Visible = True

        col = gvList.Columns.AddField("bchinfoName")
        col.FieldName = "bchinfoName"
        col.Caption = "Company"
        col.Visible = True

        If Not gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") Is Nothing Then
            ' The footer uses the currency format {0:c2}, so totals carry the culture's currency
            ' symbol while the cells show plain numbers.
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrRoundAmt", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrCommAmt") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrCommAmt", "{0:c2}")
        End If

        InitVal()
    End Sub
    Private Sub InitVal()
        cbDateType.Properties.Items.Add("Receipt Date")
        cbDateType.Properties.Items.Add("Create Date")
        ' DoSch_TransAll compares the selected text with "Create Date", so index 0 means a filter
        ' on trnhdrDateTrans.
        cbDateType.SelectedIndex = 0
        cbDateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' Defaults to the whole current month. Adding one month to day 1 and going back one day
        ' gives the true last day, for example 28 for February in a non-leap year.
        Dim dtNow As DateTime = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtNow
        dpTo.Value = dtNow.AddMonths(1).AddDays(-1)

        Dim ds As New DataSet
        Dim dtRow As DataRow
        ' Only active customers of this branch appear, excluding cstid 1. This matches the search
        ' query's cstid>1 condition.
        Dim szSQL As String = " Select cstid, cstDispName, cstCardNum, cstTel from TCst where" _
                            & " bchid=" & gnBchid & " and cstid<>1 AND cstActive=1 order by cstDispName ; "

        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        dtRow = ds.Tables(0).NewRow
        dtRow("cstid") = -1
        dtRow("cstDispName") = "(All)"
        dtRow("cstCardNum") = "(All)"
        dtRow("cstTel") = "(All)"
        ds.Tables(0).Rows.InsertAt(dtRow, 0)
        Me.sluCst.Properties.DataSource = ds.Tables(0)
        Me.sluCst.Properties.ValueMember = "cstid"
        Me.sluCst.Properties.DisplayMember = "cstDispName"
        clsDevEx.SearchlookupeditAddColumn(Me.sluCstView, "cstDispName", _
                                    mdTools.mdGetLangString("Global", "Name", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(Me.sluCstView, "cstCardNum", _
                                    mdTools.mdGetLangString("Global", "CardNumTxt", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(Me.sluCstView, "cstTel", _
                                    mdTools.mdGetLangString("Global", "TelNo", ""), True, False)
        Me.sluCst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.sluCst.EditValue = -1

        ' These texts must match the strings btExport_Click compares against, or export does
        ' nothing.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub
    ''' <summary>
    ''' Builds the query from a template held in a CDATA section so the multi-line SQL can be
    ''' written as a literal. xElem.Value returns the raw text, where {0} takes the extra WHERE
    ''' conditions and {1} the rate expression.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim sz As String
        Dim szWhr As String
        Dim szRate As String
        Dim szGeneralSQL As String

        Dim xmlns As XNamespace = XNamespace.Get("")
        Dim xElem As XElement = New XElement(xmlns + "a")

        szWhr = ""
        ' Commission is trnhdrPointPrice times @Rate cast to money. For example, a point price of
        ' 250 at rate 0.01 gives 2.50. Only rows with cstid above 1, a nonzero point price and
        ' trnhdrCstSchType 1 or 2 are returned, sorted by branch name, customer and transaction
        ' id.
        xElem.Add(New XCData(
        "
DECLARE @Rate money
SET @Rate=({1})

SELECT	trnhdrid, trnhdrCreateDate, trnhdrTotalAmt, trnhdrRoundAmt, cstDispName, cstid, 
		trnhdrDateTrans, VTrnHdr.bchid, trnhdrGrossAmt, CAST((trnhdrPointPrice*@Rate) as money) as trnhdrCommAmt,
		trnhdrRcpStr, TBchInfo.bchinfoCode, TBchInfo.bchinfoName   
FROM VTrnHdr LEFT JOIN TBchInfo ON VTrnHdr.bchid=TBchInfo.bchinfoid AND VTrnHdr.bchid=TBchInfo.bchid
WHERE cstid>1 AND trnhdrPointPrice<>0 AND trnhdrCstSchType IN (1,2) {0}
ORDER BY TBchInfo.bchinfoName, cstDispName, trnhdrid
     "))
        szGeneralSQL = xElem.Value

        ' For create date, SQLGetDayShiftedTime supplies the whole condition after the column
        ' name. Otherwise trnhdrDateTrans is compared with BETWEEN, using both picker values.
        If cbDateType.SelectedItem = "Create Date" Then
            szWhr = szWhr & "AND VTrnHdr.trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
        Else
            szWhr = szWhr & "AND VTrnHdr.trnhdrDateTrans BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value, False) & " "
        End If

        '-- gnBchid = 9999 (HQ), else normal shop.
        If gnBchid = 9999 Then
            ' The branch filter applies only when gnBchid is 9999 and a branch other than "(All)"
            ' is chosen.
            If Me.sluBch.EditValue <> -1 Then
                szWhr = szWhr + (" AND VTrnHdr.bchid=" & Me.sluBch.EditValue)
            End If
        End If
        If Me.sluCst.EditValue <> -1 Then
            szWhr = szWhr + (" AND VTrnHdr.cstid=" & Me.sluCst.EditValue)
        End If


        ' The rate is either the fixed literal 0.01, when the key code matches, or a subquery
        ' reading comMoney for comid 6 of this branch. Both forms fit inside SET @Rate=(...). If
        ' the subquery finds no row, @Rate is NULL and every trnhdrCommAmt comes back NULL.
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            szRate = "0.01"
        Else
            szRate = String.Format("Select comMoney FROM TSyncCommon WHERE comid={0} and bchid={1}", 6, gnBchid)
        End If
        sz = String.Format(szGeneralSQL, szWhr, szRate)

        mdUtil.mdWait(True)
        ' Clear drops the rows but keeps the columns, and the fill reuses them. The grid is bound
        ' only on the first search, and later fills update the already bound table.
        _dtList.Clear()
        mdSqlComm.mdSQLFillData(sz, _dtList, Nothing)
        If Me.gcList.DataSource Is Nothing Then
            Me.gcList.DataSource = _dtList
        End If

        mdUtil.mdWait(False)
    End Sub
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim szPath As String

        ' Nothing is exported when the last search returned no rows.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim sa As SaveFileDialog = New SaveFileDialog()

        ' Each format shows a save dialog owned by the form's owner and returns on Cancel. If no
        ' format is selected, no branch matches and nothing happens.
        If cbExport.Text = "CSV" Then
            sa.RestoreDirectory = False
            sa.DefaultExt = "*.csv"
            sa.Filter = "CSV File|*.csv"
            If sa.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szPath = sa.FileName
            gcList.ExportToCsv(szPath)

        ElseIf cbExport.Text = "PDF" Then
            sa.RestoreDirectory = False
            sa.DefaultExt = "*.PDF"
            sa.Filter = "PDF File|*.PDF"
            If sa.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szPath = sa.FileName
            gcList.ExportToPdf(szPath)

        ElseIf cbExport.Text = "Text" Then
            sa.RestoreDirectory = False
            sa.DefaultExt = "*.TXT"
            sa.Filter = "TXT File|*.TXT"
            If sa.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szPath = sa.FileName
            gcList.ExportToText(szPath)

        ElseIf cbExport.Text = "XLS" Then
            sa.RestoreDirectory = False
            sa.DefaultExt = "*.XLS"
            sa.Filter = "XLS File|*.XLS"
            If sa.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szPath = sa.FileName
            gcList.ExportToXls(szPath)

        ElseIf cbExport.Text = "XLSX" Then
            sa.RestoreDirectory = False
            sa.DefaultExt = "*.XLSX"
            sa.Filter = "XLSX File|*.XLSX"
            If sa.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szPath = sa.FileName
            gcList.ExportToXlsx(szPath)

        End If

    End Sub
End Class
