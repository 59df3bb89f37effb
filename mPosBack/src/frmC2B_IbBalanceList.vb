' Investor bonus transactions are summed per customer and branch, shown in a grid, and passed on
' to reports and file exports. On load InitList builds the shared _dtList schema and the grid
' columns, and then the user's report-permission bits hide report and export controls. Each search
' clears and refills _dtList and binds it to the grid the first time. Printing, designing and
' exporting all read that same table, so they show whatever the last search returned.
' ReportDataSet packs company rows, a copy of the list and a one-row header table into one DataSet
' for the report engine.
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI


Public Class frmC2B_IbBalanceList
    ''' <summary>
    ''' Created once by InitList; searches clear and refill this same object, so the grid binding
    ''' made on the first search stays valid.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Private _szConString As String


    ''' <summary>
    ''' Setting the helper to Nothing after disposal means a second FormClosing, for example after a
    ''' cancelled close, skips Dispose.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _gcClass Is Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitList()

        ' glUsrRptLevel is a bit mask, and each And tests one flag, so design, manage and export
        ' rights are granted independently.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)

        ' The export label, combo and button share one flag, so they show or hide together.
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub


    ''' <summary>
    ''' Tables are renamed by index straight after each one is added, so the order is fixed: 0 is
    ''' TCompany, 1 is the list copy, and ReportInfo comes last.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsReport As New DataSet
        Dim szSQL As String
        Dim drReportInfo As DataRow

        szSQL = ""
        ' Single quotes in the user name are doubled so it embeds as a SQL string literal; Now
        ' comes from the server's GETDATE, unlike SearchingDate, which uses the client clock.
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf

        mdSQLFillData(szSQL, dsReport, Nothing)
        dsReport.Tables(0).TableName = "TCompany"

        ' Copy gives the report a snapshot, so later searches do not change data already handed to
        ' a report.
        dsReport.Tables.Add(_dtList.Copy)
        dsReport.Tables(1).TableName = "ItemCustPointBalanceList"

        dsReport.Tables.Add("ReportInfo")
        dsReport.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsReport.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsReport.Tables("ReportInfo").Columns.Add("SearchingDate")
        drReportInfo = dsReport.Tables("ReportInfo").NewRow
        drReportInfo("SummaryReportName") = "Investor Bonus Balance Report"
        drReportInfo("DetailReportName") = "Investor Bonus Balance Report"
        drReportInfo("SearchingDate") = "Investor Bonus Balance Report As At " & Format(Now, "dd/MM/yyyy")
        dsReport.Tables("ReportInfo").Rows.Add(drReportInfo)

        Return dsReport
    End Function

    ''' <summary>
    ''' The report data is built only after the user has chosen a layout, so cancelling the
    ''' selection skips the company query.
    ''' </summary>
    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        Dim dlgSel As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvestorBonusBalanceList, 0)
        If Not dlgSel.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        dlgSel.Run(ReportDataSet())

    End Sub

    ''' <summary>
    ''' The chosen layout is loaded and bound to a freshly built DataSet, then shown in preview,
    ''' where the user can print.
    ''' </summary>
    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If


        Dim dlgSel As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvestorBonusBalanceList, 0)
        If Not dlgSel.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        rpt = dlgSel.LoadRpt
        rpt.DataSource = ReportDataSet()

        rpt.ShowPreview()

    End Sub

    ''' <summary>
    ''' The manage dialog opens only when at least one stored layout exists for this report type;
    ''' with none, the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptInvestorBonusBalanceList)
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptInvestorBonusBalanceList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The table gets nine columns but the grid only seven: Credit and Debit get no grid column, so
    ''' their summary checks below find nothing, and only Balance gets a footer sum.
    ''' </summary>
    Public Sub InitList()

        _dtList = New DataTable
        _dtList.Columns.Add("LastActiveDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("bchinfoName", Type.GetType("System.String"))
        _dtList.Columns.Add("cstid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("cstName", Type.GetType("System.String"))
        _dtList.Columns.Add("cstTel", Type.GetType("System.String"))
        _dtList.Columns.Add("cstCardNum", Type.GetType("System.String"))
        _dtList.Columns.Add("Credit", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Debit", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Balance", Type.GetType("System.Decimal"))

        Dim col As GridColumn

        col = gvList.Columns.AddField("LastActiveDate")
        col.FieldName = "LastActiveDate"
        col.Caption = "Last Active Date"
        col.DisplayFormat.FormatType = FormatType.Custom
        col.DisplayFormat.FormatString = gszDateTimeShortFormat
        col.Visible = True

        ' cstid stays in the grid's field list but is hidden, so it is available to exports and
        ' code without being shown.
        col = gvList.Columns.AddField("cstid")
        col.FieldName = "cstid"
        col.Caption = "Customer ID"
        col.Visible = False


        col = gvList.Columns.AddField("bchinfoName")
        col.FieldName = "bchinfoName"
        col.Caption = "Company"
        col.Visible = True

        col = gvList.Columns.AddField("cstName")
        col.FieldName = "cstName"
        col.Caption = "Customer Name"
        col.Visible = True

        col = gvList.Columns.AddField("cstTel")
        col.FieldName = "cstTel"
        col.Caption = "Tel No"
        col.Visible = True

        col = gvList.Columns.AddField("cstCardNum")
        col.FieldName = "cstCardNum"
        col.Caption = "Card Num"
        col.Visible = True

        col = gvList.Columns.AddField("Balance")
        col.FieldName = "Balance"
        col.Caption = "Balance"
        col.DisplayFormat.FormatType = FormatType.Custom
        ' "{0:c2}" formats as currency with two decimals in the current culture.
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        _gcClass = New clsGcClass(Me.gcList, Me.Name, "TDummy", "", _szConString)

        If gvList.Columns.ColumnByFieldName("Credit") IsNot Nothing Then gvList.Columns("Credit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Credit", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("Debit") IsNot Nothing Then gvList.Columns("Debit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Debit", "{0:c2}")
        ' The footer sums the shown Balance values, e.g. rows of 10.50 and -3.25 give 7.25.
        If gvList.Columns.ColumnByFieldName("Balance") IsNot Nothing Then gvList.Columns("Balance").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Balance", "{0:c2}")

        InitVal()

    End Sub

    ''' <summary>
    ''' Five fixed names with text editing disabled mean cbExport.Text is either one of these,
    ''' matched exactly in btExport_Click, or empty.
    ''' </summary>
    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    ''' <summary>
    ''' Each group is one customer at one branch: Balance is the debit sum minus the credit sum,
    ''' e.g. debits 100 and credits 30 give 70, and LastActiveDate is the latest transaction create
    ''' date.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim sSql As String
        Dim szA As XElement = _
            <a><![CDATA[

SELECT  cstid, cstName, cstTel, cstCardNum, bchinfoName,
        SUM([ibtrnDebit]) as Debit, SUM([ibtrnCredit]) as Credit, SUM([ibtrnDebit])-SUM([ibtrnCredit]) as Balance, MAX(ibtrnCreateDate) as 'LastActiveDate'
FROM    VIbTrn
{0}
GROUP BY cstid, cstName, cstTel, cstCardNum, bchinfoName
ORDER BY cstName, bchinfoName


     ]]></a>

        Dim sz As String
        sz = szA.Value

        Dim szCrit As String
        szCrit = ""
        Dim szMember As String

        ' The search text goes through mdSQLMakeSearchString and into N-prefixed LIKE patterns,
        ' matching card number or name; an empty box adds no filter, so every customer group is
        ' returned.
        If Not txtMemberID.Text = "" Then
            szMember = mdSQLMakeSearchString(txtMemberID.Text)
            szCrit = szCrit & " (cstCardNum like N'" & szMember & "' or cstName like N'" & szMember & "') "
        End If

        ' With no criteria, {0} is replaced by an empty string and the query runs unfiltered.
        If Not szCrit = "" Then
            szCrit = "WHERE " & szCrit
        End If

        sSql = String.Format(sz, szCrit)

        mdWait(True)
        ' Clearing rather than replacing the table keeps the grid bound to the same object.
        _dtList.Clear()
        Call mdSQLFillData(sSql, _dtList, Nothing)


        LVRefreshHeader()

        ' The grid is bound only on the first search; later searches update it through the shared
        ' table.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        mdWait(False)
    End Sub

    Private Sub LVRefreshHeader()

    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub


    ''' <summary>
    ''' With no rows the export is skipped; each branch exports the grid control itself, so output
    ''' follows the grid's columns and display formats rather than the raw _dtList.
    ''' </summary>
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dlg As New SaveFileDialog
        Dim szFile As String

        ' If no format is selected, cbExport.Text matches no branch, and the click writes nothing.
        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"

            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            szFile = dlg.FileName

            Me.gcList.ExportToCsv(szFile)
        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"

            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            szFile = dlg.FileName

            Me.gcList.ExportToPdf(szFile)
        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"

            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            szFile = dlg.FileName

            Me.gcList.ExportToText(szFile)
        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"

            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            szFile = dlg.FileName

            Me.gcList.ExportToXls(szFile)
        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"

            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            szFile = dlg.FileName

            Me.gcList.ExportToXlsx(szFile)
        End If
    End Sub

End Class
