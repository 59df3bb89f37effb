' Shows a report of cash-drawer closing sessions for a chosen date (and optionally time) range and
' branch, with per-session totals in a grid that can be exported or printed. Load fills the branch
' lookup when gnBchid is 9999, then InitList builds _dtList and the grid columns, and InitVal sets
' default dates and export formats. The search button runs one SQL batch whose rows are merged
' into _dtList, the single table the grid stays bound to. The print and design buttons pass
' ReportDataSet, a copy of _dtList plus company and report-info tables, to the stored report
' layouts.
Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraExport
Imports DevExpress.XtraExport.Xls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Office
Imports DevExpress.Spreadsheet
Imports System.String
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraReports.UI
Imports System.Xml.Linq


Public Class frmSalesClosingReport
    ''' <summary>
    ''' Backing table for the grid and the report data; it is created once in InitList and refilled
    ''' in place by each search, so the grid binding stays valid.
    ''' </summary>
    Dim _dtList As DataTable

    Dim _gcClass As clsGcClass
    ''' <summary>
    ''' Releases _gcClass, if one was assigned, when the form closes.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The branch picker appears only when gnBchid is 9999; any other value hides it and fixes the
    ''' search to that branch.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(frmSalesClosingReport))

        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Dim dr As DataRow

            Dim sqltxt As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(sqltxt, ds, Nothing)

            ' A row with id -1 is put at index 0 so "(All)" heads the list; DoSch_TransAll treats
            ' -1 as no branch filter.
            dr = ds.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False) 'blnFooterCount
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False) 'blnFooterCount

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' Starts on the "(All)" row, so the first search covers every branch in the lookup.
            sluBch.EditValue = -1
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' InitList must run before any search or report call, because every one of them reads
        ' _dtList.
        InitList()


        ' Each button shows only when its bit is set in glUsrRptLevel; the export label, combo and
        ' button share one bit.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    ''' <summary>
    ''' Builds the report source in a fixed order: TCompany as table 0, a copy of _dtList as table 1
    ''' and a one-row ReportInfo table. The report layouts bind to these table names.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim sqlstr As String

        sqlstr = ""
        ' Single quotes in the user name are doubled so the name stays one SQL string literal,
        ' e.g. O'Neil becomes 'O''Neil'.
        sqlstr = sqlstr + " Select *, GETDATE() as Now, '" & Strings.Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbNewLine

        mdSQLFillData(sqlstr, ds, Nothing)

        ds.Tables(0).TableName = "TCompany"

        ' A copy is added, so the column removal below changes only the report data and never the
        ' grid's _dtList.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        Dim dr As DataRow = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Summary Cash Sales Closing Report"
        dr("DetailReportName") = "Details Cash Sales Closing Report"
        ' With the picker format this reads, for example, "From Date 01/03/2024 To 31/03/2024";
        ' only the dates are shown, even when a time search was used.
        dr("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)


        '--- Not Viewable Cost Level, Then remove Column
        If (glUsrLevel And enumUsrLevel.LevelCanViewSalesCost) = 0 Then
            ' Matches InitList, which adds no grid cost column for users without the cost right,
            ' so the report cannot show cost either.
            ds.Tables(1).Columns.Remove("TotalCost")
            ds.AcceptChanges()
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Opens the designer for the sales-closing report type on the current data; only a table with
    ''' no columns stops it, so a design can be made before any search.
    ''' </summary>
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        ' Design and print both use clsRptDesigner with the same report type, so they list the
        ' same stored layouts.
        Dim rptObj As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesClosingReport, 0)

        If rptObj.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        rptObj.Run(ReportDataSet)
    End Sub

    ''' <summary>
    ''' Printing needs at least one row from a search; an empty list gets a message and no preview.
    ''' </summary>
    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If

        Dim rptObj As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesClosingReport, 0)

        If rptObj.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' The chosen layout is loaded first and then gets a fresh ReportDataSet, so it reflects
        ' the latest search and the user's cost right.
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = rptObj.LoadRpt

        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()
    End Sub

    ''' <summary>
    ''' Points the print job at the first printer in the installed-printers list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    ''' <summary>
    ''' Opens the manage dialog only when at least one stored layout of this type exists; with none,
    ''' the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptSalesClosingReport)

        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect

            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptSalesClosingReport
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage

            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Declares the schema of _dtList and the grid columns that show it, then sets the default
    ''' filter values through InitVal.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable
        With _dtList
            ' Column names must match the aliases in the search SQL, because the result is merged
            ' into this table by name.
            .Columns.Add("chrtrnUserName", Type.GetType("System.String"))
            .Columns.Add("MachineName", Type.GetType("System.String"))
            .Columns.Add("chrtrnOpeningTime", Type.GetType("System.DateTime"))
            .Columns.Add("chrtrnClosingTime", Type.GetType("System.DateTime"))
            .Columns.Add("bchinfoCode", Type.GetType("System.String"))
            .Columns.Add("TotalSales", Type.GetType("System.Decimal"))
            .Columns.Add("TotalCost", Type.GetType("System.Decimal"))
            .Columns.Add("TotalOtherSales", Type.GetType("System.Decimal"))
            .Columns.Add("TotalCashSales", Type.GetType("System.Decimal"))
            .Columns.Add("TotalOpenCash", Type.GetType("System.Decimal"))
            .Columns.Add("TotalSkim", Type.GetType("System.Decimal"))
            .Columns.Add("TotalExpenses", Type.GetType("System.Decimal"))
            .Columns.Add("TotalCloseCash", Type.GetType("System.Decimal"))
            .Columns.Add("TotalDifferent", Type.GetType("System.Decimal"))
            ' bchid is stored but gets no grid column, so it travels with the data without being
            ' shown.
            .Columns.Add("bchid", Type.GetType("System.Int32"))

        End With

        ' Group footers stay visible so the sum footers set below also appear under each group
        ' when the grid is grouped.
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        ' Grid columns are added in display order: opening and closing times first, then user,
        ' machine, branch and the money totals.
        col = gvList.Columns.AddField("chrtrnOpeningTime")
        col.FieldName = "chrtrnOpeningTime"
        col.Caption = mdGetLangString(Me.Name, "OpeningDate", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = gszDateTimeShortSecondFormat
        col.Visible = True

        col = gvList.Columns.AddField("chrtrnClosingTime")
        col.FieldName = "chrtrnClosingTime"
        col.Caption = mdGetLangString(Me.Name, "ClosingDate", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = gszDateTimeShortSecondFormat
        col.Visible = True

        col = gvList.Columns.AddField("chrtrnUserName")
        col.FieldName = "chrtrnUserName"
        col.Caption = mdGetLangString(Me.Name, "UserName", "")
        col.Visible = True

        col = gvList.Columns.AddField("MachineName")
        col.FieldName = "MachineName"
        col.Caption = mdGetLangString(Me.Name, "MachineName", "")
        col.Visible = True

        col = gvList.Columns.AddField("bchinfoCode")
        col.FieldName = "bchinfoCode"
        col.Caption = mdGetLangString(Me.Name, "BranchCode", "")
        col.Visible = True

        col = gvList.Columns.AddField("TotalSales")
        col.FieldName = "TotalSales"
        col.Caption = mdGetLangString(Me.Name, "TotalSales", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        ' The cost column is added only when glUsrLevel carries the cost-view bit; ReportDataSet
        ' applies the same test.
        If (glUsrLevel And enumUsrLevel.LevelCanViewSalesCost) <> 0 Then
            col = gvList.Columns.AddField("TotalCost")
            col.FieldName = "TotalCost"
            col.Caption = mdGetLangString(Me.Name, "Cost", "")
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            col.DisplayFormat.FormatString = "{0:c2}"
            col.Visible = True
        End If

        col = gvList.Columns.AddField("TotalOtherSales")
        col.FieldName = "TotalOtherSales"
        col.Caption = mdGetLangString(Me.Name, "OthersPaymentSales", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("TotalCashSales")
        col.FieldName = "TotalCashSales"
        col.Caption = mdGetLangString(Me.Name, "CashSales", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("TotalOpenCash")
        col.FieldName = "TotalOpenCash"
        col.Caption = mdGetLangString(Me.Name, "AddOpenCash", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True


        col = gvList.Columns.AddField("TotalSkim")
        col.FieldName = "TotalSkim"
        col.Caption = mdGetLangString(Me.Name, "MinusSkim", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("TotalExpenses")
        col.FieldName = "TotalExpenses"
        col.Caption = mdGetLangString(Me.Name, "MinusExpenses", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("TotalCloseCash")
        col.FieldName = "TotalCloseCash"
        col.Caption = mdGetLangString(Me.Name, "MinusCloseCash", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("TotalDifferent")
        col.FieldName = "TotalDifferent"
        col.Caption = mdGetLangString(Me.Name, "DifferentOverShort", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        ' Footer sums use the same currency format as the cells, so a column of 10.50 and 4.25
        ' shows a footer of 14.75 in the local currency.
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalSales", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalCost", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalOtherSales", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalCashSales", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalOpenCash", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalSkim", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalExpenses", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalCloseCash", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "TotalDifferent", "{0:c2}")


        ' Resets the filters each time InitList runs, so the form always opens on the current
        ' month with time search off.
        InitVal()
    End Sub
    ''' <summary>
    ''' Sets the default search range and the export choices; DoSch_TransAll and btExport_Click read
    ''' these controls.
    ''' </summary>
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"


        ' The range covers the whole current month: on 15 March, from is 1 March and to is 1 April
        ' minus one day, 31 March; in February to lands on the 28th or 29th.
        Dim defaultdate = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = defaultdate
        dpTo.Value = defaultdate.AddMonths(1).AddDays(-1)

        ' These texts must match the strings btExport_Click compares against, or the export does
        ' nothing.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        ' Time pickers start off and disabled to match the unchecked box; ckSchTime_CheckedChanged
        ' keeps them in step afterwards.
        ckSchTime.Checked = False
        tmFrom.Enabled = False
        tmTo.Enabled = False

    End Sub

    ''-------------- Tool to Search the ItemTransaction

    Private Sub DoSch_TransAll()
        ' Builds the search SQL from the template, fills placeholder {0} with the date and branch
        ' filter and {1} with the cashier match, runs it, and merges the rows into _dtList.
        Dim sqlstr As String

        '''''''''''''''''''''''
        'Select Right and Define Sort/group order
        Dim xnm As XName
        Dim xmlns As XNamespace
        xmlns = XNamespace.Get("")
        xnm = xmlns.GetName("a")

        Dim sqlDate As String = ""
        Dim sqlCashier As String = ""

        '''''''''''''''''''''''''''
        '' check if use search by time
        Dim xe1 As XElement
        ' The batch takes each VChrTrn row with chrtrnType 2 that passes the {0} filter as one
        ' session, then fills its totals. TTrnHdr and VTrnPym amounts are summed over the trnhdrid
        ' window after the chrtrnLasttrnhdrid of the type 1 record and up to that of the type 2
        ' record with the same batch, branch and machine. TChrTrn amounts are summed by type
        ' within the same batch. Each window subquery must find at most one record; if it finds
        ' none, the comparison is NULL, no rows match and ISNULL gives 0. TotalDifferent is a
        ' plain sum of five columns, e.g. 500, 100, 20, 50 and 30 give 700.
        xe1 = (<a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

SELECT      chrtrnUserName, MachineName, chrtrnCreateTime as chrtrnClosingTime, bchinfoCode, bchid, chrtrnBatch,chrtrnMachineNameid, 
            CAST(0 as money) AS TotalSales, CAST(0 as money) AS TotalOpenCash, 
            CAST(0 as money) AS TotalSkim, CAST(0 as money) AS TotalExpenses, 
            CAST(0 as money) AS TotalCloseCash, CAST(0 as money) AS TotalDifferent,
            CAST(0 as money) AS TotalCashSales, CAST(0 as money) AS TotalCost,
			CAST(0 as money) AS TotalOtherSales, GETDATE() AS chrtrnOpeningTime
INTO        #temptable
FROM        VChrTrn 
WHERE       chrtrnType=2 {0}


UPDATE  #temptable
SET     TotalCost=(SELECT ISNULL(SUM(trnhdrCost),0) FROM TTrnHdr 
                                where trnhdrType IN (1,7) AND TTrnHdr.bchid=#temptable.bchid
                                AND trnhdrid>(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=1 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid) 
                                AND trnhdrid<=(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=2 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid)
                                {1}),
		TotalSales=(SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM TTrnHdr 
                                where trnhdrType IN (1,7) AND TTrnHdr.bchid=#temptable.bchid
                                AND trnhdrid>(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=1 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid) 
                                AND trnhdrid<=(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=2 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid)
                                {1}),
		TotalCashSales=(SELECT ISNULL(SUM(trnpymAmt),0) FROM VTrnPym 
                                where trnhdrType IN (1,2,6,7) AND VTrnPym.bchid=#temptable.bchid AND VTrnPym.trnpymType=1
                                AND trnhdrid>(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=1 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid) 
                                AND trnhdrid<=(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=2 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid)
                                {1}),
		TotalOtherSales=(SELECT ISNULL(SUM(trnpymAmt),0) FROM VTrnPym 
                                where trnhdrType IN (1,7) AND VTrnPym.bchid=#temptable.bchid AND VTrnPym.trnpymType<>1
                                AND trnhdrid>(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=1 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid) 
                                AND trnhdrid<=(SELECT chrtrnLasttrnhdrid FROM TChrTrn where TChrTrn.chrtrnType=2 AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid)
                                {1}),
        
        TotalOpenCash=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType IN (1,5) AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid),
        TotalCloseCash=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType=2 AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid),
        TotalExpenses=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType=3 AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid),
        TotalSkim=(SELECT ISNULL(SUM(TChrTrn.chrtrnAmount),0) FROM TChrTrn where TChrTrn.chrtrnType=4 AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid),
        chrtrnOpeningTime=(SELECT chrtrnCreateTime FROM TChrTrn where TChrTrn.chrtrnType=1 AND TChrTrn.chrtrnBatch=#temptable.chrtrnBatch AND TChrTrn.bchid=#temptable.bchid AND TChrTrn.chrtrnMachineNameid=#temptable.chrtrnMachineNameid)
        

UPDATE  #temptable SET TotalDifferent=TotalCashSales+TotalOpenCash+TotalExpenses+TotalSkim+TotalCloseCash

SELECT * FROM #temptable

DROP TABLE #temptable

 ]]></a>)


        ' Value returns the CDATA text unchanged, so the SQL keeps its layout and the {0} and {1}
        ' markers; the SQL must hold no other braces, or String.Format below fails.
        sqlstr = xe1.Value


        ' With the time box checked, the picked times are joined to the picked dates, e.g. 1 March
        ' with 08:00:00 gives 1 March 08:00:00; otherwise only the date values are passed, with
        ' the opposite pair of flags.
        If ckSchTime.Checked = True Then
            Dim newDtFrom As DateTime
            newDtFrom = New DateTime(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, tmFrom.Time.Second)
            Dim newDtTo As DateTime
            newDtTo = New DateTime(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, tmTo.Time.Second)
            ' The end moves one second past the picked time before it is passed on, e.g. 18:30:00
            ' becomes 18:30:01 and 23:59:59 rolls to 00:00:00 of the next day.
            newDtTo = newDtTo.AddSeconds(1)

            sqlDate = sqlDate & " AND chrtrnCreateTime " & clsCommon.SQLGetDayShiftedTime(newDtFrom, newDtTo, True, False)
        Else
            ' The filter text starts with AND because it is placed right after "chrtrnType=2" in
            ' the template's WHERE clause.
            sqlDate = sqlDate & "AND chrtrnCreateTime " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
        End If

        ' sqlDate is never empty here, so each branch condition is joined with AND.
        If gnBchid = 9999 Then
            ' With gnBchid 9999, choosing "(All)" (-1) adds no branch condition and any other row
            ' restricts to its bchinfoid; otherwise the search is fixed to gnBchid.
            If sluBch.EditValue <> -1 Then
                If sqlDate <> "" Then sqlDate = sqlDate & " AND "
                sqlDate = sqlDate + ("bchid=" & sluBch.EditValue)
            End If

        Else
            If sqlDate <> "" Then sqlDate = sqlDate & " AND "
            sqlDate = sqlDate + "bchid=" & gnBchid
        End If

        ' In multi-cashier mode, {1} also requires each transaction's machine to match the
        ' session's machine; otherwise {1} is empty and every machine's transactions in the window
        ' count.
        If clsCommon.IsMultiCashier() = True Then
            sqlCashier = "AND #temptable.chrtrnMachineNameid=trnhdrMachineNameid"
        End If

        ' Fills {0} in the seed query's WHERE clause and every {1} at the end of the window
        ' subqueries.
        sqlstr = String.Format(sqlstr, sqlDate, sqlCashier)

        mdWait(True)

        ' The table is cleared before the query, so a failed connection or fill leaves the grid
        ' empty instead of showing old rows.
        _dtList.Clear()
        Dim ds As New DataSet
        Dim ret As Boolean = False

        ' The connection is opened and disposed within this block; _nCmdTimeOut is set to 0 before
        ' the check and fill.
        Using sql As New clsSQLConn(mdGetSQLConnectString)
            sql._nCmdTimeOut = 0
            If sql.IsConnOK(True) Then
                ret = sql.FillData(sqlstr, ds, Nothing)
            End If
        End Using

        If ret = True Then
            ' Merge matches columns by name and adds the result columns the schema lacks, such as
            ' chrtrnBatch and chrtrnMachineNameid, as new columns in _dtList.
            _dtList.Merge(ds.Tables(0), True)
        End If

        ' The grid is bound once, on the first search; later searches change the same _dtList, and
        ' the grid shows those changes.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdWait(False)
    End Sub

    Private Sub LVRefreshHeader()
    End Sub

    ''' <summary>
    ''' The search button is the only shown caller of DoSch_TransAll.
    ''' </summary>
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Writes the grid itself, not _dtList, to a file of the type chosen in cbExport, so only the
    ''' visible columns and their formats are written.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click

        ' With no rows nothing is exported and no message is shown.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim exportDia As New SaveFileDialog
        ' Each branch sets the extension and filter for one format and stops if the save dialog is
        ' cancelled; text matching none of the five branches writes nothing.
        If cbExport.Text = "CSV" Then
            exportDia.RestoreDirectory = False
            exportDia.DefaultExt = "*.csv"
            exportDia.Filter = "CSV File|*.csv"
            If exportDia.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim filePath As String = exportDia.FileName
            ' The save dialog is parented to the form's owner, and the file path comes from the
            ' dialog, so its extension follows the filter.
            gcList.ExportToCsv(filePath)
        ElseIf cbExport.Text = "PDF" Then
            exportDia.RestoreDirectory = False
            exportDia.DefaultExt = "*.PDF"
            exportDia.Filter = "PDF File|*.PDF"
            If exportDia.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim filePath As String = exportDia.FileName
            gcList.ExportToPdf(filePath)
        ElseIf cbExport.Text = "Text" Then
            exportDia.RestoreDirectory = False
            exportDia.DefaultExt = "*.TXT"
            exportDia.Filter = "TXT File|*.TXT"
            If exportDia.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim filePath As String = exportDia.FileName
            gcList.ExportToText(filePath)
        ElseIf cbExport.Text = "XLS" Then
            exportDia.RestoreDirectory = False
            exportDia.DefaultExt = "*.XLS"
            exportDia.Filter = "XLS File|*.XLS"
            If exportDia.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim filePath As String = exportDia.FileName
            gcList.ExportToXls(filePath)
        ElseIf cbExport.Text = "XLSX" Then
            exportDia.RestoreDirectory = False
            exportDia.DefaultExt = "*.XLSX"
            exportDia.Filter = "XLSX File|*.XLSX"
            If exportDia.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim filePath As String = exportDia.FileName
            gcList.ExportToXlsx(filePath)
        End If
    End Sub

    ''' <summary>
    ''' The time pickers are usable only while time search is checked; DoSch_TransAll reads them
    ''' only in that case.
    ''' </summary>
    Private Sub ckSchTime_CheckedChanged(sender As Object, e As EventArgs) Handles ckSchTime.CheckedChanged
        tmFrom.Enabled = ckSchTime.Checked
        tmTo.Enabled = ckSchTime.Checked
    End Sub
End Class
