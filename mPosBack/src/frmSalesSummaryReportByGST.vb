' Shows a daily summary of tax amounts grouped by date, tax code and tax percent, for either sales
' transactions or goods-receipt documents depending on _nType. Load optionally builds a branch
' picker, then InitListSales or InitListPurchase creates the columns of _dtList, binds the grid
' and calls InitVal to preset the date range. A search builds a WHERE clause from the dates, type
' and branch, inserts it into szDailySales or szDailyPurchase, and refills _dtList. Print and
' design both receive the data set from ReportDataSet; export writes the grid to a file. _nType
' must be set before the form loads, because it chooses the columns, the query and the report
' type.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI

Public Class frmSalesSummaryReportByGST
    ''' <summary>
    ''' Sales or Purchase. Every test compares against Sales only, so an unset value of 0 is treated
    ''' as Purchase.
    ''' </summary>
    Public _nType As enumViewType
    ''' <summary>
    ''' Created by InitListSales or InitListPurchase and bound to gcList. Its column names match the
    ''' grid field names and the aliases returned by the two queries below.
    ''' </summary>
    Dim _dtList As DataTable
    Private _nRptType As clsXmlSto.enumXmlStoType ' Report type

    ''' <summary>
    ''' Maps each synthetic group id (-2, -3, ...) in the branch picker to a comma-separated list of
    ''' bchinfoid values. DoSch_TransAll reads it when the picker value is below -1.
    ''' </summary>
    Dim _htSchBch As New Hashtable

    ''' <summary>
    ''' Runs once per form. It fills the branch picker first, then sets up the list for the view
    ''' type, which also fixes _nRptType before any report button can be used.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sSQL As String

        mdTools.mdChgCulture(Me, GetType(frmSalesSummaryReportByGST))

        ' Initial Branch Tree Level
        If mdConst.gnBchid = 9999 Then
            Dim dsData As New DataSet
            Dim dtRows(), dtRow As DataRow
            Dim nInd, nIndex, nBchid As Integer
            Dim szBchid, szBchname As String

            ' Two result sets are returned: table 0 holds the active branch rows, and table 1
            ' holds each distinct (bchinfoIsBranch, bchinfoComName) pair among them.
            sSQL = " Select bchinfoid,bchinfoName,bchinfoCode,bchinfoIsBranch, bchinfoComName" & _
                    " from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            sSQL = sSQL & " Select bchinfoIsBranch, bchinfoComName" & _
                    " from TBchInfo where bchid=" & gnBchid & " and bchinfoActive=1" & _
                    " GROUP BY bchinfoIsBranch, bchinfoComName ; "
            mdSqlComm.mdSQLFillData(sSQL, dsData, Nothing)

            ' Group entries are only added when more than one distinct pair exists. With a single
            ' pair, the picker holds "(All)" plus the individual rows.
            If dsData.Tables(1).Rows.Count > 1 Then
                ' Group ids start at -2 and count down, because -1 is reserved for "(All)". For
                ' example, three pairs that all match rows get -2, -3 and -4.
                nInd = -2
                For nIndex = 0 To dsData.Tables(1).Rows.Count - 1
                    dtRow = dsData.Tables(1).Rows(nIndex)
                    ' Finds the branch rows belonging to this pair. The company name is passed
                    ' through mdSQLMkStr before it is placed in the filter expression.
                    dtRows = dsData.Tables(0).Select("bchinfoComName='" & mdSQLMkStr(dtRow!bchinfoComName) & "' AND bchinfoIsBranch=" & dtRow!bchinfoIsBranch)
                    If dtRows.Length > 0 Then
                        ' ------------
                        ' Get Org
                        szBchid = ""
                        ' Joins the matching ids. For example, rows 5 and 7 give "5,7", which
                        ' later goes into an IN list.
                        For nBchid = 0 To dtRows.Length - 1
                            If szBchid <> "" Then szBchid += ","
                            szBchid += CStr(dtRows(nBchid)!bchinfoid)
                        Next
                        _htSchBch.Add(nInd, szBchid)
                        ' ------------
                        ' Get Name
                        szBchname = ""
                        ' A blank company name falls back to a generic label chosen by the branch
                        ' flag.
                        If dtRow!bchinfoComName = "" Then
                            If dtRow!bchinfoIsBranch = True Then
                                szBchname = "All Branch"
                            Else
                                szBchname = "All Franchise"
                            End If
                        Else
                            szBchname = "All " & dtRow!bchinfoComName
                        End If
                        ' Each group row is inserted at position 0, so later groups end up above
                        ' earlier ones; -3 is listed before -2.
                        dtRow = dsData.Tables(0).NewRow
                        dtRow!bchinfoid = nInd
                        dtRow!bchinfoCode = szBchname
                        dtRow!bchinfoName = szBchname
                        dsData.Tables(0).Rows.InsertAt(dtRow, 0)
                        ' ------------
                        nInd = nInd - 1
                    End If
                Next
            End If
            ' "(All)" is inserted last at position 0, so it always heads the list.
            dtRow = dsData.Tables(0).NewRow
            dtRow!bchinfoid = -1
            dtRow!bchinfoCode = "(All)"
            dtRow!bchinfoName = "(All)"
            dsData.Tables(0).Rows.InsertAt(dtRow, 0)

            sluBch.Properties.DataSource = dsData.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' Initial Type
        cbType.SelectedIndex = 0
        cbType.Visible = False
        lbType.Visible = False
        If _nType = enumViewType.Sales Then
            InitListSales()
            If (gModuleType And enumModuleType.Invoicing) <> 0 Then
                cbType.Visible = True
                lbType.Visible = True
            End If
            ' _nRptType decides which stored report layouts the designer, print and manage buttons
            ' work with.
            _nRptType = clsXmlSto.enumXmlStoType.TypeRptSalesSummaryByGST
        Else
            InitListPurchase()
            _nRptType = clsXmlSto.enumXmlStoType.TypeRptPurchaseSummaryByGST
        End If

        ' Each permission is a bit in glUsrRptLevel. The And result is nonzero when the bit is
        ' set, which converts to True.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)

        ' logic for export report
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
    End Sub

    ''' <summary>
    ''' Builds the data handed to both the designer and the printed report, so a layout saved in the
    ''' designer sees the same table names at print time. It has three tables: TCompany plus the
    ''' current time and user name, TransactionList as a copy of the last search result, and a
    ''' single ReportInfo row.
    ''' </summary>
    Private Function ReportDataSet() As DataSet

        Dim dsData As New DataSet
        Dim sSQL As String
        Dim dtRow As DataRow

        sSQL = ""
        sSQL += " Select *, GETDATE() as Now, '" + mdSQLMkStr(glUsrName) + "' as UserLogon from TCompany ; " & vbCrLf

        mdSqlComm.mdSQLFillData(sSQL, dsData, Nothing)
        dsData.Tables(0).TableName = "TCompany"
        ' A copy is added because a DataTable can belong to only one DataSet, and _dtList must
        ' stay bound to the grid.
        dsData.Tables.Add(_dtList.Copy)
        dsData.Tables(1).TableName = "TransactionList"

        dsData.Tables.Add("ReportInfo")
        dsData.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsData.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsData.Tables("ReportInfo").Columns.Add("SearchingDate")
        dsData.Tables("ReportInfo").Columns.Add("HeaderType")

        dtRow = dsData.Tables("ReportInfo").NewRow
        dtRow!SummaryReportName = "Daily Sales Summary Report by Tax Code"
        dtRow!DetailReportName = ""
        dtRow!HeaderType = cbType.Text
        ' Built from the date pickers at print time, not at search time. If the dates were changed
        ' after searching, the header can differ from the listed rows.
        dtRow!SearchingDate = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        dsData.Tables("ReportInfo").Rows.Add(dtRow)

        Return dsData

    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim gRptDesign As clsRptDesigner

        ' _dtList gets its columns in InitList*, so this only stops the button when no columns
        ' exist. A search with no rows still passes.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        gRptDesign = New clsRptDesigner(Me, _nRptType, 0)
        ' Nothing further happens unless SelectReportid returns True.
        If gRptDesign.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub
        gRptDesign.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim gRptDesign As clsRptDesigner
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        gRptDesign = New clsRptDesigner(Me, _nRptType, 0)

        If gRptDesign.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' The data set is rebuilt on every print, so it reflects the last search and the current
        ' picker values.
        rpt = gRptDesign.LoadRpt
        rpt.DataSource = ReportDataSet()

        rpt.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)

        ' Picks the first entry in the installed-printer list.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)

    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dlg As dlgRptSelect
        Dim dsData As dsXmlSto

        ' When no stored layouts exist for this report type, the manage dialog is not opened.
        dsData = dlgRptSelect.LoadData(_nRptType)
        If dsData.Tables("TXmlSto").Rows.Count <= 0 Then Exit Sub

        dlg = New dlgRptSelect
        dlg._XmlStoType = _nRptType
        dlg._dsXmlSto = dsData
        dlg._Action = dlgRptSelect.enumAction.Manage
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
    End Sub

    ''' <summary>
    ''' Defines the sales list: a date column, tax code and percent, plus summed tax, line,
    ''' service-charge and cost amounts.
    ''' </summary>
    Sub InitListSales()
        _dtList = New DataTable
        ' Data Column
        _dtList.Columns.Add("trnhdrDateTrans", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trndtlGSTCode", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlGSTPercent", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlGSTAmt", Type.GetType("System.Decimal"))

        _dtList.Columns.Add("trndtlLineAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlGSTLineAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlSvcAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlCost", Type.GetType("System.Decimal"))

        ' Grid
        Dim gcCol As DevExpress.XtraGrid.Columns.GridColumn

        ' Group footers stay visible, so the sum footers set below also show per group when the
        ' user groups the grid.
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        ' * Date
        gcCol = gvList.Columns.AddField("trnhdrDateTrans")
        gcCol.FieldName = "trnhdrDateTrans"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "ReceiptDate", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "dd/MM/yyyy"
        gcCol.Visible = True

        ' * Tax Amt
        gcCol = gvList.Columns.AddField("trndtlGSTAmt")
        gcCol.FieldName = "trndtlGSTAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "TaxAmt", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' {0:c2} shows the value as currency with two decimals in the current culture.
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * Tax Line Amt
        gcCol = gvList.Columns.AddField("trndtlGSTLineAmt")
        gcCol.FieldName = "trndtlGSTLineAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "LineAmt(InclTax)", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * svcamt
        gcCol = gvList.Columns.AddField("trndtlSvcAmt")
        gcCol.FieldName = "trndtlSvcAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "ServiceCharge", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * Cost
        gcCol = gvList.Columns.AddField("trndtlCost")
        gcCol.FieldName = "trndtlCost"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "Cost", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        ' The cost column is still added here. Without LevelCanViewSalesCost it is hidden from
        ' the grid and removed from the list after each search.
        If (mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewSalesCost) = 0 Then
            gcCol.Visible = False
        Else
            gcCol.Visible = True
        End If

        ' * Line Amt
        gcCol = gvList.Columns.AddField("trndtlLineAmt")
        gcCol.FieldName = "trndtlLineAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "LineAmt(ExclTax)", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * Tax Percent
        gcCol = gvList.Columns.AddField("trndtlGSTPercent")
        gcCol.FieldName = "trndtlGSTPercent"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "TaxPercent", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' The percent is shown without decimals, so a rate such as 6.5 displays rounded to a whole
        ' number.
        gcCol.DisplayFormat.FormatString = "{0:0}"
        gcCol.Visible = True

        ' * Tax Code
        gcCol = gvList.Columns.AddField("trndtlGSTCode")
        gcCol.FieldName = "trndtlGSTCode"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "TaxCode", "")
        gcCol.Visible = True

        gcList.DataSource = _dtList

        ' Each guard checks that the grid column exists before a sum footer is attached to it.
        If gvList.Columns.ColumnByFieldName("trndtlGSTAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trndtlGSTAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trndtlGSTLineAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trndtlGSTLineAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trndtlSvcAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trndtlSvcAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trndtlCost") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trndtlCost", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trndtlLineAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trndtlLineAmt", "{0:c2}")

        InitVal()
    End Sub  ' InitList

    ''' <summary>
    ''' Defines the purchase list. It has no service-charge or cost columns, and its amount columns
    ''' match the aliases in szDailyPurchase.
    ''' </summary>
    Sub InitListPurchase()
        _dtList = New DataTable
        ' Data Column
        _dtList.Columns.Add("gdRcvhdrDocDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("gdRcvdtlGSTCode", Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvdtlGSTPercent", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("gdRcvdtlGSTAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("gdRcvdtlOrgLineAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("gdRcvdtlGSTLineAmt", Type.GetType("System.Decimal"))

        ' Grid
        Dim gcCol As DevExpress.XtraGrid.Columns.GridColumn

        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        ' * Date
        gcCol = gvList.Columns.AddField("gdRcvhdrDocDate")
        gcCol.FieldName = "gdRcvhdrDocDate"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "DocDate", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "dd/MM/yyyy"
        gcCol.Visible = True

        ' * Tax Amt
        gcCol = gvList.Columns.AddField("gdRcvdtlGSTAmt")
        gcCol.FieldName = "gdRcvdtlGSTAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "TaxAmt", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * Tax Line Amt
        gcCol = gvList.Columns.AddField("gdRcvdtlGSTLineAmt")
        gcCol.FieldName = "gdRcvdtlGSTLineAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "LineAmt(InclTax)", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * Line Amt
        gcCol = gvList.Columns.AddField("gdRcvdtlOrgLineAmt")
        gcCol.FieldName = "gdRcvdtlOrgLineAmt"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "LineAmt(ExclTax)", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:c2}"
        gcCol.Visible = True

        ' * Tax Percent
        gcCol = gvList.Columns.AddField("gdRcvdtlGSTPercent")
        gcCol.FieldName = "gdRcvdtlGSTPercent"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "TaxPercent", "")
        gcCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcCol.DisplayFormat.FormatString = "{0:0}"
        gcCol.Visible = True

        ' * Tax Code
        gcCol = gvList.Columns.AddField("gdRcvdtlGSTCode")
        gcCol.FieldName = "gdRcvdtlGSTCode"
        gcCol.Caption = mdTools.mdGetLangString(Me.Name, "TaxCode", "")
        gcCol.Visible = True

        gcList.DataSource = _dtList

        If gvList.Columns.ColumnByFieldName("gdRcvdtlGSTAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "gdRcvdtlGSTAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("gdRcvdtlGSTLineAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "gdRcvdtlGSTLineAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("gdRcvdtlOrgLineAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "gdRcvdtlOrgLineAmt", "{0:c2}")

        InitVal()
    End Sub  ' InitList

    ''' <summary>
    ''' Called once from whichever InitList ran, so the export formats are added to cbExport only
    ''' once per form.
    ''' </summary>
    Private Sub InitVal()
        Dim dtAccPeriodDate As DateTime
        Dim dtFrom, dtTo As DateTime

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' The range covers the current calendar month. Adding one month to the first day and
        ' subtracting a day gives the last day, for example 28 or 29 for February.
        dtAccPeriodDate = DateSerial(Now.Year, Now.Month, 1)


        dtFrom = dtAccPeriodDate
        dtTo = dtFrom.AddMonths(1).AddDays(-1)
        dpFrom.Value = dtFrom
        dpTo.Value = dtTo

        ' logic for export report
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    ''' <summary>
    ''' Runs the summary query for the current filters and reloads _dtList in place.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim sSQL, sWhere As String

        sWhere = ""
        If _nType = enumViewType.Sales Then
            ' BETWEEN includes both end values.
            sWhere += "trnhdrDateTrans BETWEEN " & mdSQLDateTime(dpFrom.Value, False) & " AND " & mdSQLDateTime(dpTo.Value, False)
            ' Index 0 selects types trnCS and trnCM, and index 1 selects trnIN and trnDM. Any
            ' other index adds no type filter.
            If cbType.SelectedIndex = 0 Then
                sWhere = sWhere & " AND (" & "trnhdrType=" & enumTrnType.trnCS
                sWhere = sWhere & " OR trnhdrType=" & enumTrnType.trnCM & ") "
            ElseIf cbType.SelectedIndex = 1 Then
                sWhere = sWhere & " AND (" & "trnhdrType=" & enumTrnType.trnIN
                sWhere = sWhere & " OR trnhdrType=" & enumTrnType.trnDM & ") "
            End If
        Else
            sWhere += "gdRcvhdrDocDate BETWEEN " & mdSQLDateTime(dpFrom.Value, False) & " AND " & mdSQLDateTime(dpTo.Value, False)
        End If

        ' Picker value -1 adds no branch filter. A value below -1 expands to the id list stored in
        ' _htSchBch; any other value is a single branch id.
        If gnBchid = 9999 Then
            If sluBch.EditValue = -1 Then
                ' * select all, don't need assign branch
            ElseIf sluBch.EditValue < -1 Then
                If sWhere <> "" Then sWhere += " AND "
                sWhere += "bchid IN (" & _htSchBch(sluBch.EditValue) & ")"
            Else
                If sWhere <> "" Then sWhere += " AND "
                sWhere += "bchid=" & sluBch.EditValue
            End If
        Else
            If sWhere <> "" Then sWhere += " AND "
            sWhere += "bchid=" & gnBchid
        End If

        If _nType = enumViewType.Sales Then
            ' String.Format inserts the WHERE clause at {0}. Any literal brace added to the query
            ' text would need to be doubled.
            sSQL = String.Format(szDailySales, sWhere)
        Else
            sSQL = String.Format(szDailyPurchase, sWhere)
        End If

        Call mdUtil.mdWait(True)

        ' Clear keeps the columns and the grid binding, and only removes the old rows before the
        ' fill.
        _dtList.Clear()
        mdSqlComm.mdSQLFillData(sSQL, _dtList, Nothing)

        If _nType = enumViewType.Sales Then
            If (mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewSalesCost) = 0 Then
                If _dtList.Columns.Contains("trndtlCost") Then _dtList.Columns.Remove("trndtlCost")
            End If
        End If

        ' The grid is normally already bound by InitList*, so this only covers a missing binding.
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList


        Call mdUtil.mdWait(False)
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Exports only when the last search returned rows. If cbExport text matches none of the five
    ''' formats, nothing is written.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim dlg As New SaveFileDialog
        If _dtList.Rows.Count = 0 Then Exit Sub

        ' Default
        Dim szFname As String

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFname = dlg.FileName
            ' Exports from the grid control rather than from _dtList, so the file follows the
            ' grid's columns and layout.
            gcList.ExportToCsv(szFname)

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFname = dlg.FileName
            gcList.ExportToPdf(szFname)

        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFname = dlg.FileName
            gcList.ExportToText(szFname)

        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFname = dlg.FileName
            gcList.ExportToXls(szFname)

        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFname = dlg.FileName
            gcList.ExportToXlsx(szFname)

        End If

    End Sub

    ''' <summary>
    ''' Sales is 1 and Purchase is 2.
    ''' </summary>
    Enum enumViewType
        Sales = 1
        Purchase = 2
    End Enum

    ''' <summary>
    ''' The XML literal holds multi-line SQL as plain text. It sums the sales detail amounts for
    ''' each date, tax code and percent, ordered the same way. The final statement drops #temptable
    ''' if it exists.
    ''' </summary>
    Dim szDailySales As String = <a><![CDATA[

SELECT      trnhdrDateTrans, trndtlGSTCode, trndtlGSTPercent,
            SUM(trndtlGSTAmt) as trndtlGSTAmt, SUM(trndtlLineAmt) as trndtlLineAmt, SUM(trndtlGSTLineAmt) as trndtlGSTLineAmt, 
             SUM(trndtlSvcAmt) as trndtlSvcAmt, SUM(trndtlCost) as trndtlCost
FROM VTrnDtl
WHERE {0}
GROUP BY    trnhdrDateTrans, trndtlGSTCode, trndtlGSTPercent
ORDER BY    trnhdrDateTrans, trndtlGSTCode, trndtlGSTPercent

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

        ]]></a>.Value


    ''' <summary>
    ''' Negates the amounts of lines whose gdRcvhdrLineType is 2, then moves each document date to a
    ''' business day. A time earlier than the TCommon comid=4 time counts as the previous day; for
    ''' example, with a 06:00 cutoff, a 02:00 document falls on the prior date. The {0} filter
    ''' applies to the original document date, before this shift. HAVING drops groups whose
    ''' tax-inclusive total is zero.
    ''' </summary>
    Dim szDailyPurchase As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

DECLARE @TimeShiftHour time
Set @TimeShiftHour=(SELECT CAST(comDateTime as time) FROM TCommon  where comid=4)

SELECT	gdRcvdtlGSTCode,gdRcvdtlGSTPercent,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlOrgLineAmt ELSE gdRcvdtlOrgLineAmt END AS gdRcvdtlOrgLineAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlGSTLineAmt ELSE gdRcvdtlGSTLineAmt END AS gdRcvdtlGSTLineAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlGSTAmt ELSE gdRcvdtlGSTAmt END AS gdRcvdtlGSTAmt,
		case when CAST(gdRcvhdrDocDate as time) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, gdRcvhdrDocDate)) else DATEADD(dd, 0, DATEDIFF(dd, 0, gdRcvhdrDocDate)) end as gdRcvhdrDocDate
INTO #temptable
FROM VGdRcvFull
WHERE {0}

SELECT      gdRcvhdrDocDate, gdRcvdtlGSTCode, gdRcvdtlGSTPercent,
            SUM(gdRcvdtlOrgLineAmt) as gdRcvdtlOrgLineAmt, SUM(gdRcvdtlGSTLineAmt) as gdRcvdtlGSTLineAmt, SUM(gdRcvdtlGSTAmt) as gdRcvdtlGSTAmt
                 
FROM        #temptable 
GROUP BY    gdRcvhdrDocDate, gdRcvdtlGSTCode, gdRcvdtlGSTPercent
HAVING		SUM(gdRcvdtlGSTLineAmt)<>0
ORDER BY    gdRcvhdrDocDate, gdRcvdtlGSTCode, gdRcvdtlGSTPercent

DROP TABLE #temptable; 

        ]]></a>.Value

End Class
