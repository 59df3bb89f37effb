' Builds a monthly summary of point amounts per branch from non-voided customer transactions,
' shows it in a grid with sum footers, and lets the user print, design, manage or export it.
' Loading calls InitList, which creates the shared table _dtList and the grid columns. Each search
' in DoSch_TransAll clears and refills that same table, which is bound to the grid only once.
' Printing and design work on a copy of it from ReportDataSet, together with company info and a
' one-row ReportInfo table. Whether the report and export controls are visible depends on bits in
' glUsrRptLevel.
Imports System.Data.SqlClient
Public Class frmC2B_MonthlyPointAmtList
    ''' <summary>
    ''' Shared by the grid, the report data set and the export button; created once in InitList,
    ''' then cleared and refilled on each search.
    ''' </summary>
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass

    Dim _szConString As String
    ''' <summary>
    ''' Holds "From dd/MM/yyyy To dd/MM/yyyy" from the last search and is copied into ReportInfo; it
    ''' stays Nothing until a search runs.
    ''' </summary>
    Dim _szSearchDate As String
    Private Sub frmSalesReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            Call _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Must run first, because every button handler reads _dtList and this call also fills the
        ' export format list.
        InitList()

        ' From defaults to January of the current year and To to the current month; the "Y" mask
        ' and year view let the user pick only a month and year, since the search drops the day
        ' anyway.
        dateFrom.DateTime = New Date(Now.Year, 1, 1)
        dateFrom.Properties.VistaCalendarViewStyle = DevExpress.XtraEditors.VistaCalendarViewStyle.YearView
        dateFrom.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        dateFrom.Properties.Mask.EditMask = "Y"
        dateFrom.Properties.Mask.UseMaskAsDisplayFormat = True

        dateTo.DateTime = New Date(Now.Year, Now.Month, 1)
        dateTo.Properties.VistaCalendarViewStyle = DevExpress.XtraEditors.VistaCalendarViewStyle.YearView
        dateTo.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        dateTo.Properties.Mask.EditMask = "Y"
        dateTo.Properties.Mask.UseMaskAsDisplayFormat = True


        ' Each control is shown only when its bit is set in glUsrRptLevel; the export label, combo
        ' and button share one bit.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0


    End Sub

    '========================================================================================
    ' Report Data
    '========================================================================================
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet(), s As String = ""
        Dim row As DataRow

        'company info
        s = s + " Select *, GETDATE() as Now, '" + Replace(glUsrName, "'", "''") + "' as UserLogon from TCompany ; " & vbCrLf
        ' Doubling single quotes keeps the user name a valid SQL literal, so O'Neil is sent as
        ' O''Neil. The query returns one result set, which becomes table 0 and is renamed just
        ' below.
        Call mdSqlComm.mdSQLFillData(s, ds, Nothing)

        ds.Tables(0).TableName = "TCompany"

        ' A copy is added so the grid's bound table stays out of this DataSet, and a later search
        ' cannot change a report that is already built; it lands at index 1 because exactly one
        ' table precedes it.
        ds.Tables.Add(_dtList.Copy)

        ds.Tables(1).TableName = "CustPointList"

        'report info
        ds.Tables.Add("ReportInfo")

        ' Report layouts bind to these table and column names, so renaming any of them breaks
        ' stored layouts.
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        row = ds.Tables("ReportInfo").NewRow()
        row("SummaryReportName") = "Monthly HQ-Branch Point Amount Report"
        row("DetailReportName") = "Monthly HQ-Branch Point Amount Report"
        row("SearchingDate") = _szSearchDate

        ds.Tables("ReportInfo").Rows.Add(row)

        Return ds
    End Function
    '========================================================================================
    ' Report Design
    '========================================================================================
    Private Sub btReportDesign_Click(sender As Object, e As EventArgs) Handles btReportDesign.Click
        Dim rptSto As clsRptDesigner

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        ' Design, print and manage all use the same stored-layout type, so they work on one shared
        ' set of saved layouts.
        rptSto = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeStockRequestInvoice, 0)

        'prompt to select report print layout
        If rptSto.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        'show the report designer with the data
        rptSto.Run(ReportDataSet)

    End Sub
    '========================================================================================
    ' Report Print
    '========================================================================================
    Private Sub btReportPrint_Click(sender As Object, e As EventArgs) Handles btReportPrint.Click
        Dim rpt As DevExpress.XtraReports.UI.XtraReport
        Dim rptSto As clsRptDesigner

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If

        'Init report name and title
        rptSto = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeStockRequestInvoice, 0)

        'prompt to select report print layout
        If rptSto.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' Loads the layout picked in the selection step above, so the selection must come first.
        rpt = rptSto.LoadRpt

        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()

    End Sub
    '========================================================================================
    ' Report Manage
    '========================================================================================
    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        Dim dlg As dlgRptSelect
        Dim ds As dsXmlSto

        ' The manage dialog opens only when at least one stored layout of this type exists; with
        ' none, the click does nothing.
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeStockRequestInvoice)

        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            dlg = New dlgRptSelect

            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeStockRequestInvoice
            dlg._dsXmlSto = ds

            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        End If
    End Sub

    Sub InitList()
        Dim gcC As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable
        ' These column names match the aliases in the final SELECT of DoSch_TransAll, so the fill
        ' maps the results into these typed columns.
        _dtList.Columns.Add("DateTrans", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("bchinfoName", Type.GetType("System.String"))
        _dtList.Columns.Add("TotalAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("CustAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("AdminAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("RedeemAmt", Type.GetType("System.Decimal"))

        gcC = gvList.Columns.AddField("DateTrans")
        gcC.FieldName = "DateTrans"
        gcC.Caption = "Date"  ' header name
        gcC.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' Only month and year are shown, because the query sets every date to the first of its
        ' month.
        gcC.DisplayFormat.FormatString = "MM/yyyy"
        gcC.Visible = True

        gcC = gvList.Columns.AddField("bchinfoName")
        gcC.FieldName = "bchinfoName"
        gcC.Caption = "Company"  ' header name
        gcC.Visible = True

        gcC = gvList.Columns.AddField("TotalAmt")
        gcC.FieldName = "TotalAmt"
        gcC.Caption = "Total Giving Point (100%)"  ' header name
        gcC.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' "c2" shows currency in the current culture with two decimals.
        gcC.DisplayFormat.FormatString = "{0:c2}"
        gcC.Visible = True

        gcC = gvList.Columns.AddField("CustAmt")
        gcC.FieldName = "CustAmt"
        gcC.Caption = "Total Giving Customer Amount (90%)"  ' header name
        gcC.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcC.DisplayFormat.FormatString = "{0:c2}"
        gcC.Visible = True

        gcC = gvList.Columns.AddField("AdminAmt")
        gcC.FieldName = "AdminAmt"
        gcC.Caption = "Total Administration Amount (10%)"  ' header name
        gcC.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcC.DisplayFormat.FormatString = "{0:c2}"
        gcC.Visible = True

        gcC = gvList.Columns.AddField("RedeemAmt")
        gcC.FieldName = "RedeemAmt"
        gcC.Caption = "Total Redeem Amount"  ' header name
        gcC.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcC.DisplayFormat.FormatString = "{0:c2}"
        gcC.Visible = True

        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        ' Each amount column gets a sum footer in the same currency format; the check only calls
        ' the helper when the column exists.
        If gvList.Columns.ColumnByFieldName("TotalAmt") IsNot Nothing Then
            Call clsSQLColumn.SetSumColumnFooter(gvList, "TotalAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("CustAmt") IsNot Nothing Then
            Call clsSQLColumn.SetSumColumnFooter(gvList, "CustAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("AdminAmt") IsNot Nothing Then
            Call clsSQLColumn.SetSumColumnFooter(gvList, "AdminAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("RedeemAmt") IsNot Nothing Then
            Call clsSQLColumn.SetSumColumnFooter(gvList, "RedeemAmt", "{0:c2}")
        End If
        
        ' Called from InitList so the export list is filled only once, when the form loads.
        InitVal()
    End Sub

    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' With typing disabled, cbExport.Text can only be one of these five entries or empty,
        ' which is what the comparisons in btExport_Click rely on.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    Private Sub DoSch_TransAll()
        Dim dtF As Date, dtT As Date, szSQL As String, szDate As String
        Dim xData As XElement

        ' The first stage keeps one row per non-voided transaction that has a customer. It records
        ' the point price as the total, type 1 debits as customer points, types 7, 8 and 9 debit
        ' minus credit as admin points, and type 3 credits as redeemed points; ISNULL turns "no
        ' point rows" into 0. The second stage groups by year, month and branch and divides by 100
        ' to give amounts, so 2500 points becomes 25.00. {0} is the only brace pair, so
        ' String.Format can fill in the filter safely.
        xData = <a><![CDATA[
DECLARE @tblPnt TABLE (trnhdrDateTrans date, bchid int, bchinfoName nvarchar(100), TotalPoint money, CustPoint money, AdminPoint money, RedeemPoint money)

INSERT INTO @tblPnt (trnhdrDateTrans, TotalPoint, bchid, bchinfoName, CustPoint, AdminPoint, RedeemPoint)
SELECT trnhdrDateTrans, trnhdrPointPrice, bchid, 
	   (SELECT TOP 1 bchinfoName FROM TBchInfo WHERE TBchInfo.bchinfoid=TTrnHdr.bchid), 
	   ISNULL((SELECT SUM(cstpointDebit) FROM TCstPoint WHERE TCstPoint.bchid=TTrnHdr.bchid AND TCstPoint.trnhdrid=TTrnHdr.trnhdrid AND cstpointType IN (1)),0), 
	   ISNULL((SELECT SUM(cstpointDebit-cstpointCredit) FROM TCstPoint WHERE TCstPoint.bchid=TTrnHdr.bchid AND TCstPoint.trnhdrid=TTrnHdr.trnhdrid AND cstpointType IN (7,8,9)),0), 
	   ISNULL((SELECT SUM(cstpointCredit) FROM TCstPoint WHERE TCstPoint.bchid=TTrnHdr.bchid AND TCstPoint.trnhdrid=TTrnHdr.trnhdrid AND cstpointType=3),0)
FROM TTrnHdr
WHERE cstid>0 AND trnhdrVoidDate is null AND {0}

SELECT	bchinfoName, DATEFROMPARTS(YEAR(trnhdrDateTrans),MONTH(trnhdrDateTrans),1) as 'DateTrans',
		SUM(TotalPoint)/100 as TotalAmt, SUM(CustPoint)/100 as CustAmt, SUM(AdminPoint)/100 as AdminAmt, SUM(RedeemPoint)/100 as RedeemAmt FROM @tblPnt 
GROUP BY YEAR(trnhdrDateTrans), MONTH(trnhdrDateTrans), bchinfoName
     ]]></a>

        szSQL = xData.Value

        szDate = ""

        ' The day is discarded so the range covers whole months. For a To of March: 1 March plus
        ' one month is 1 April, and minus one day is 31 March.
        dtF = New Date(dateFrom.DateTime.Year, dateFrom.DateTime.Month, 1)
        dtT = New Date(dateTo.DateTime.Year, dateTo.DateTime.Month, 1)

        dtT = dtT.AddMonths(1)

        dtT = dtT.AddDays(-1) 'last date of month

        'format to sql search

        szDate = szDate & "trnhdrDateTrans BETWEEN " & mdDBUtil.mdSQLDateTime(dtF, False) & " AND " & mdDBUtil.mdSQLDateTime(dtT, False)

        ' A branch of 0 or 9999 means all branches and no bchid filter; any other branch is
        ' filtered here and read through the cloud fill below. gnBchid is numeric, so it needs no
        ' quoting.
        If gnBchid <> 0 AndAlso gnBchid <> 9999 Then
            szDate = szDate & " AND bchid=" & gnBchid
        End If

        ' Built from the month boundaries actually searched, not from the raw picker values.
        _szSearchDate = "From " & Format(dtF, "dd/MM/yyyy") & " To " & Format(dtT, "dd/MM/yyyy")

        szSQL = String.Format(szSQL, szDate)

        mdUtil.mdWait(True)

        'clear result
        _dtList.Clear()
        ' This uses the same branch rule as the filter: the local fill for all branches and the
        ' cloud fill for a single branch.
        If gnBchid = 0 OrElse gnBchid = 9999 Then
            Call mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)
        Else
            Call mdSqlComm.mdSQLFillDataByCloud(szSQL, _dtList, Nothing)
        End If

        ' The grid is bound only on the first search; later searches refill the same table object,
        ' so the binding stays valid.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdUtil.mdWait(False)
    End Sub


    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        ' Nothing is exported until a search has returned rows.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim dlgSave As New SaveFileDialog, szPath As String

        ' Each format follows the same steps: set the dialog filter, stop on cancel, then write
        ' the grid as displayed, with its formats, to the chosen file.
        If cbExport.Text = "CSV" Then

            dlgSave.RestoreDirectory = False
            dlgSave.DefaultExt = "*.csv"
            dlgSave.Filter = "CSV File|*.csv"

            ' The save dialog is owned by this form's owner, and cancelling leaves no file
            ' written.
            If dlgSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szPath = dlgSave.FileName

            gcList.ExportToCsv(szPath)

        ElseIf cbExport.Text = "PDF" Then

            dlgSave.RestoreDirectory = False
            dlgSave.DefaultExt = "*.PDF"
            dlgSave.Filter = "PDF File|*.PDF"

            If dlgSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szPath = dlgSave.FileName

            gcList.ExportToPdf(szPath)

        ElseIf cbExport.Text = "Text" Then

            dlgSave.RestoreDirectory = False
            dlgSave.DefaultExt = "*.TXT"
            dlgSave.Filter = "TXT File|*.TXT"

            If dlgSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szPath = dlgSave.FileName

            gcList.ExportToText(szPath)


        ElseIf cbExport.Text = "XLS" Then

            dlgSave.RestoreDirectory = False
            dlgSave.DefaultExt = "*.XLS"
            dlgSave.Filter = "XLS File|*.XLS"

            If dlgSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szPath = dlgSave.FileName

            gcList.ExportToXls(szPath)

        ElseIf cbExport.Text = "XLSX" Then

            dlgSave.RestoreDirectory = False
            dlgSave.DefaultExt = "*.XLSX"
            dlgSave.Filter = "XLSX File|*.XLSX"

            If dlgSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szPath = dlgSave.FileName

            gcList.ExportToXlsx(szPath)

        End If
    End Sub

End Class
