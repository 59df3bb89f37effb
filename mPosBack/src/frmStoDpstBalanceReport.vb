' Lists each customer's stock deposit totals per item, with the last activity time, in a grid, and
' passes the same rows to the report print, design and export tools. On load, InitList gives
' _dtList its columns and adds the grid columns and sum footers, and InitVal fills the two combo
' boxes. The search button runs DoSch_TransAll, which fills a SQL template with WHERE and HAVING
' clauses, refills _dtList and binds it to the grid on the first search. Print and design build a
' DataSet from the company row, a copy of _dtList and a one-row ReportInfo table, while export
' writes the grid straight to a file.
Imports System.Xml.Linq
Imports System.IO
Imports DevExpress.XtraReports.UI

Public Class frmStoDpstBalanceReport
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass

    ''' <summary>
    ''' Setting _gcClass to Nothing after Dispose means a second closing event passes the IsNot
    ''' Nothing test and does not dispose it again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmStoDpstBalanceReport))

        InitList()
        ' Each flag is tested with a bitwise And, and CBool turns any nonzero result into True. A
        ' level with the design bit but not the export bit shows the design button and hides all
        ' three export controls.
        btReportManage.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)

    End Sub

    ''' <summary>
    ''' Report data comes in three tables: TCompany, a copy of the current list called
    ''' ItemMemberBalanceList, and ReportInfo with its title strings. Print and design both take it
    ''' from here, so they see the same layout.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds = New DataSet
        Dim sSQL As String = ""
        ' Every company row gets the server time and the logged-on user name as extra columns. The
        ' quotes in the name are doubled so that it stays a single SQL string literal.
        sSQL = sSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(sSQL, ds, Nothing)

        ds.Tables(0).TableName = "TCompany"
        ' A copy is added, so a later search that clears and refills _dtList does not change data
        ' a report already holds.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemMemberBalanceList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        Dim dr = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Stock Deposit Balance Report"
        dr("DetailReportName") = "Stock Deposit Balance Report"
        ' The date is written as day/month/year from the local clock, not from the server's
        ' GETDATE value.
        dr("SearchingDate") = "Stock Deposit Balance Report As At " & Format(Now, "dd/MM/yyyy")

        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds

    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' This guard counts columns rather than rows, so once InitList has built the schema an
        ' empty search result can still be opened in the designer.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Load or Select Report to Design
        Dim _rptSelect = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockDepositBalance, 0)
        ' When SelectReportid returns False, the click ends without running the designer.
        If _rptSelect.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        _rptSelect.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Load or Select Report to Print
        Dim _rptSelect = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockDepositBalance, 0)
        If _rptSelect.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        'Load Report
        Dim _rpt As DevExpress.XtraReports.UI.XtraReport = _rptSelect.LoadRpt

        ' A new DataSet is built on each print, so the preview shows the list as it stands at that
        ' moment.
        _rpt.DataSource = ReportDataSet()

        _rpt.ShowPreview()

    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' The first installed printer is chosen. If there are no printers, index 0 raises an
        ' exception.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockDepositBalance)
        ' The manage dialog opens only when at least one stored report of this type exists. With
        ' none, the click does nothing.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockDepositBalance
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    Sub InitList()
        ' Column names must match the aliases in the DoSch_TransAll query, because the fill relies
        ' on matching names. The grid shows the columns in a different order from the table.
        _dtList = New DataTable
        _dtList.Columns.Add("LastActiveDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("cstid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("CstName", Type.GetType("System.String"))
        _dtList.Columns.Add("ItemName", Type.GetType("System.String"))
        _dtList.Columns.Add("Deposit", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Release", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Balance", Type.GetType("System.Decimal"))

        Dim _Col As DevExpress.XtraGrid.Columns.GridColumn

        _Col = gvList.Columns.AddField("LastActiveDate")
        _Col.FieldName = "LastActiveDate"
        _Col.Caption = mdGetLangString(Me.Name, "LastActiveDate", "")
        _Col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        _Col.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm"
        _Col.Visible = True

        _Col = gvList.Columns.AddField("ItemName")
        _Col.FieldName = "ItemName"
        _Col.Caption = mdGetLangString(Me.Name, "ItemName", "")
        _Col.Visible = True

        _Col = gvList.Columns.AddField("CstName")
        _Col.FieldName = "CstName"
        _Col.Caption = mdGetLangString(Me.Name, "CustomerName", "")
        _Col.Visible = True

        _Col = gvList.Columns.AddField("cstid")
        _Col.FieldName = "cstid"
        _Col.Caption = mdGetLangString(Me.Name, "CustomerID", "")
        _Col.Visible = True

        _Col = gvList.Columns.AddField("Deposit")
        _Col.FieldName = "Deposit"
        _Col.Caption = mdGetLangString(Me.Name, "Deposit", "")
        _Col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric 'numeric number format
        _Col.Visible = True

        _Col = gvList.Columns.AddField("Release")
        _Col.FieldName = "Release"
        _Col.Caption = mdGetLangString(Me.Name, "Release", "")
        _Col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric 'numeric number format
        _Col.Visible = True

        _Col = gvList.Columns.AddField("Balance")
        _Col.FieldName = "Balance"
        _Col.Caption = mdGetLangString(Me.Name, "Balance", "")
        _Col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric 'numeric number format
        _Col.Visible = True

        ' _gcClass is created after the grid columns exist, and FormClosing disposes it.
        _gcClass = New clsGcClass(gcList, Me.Name, "TDummy", "", "")
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        ' The n0 format shows footer sums with no decimals. Under an English culture, 1234.5 shows
        ' as 1,235.
        clsSQLColumn.SetSumColumnFooter(gvList, "Deposit", "{0:n0}")
        clsSQLColumn.SetSumColumnFooter(gvList, "Release", "{0:n0}")
        clsSQLColumn.SetSumColumnFooter(gvList, "Balance", "{0:n0}")

        InitVal()

    End Sub

    Private Sub InitVal()
        cbView.Items.Add("Hide Zero Balance")
        cbView.Items.Add("Show All")
        ' Index 0, Hide Zero Balance, is the value DoSch_TransAll checks when it adds the HAVING
        ' clause.
        cbView.SelectedIndex = 0

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' Hiding the text editor lets users only pick an item, so cbExport.Text is one of these
        ' five strings or empty. When it is empty, btExport_Click matches no branch and does
        ' nothing.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

    End Sub

    Private Sub DoSch_TransAll()
        Dim sSQLcommand As XNamespace = XNamespace.Get("")
        Dim sSQLcommand2 As XElement

        Dim sSQL As String
        Dim sWhere As String = ""
        Dim sHaving As String = ""
        Dim vSQLcmd As String

        sSQLcommand2 = New XElement(sSQLcommand + "a")

        ' A CDATA section holds the multi-line SQL text, and its Value returns that text
        ' unchanged. {0} takes the WHERE clause and {1} the HAVING clause. The RIGHT JOIN keeps
        ' transactions that have no matching customer row, so CstName can be null, and the LEFT
        ' JOIN leaves ItemName null when the item is missing. Rows are grouped per customer id,
        ' name and item, and LastActiveDate is the latest transaction time in each group.
        sSQLcommand2.Add(New XCData(vbLf & vbLf & vbLf & "SELECT      TCstStoDpst.cstDispName AS CstName, TStoDpstTrn.[cstid], TStoItmAcc.stoitmName as ItemName," & vbLf & _
            "            SUM([stodpsttrnIn]) as Deposit, SUM([stodpsttrnOut]) as Release," & vbLf & _
            "            SUM([stodpsttrnIn])-SUM([stodpsttrnOut]) as Balance, " & vbLf & _
            "            MAX(stodpsttrnCreateDate) as 'LastActiveDate'" & vbLf & _
            "FROM        TCstStoDpst RIGHT OUTER JOIN TStoDpstTrn " & vbLf & _
            "            ON TCstStoDpst.cstid = TStoDpstTrn.cstid and TCstStoDpst.bchid = TStoDpstTrn.bchid" & vbLf & _
            "            LEFT OUTER JOIN TStoItmAcc " & vbLf & _
            "            ON TStoDpstTrn.stoitmid = TStoItmAcc.stoitmid and TStoDpstTrn.bchid = TStoItmAcc.bchid" & vbLf & _
            "{0}" & vbLf & _
            "GROUP BY    TStoDpstTrn.cstid,TCstStoDpst.cstDispName,TStoItmAcc.stoitmName" & vbLf & _
            "{1}" & vbLf & vbLf & _
            "     "))

        sSQL = sSQLcommand2.Value

        ' When mdVal gives 0, the WHERE clause restricts only by branch, so rows from the current
        ' branch are listed.
        If mdVal(txtMemberID.Text) = 0 Then
            sWhere = " WHERE TStoDpstTrn.bchid=" & gnBchid
        Else
            ' Because this clause filters on TCstStoDpst columns, transactions with no matching
            ' customer row, which the RIGHT JOIN would otherwise keep, are dropped.
            sWhere = " WHERE TCstStoDpst.bchid=" & gnBchid & " and (TCstStoDpst.cstCardNum like '%" & mdVal(txtMemberID.Text) & "%' or TCstStoDpst.cstDispName like '%" & mdVal(txtMemberID.Text) & "%')"
        End If

        If cbView.SelectedIndex = 0 Then
            ' Groups whose totals cancel out are removed. Deposit 10 with release 10 gives balance
            ' 0 and is hidden, while deposit 10 with release 4 gives 6 and is kept. Under Show
            ' All, sHaving stays empty and {1} becomes a blank line.
            sHaving = " HAVING (SUM([stodpsttrnIn])-SUM([stodpsttrnOut]))<>0"
        End If


        Dim arPar = New Hashtable
        Dim sJoinFilter As New List(Of String)

        ' The template has no braces other than {0} and {1}, so String.Format changes only those
        ' two.
        vSQLcmd = String.Format(sSQL, sWhere, sHaving)
        Call mdWait(True)

        ' Clearing before the fill stops repeated searches from piling up rows.
        _dtList.Clear()
        mdSQLFillData(vSQLcmd, _dtList, Nothing)
        Call LVRefreshHeader()

        ' The grid is bound only on the first search. Later searches refill the same table, and
        ' the bound grid shows the new rows.
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList

        Call mdWait(False)
    End Sub

    Private Sub LVRefreshHeader()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' With no rows there is nothing to export, so the click ends without opening a dialog.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim dlg As New SaveFileDialog

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"

            ' The save dialog is owned by this form's owner, and Cancel ends the export without
            ' writing a file.
            Dim vDiaResult As DialogResult = dlg.ShowDialog(Me.Owner)
            If vDiaResult = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim sFile = dlg.FileName
            ' The export is taken from the grid control rather than from _dtList, so the file
            ' follows the grid's columns and layout.
            gcList.ExportToCsv(sFile)

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"

            Dim fddia As DialogResult = dlg.ShowDialog(Me.Owner)
            If fddia = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim sFile = dlg.FileName
            gcList.ExportToPdf(sFile)

        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"

            Dim fddia As DialogResult = dlg.ShowDialog(Me.Owner)
            If fddia = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim sFile = dlg.FileName
            gcList.ExportToText(sFile)

        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"

            Dim fddia As DialogResult = dlg.ShowDialog(Me.Owner)
            If fddia = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim sFile = dlg.FileName
            gcList.ExportToXls(sFile)

        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"

            Dim fddia As DialogResult = dlg.ShowDialog(Me.Owner)
            If fddia = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim sFile = dlg.FileName
            gcList.ExportToXlsx(sFile)

        End If
    End Sub

End Class
