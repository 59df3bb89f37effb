' Shows a grid of each member's loyalty point balance and lets the user print, design, manage or
' export it as a report. Load builds an empty result table whose columns depend on the point mode,
' binds grid columns and totals to it, and hides report buttons by user rights. The search button
' rebuilds one grouped SQL query, refills that same table from either the local or the cloud
' source, and binds it to the grid once. Print and design wrap a copy of the table, with company
' data and a report header row, into a dataset handed to the report tools.
Imports System.Xml.Linq
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Public Class frmCustPoint_Balance
    ''' <summary>
    ''' Result table shared by search, grid, report and export. It is created once in InitList and
    ''' refilled in place, so the grid binding and column layout survive each search.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Private _szConString As String

    ''' <summary>
    ''' Releases the grid helper made in InitList; clearing the field stops a second dispose.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmCustPoint_Balance))

        InitList()

        ' The user's report level is a bit mask; a non-zero And result turns into True, so each
        ' control shows only when its flag bit is set.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
    End Sub

    ''' <summary>
    ''' Builds three tables by name, TCompany, ItemCustPointBalanceList and ReportInfo, and the
    ''' report layouts bind to these names. The search results are not queried again here.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsR As New DataSet
        Dim szSQL As String = ""

        ' Single quotes in the user name are doubled so it stays inside one SQL string literal;
        ' GETDATE() and the name are added as extra columns on every company row.
        szSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbNewLine
        mdSQLFillData(szSQL, dsR, Nothing)
        dsR.Tables(0).TableName = "TCompany"

        ' A DataTable can belong to only one DataSet, so a copy is added; adding _dtList itself
        ' would tie it to this dataset and make the next print or design fail.
        dsR.Tables.Add(_dtList.Copy)
        dsR.Tables(1).TableName = "ItemCustPointBalanceList"

        dsR.Tables.Add("ReportInfo")
        dsR.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsR.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsR.Tables("ReportInfo").Columns.Add("SearchingDate")
        Dim dr As DataRow
        dr = dsR.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Member Balance Report"
        dr("DetailReportName") = "Member Balance Report"
        ' The date is the time the report is built, not the time of the search.
        dr("SearchingDate") = "Member Balance Report As At " & Format(Now, "dd/MM/yyyy")
        dsR.Tables("ReportInfo").Rows.Add(dr)

        Return dsR
    End Function

    Private Sub btReportDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' Only columns are checked, and InitList always adds them, so a layout can be designed
        ' before any search; printing below needs rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointBalance, 0)

        ' Stops when no stored report layout is chosen for this report type.
        If rptDes.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        rptDes.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointBalance, 0)
        ' The chosen stored layout is loaded and gets a freshly built dataset each time, so it
        ' reflects the latest search.
        If rptDes.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub
        Dim rptVC As XtraReport = rptDes.LoadRpt
        rptVC.DataSource = ReportDataSet()
        rptVC.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        Dim dlg As dlgRptSelect

        ' The manage dialog opens only when stored layouts of this report type exist; with none,
        ' the click does nothing.
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptCustPointBalance)

        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustPointBalance
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            Dim dlgResult As Windows.Forms.DialogResult = dlg.ShowDialog(Me)
            dlg.Dispose()
            If dlgResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Must run before any search, print or export, because _dtList is Nothing until here; Load
    ''' calls it once.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable
        _dtList.Columns.Add("LastActiveDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("cstid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("CstName", Type.GetType("System.String"))
        _dtList.Columns.Add("cstCardNum", Type.GetType("System.String"))
        ' Credit and Debit exist only in the non-expired point mode, matching the columns that
        ' mode's query returns; the other mode's query returns only Balance.
        If gnCustPointType = enumCustPointType.NonExpired Then
            _dtList.Columns.Add("Credit", Type.GetType("System.Int32"))
            _dtList.Columns.Add("Debit", Type.GetType("System.Int32"))
        End If
        _dtList.Columns.Add("Balance", Type.GetType("System.Int32"))

        Dim colNew As GridColumn
        colNew = gvList.Columns.AddField("LastActiveDate")
        colNew.FieldName = "LastActiveDate"
        colNew.Caption = mdGetLangString(Me.Name, "LastActiveDate", "")
        colNew.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        colNew.DisplayFormat.FormatString = gszDateTimeShortFormat
        colNew.Visible = True

        colNew = gvList.Columns.AddField("CstName")
        colNew.FieldName = "CstName"
        colNew.Caption = mdGetLangString(Me.Name, "CustomerName", "")
        colNew.Visible = True

        colNew = gvList.Columns.AddField("cstCardNum")
        colNew.FieldName = "cstCardNum"
        colNew.Caption = mdGetLangString(Me.Name, "CardNum", "")
        colNew.Visible = True

        ' The customer id is bound but hidden, so it stays in the data and exports without taking
        ' grid space.
        colNew = gvList.Columns.AddField("cstid")
        colNew.FieldName = "cstid"
        colNew.Caption = mdGetLangString(Me.Name, "CustomerID", "")
        colNew.Visible = False

        If gnCustPointType = enumCustPointType.NonExpired Then
            colNew = gvList.Columns.AddField("Credit")
            colNew.FieldName = "Credit"
            colNew.Caption = mdGetLangString(Me.Name, "Credit(-)", "")
            ' Both ledger columns are hidden when the licence key code equals this value; the same
            ' check filters some point types out of the query in DoSch_TransAll.
            colNew.Visible = If(clsKeyCode.GetKeyCode() = "BkJ8", False, True)

            colNew = gvList.Columns.AddField("Debit")
            colNew.FieldName = "Debit"
            colNew.Caption = mdGetLangString(Me.Name, "Debit(+)", "")
            colNew.Visible = If(clsKeyCode.GetKeyCode() = "BkJ8", False, True)
        End If

        colNew = gvList.Columns.AddField("Balance")
        colNew.FieldName = "Balance"
        colNew.Caption = mdGetLangString(Me.Name, "Balance", "")
        colNew.Visible = True

        _gcClass = New clsGcClass(gcList, Me.Name, "TDummy", "", _szConString)
        ' Footer sums are added only for columns that exist in the current mode, so Credit and
        ' Debit totals are skipped when those columns were never created.
        If gvList.Columns.ColumnByFieldName("Credit") IsNot Nothing Then gvList.Columns("Credit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Credit", "{0:0}")
        If gvList.Columns.ColumnByFieldName("Debit") IsNot Nothing Then gvList.Columns("Debit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Debit", "{0:0}")
        If gvList.Columns.ColumnByFieldName("Balance") IsNot Nothing Then gvList.Columns("Balance").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Balance", "{0:0}")

        InitVal()

    End Sub

    Private Sub InitVal()
        ' These texts are matched exactly in btExport_Click, and typing is disabled so no other
        ' value can be entered.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    Private Sub DoSch_TransAll()
        Dim sqlStr As String

        ' The element holds the query as CDATA, and its Value gives back the plain text with a {0}
        ' slot for the WHERE clause.
        Dim xNamespace As XNamespace = XNamespace.Get("")
        Dim xName As XName = xNamespace.GetName("a")
        Dim xElement As XElement
        Dim szFix As String
        Dim szWhere As String

        szWhere = ""

        ' In non-expired mode the balance is summed debits minus summed credits per customer; for
        ' example debits 100 and 50 with a credit of 30 give Balance 120. LastActiveDate is the
        ' newest point record.
        If gnCustPointType = enumCustPointType.NonExpired Then
            xElement = New XElement(xName)
            ' The right outer join keeps point rows whose customer is missing, so such groups
            ' appear with an empty name and card number.
            xElement.Add(New XCData("
SELECT  TCst.cstDispName AS CstName, TCst.cstCardNum,
        TCstPoint.[cstid],SUM([cstpointDebit]) as Debit, SUM([cstpointCredit]) as Credit, SUM([cstpointDebit])-SUM([cstpointCredit]) as Balance, MAX(cstpointCreateDate) as 'LastActiveDate'
FROM    TCst RIGHT OUTER JOIN TCstPoint ON TCst.cstid = TCstPoint.cstid and TCst.bchid = TCstPoint.bchid
{0}
GROUP BY TCstPoint.cstid,TCst.cstDispName,TCst.cstCardNum
     "))
            szFix = xElement.Value

            If txtMemberID.Text <> "" Then
                Dim szSch As String
                szSch = mdSQLMakeSearchString(txtMemberID.Text)
                ' The card number and name tests are in parentheses so that an AND added later
                ' applies to both of them.
                szWhere &= " (TCst.cstCardNum like N'" & szSch & "' or TCst.cstDispName like N'" & szSch & "') "
            End If

            If clsKeyCode.GetKeyCode() = "BkJ8" Then
                ' AND is added only when a search condition already exists, so the clause never
                ' starts with it.
                If szWhere <> "" Then szWhere &= " AND "
                szWhere &= "TCstPoint.cstpointType NOT IN (7,8,9)"
            End If
        Else

            xElement = New XElement(xName)
            xElement.Add(New XCData("
SELECT  TCst.cstDispName AS CstName, TCst.cstCardNum,
        TCstPoint.[cstid], SUM(cstpointBalance) as Balance, MAX(cstpointCreateDate) as 'LastActiveDate'
FROM    TCst RIGHT OUTER JOIN TCstPoint ON TCst.cstid = TCstPoint.cstid and TCst.bchid = TCstPoint.bchid
{0}
GROUP BY TCstPoint.cstid,TCst.cstDispName,TCst.cstCardNum
     "))
            szFix = xElement.Value

            If txtMemberID.Text <> "" Then
                Dim szSch As String
                szSch = mdSQLMakeSearchString(txtMemberID.Text)
                szWhere &= " (TCst.cstCardNum like N'" & szSch & "' or TCst.cstDispName like N'" & szSch & "') "
            End If
        End If

        ' WHERE is added only when a condition exists; otherwise {0} becomes empty and every
        ' customer is listed.
        If szWhere <> "" Then szWhere = "WHERE " & szWhere
        sqlStr = String.Format(szFix, szWhere)

        mdWait(True)
        ' Clear removes the rows but keeps the columns, so the grid binding and summaries from
        ' InitList still apply.
        _dtList.Clear()
        ' The cloud source is used when member sync is on; otherwise the local database is used
        ' only when gnBchid is 9999 or 0.
        If mdUseSyncMember() Then
            mdSQLFillDataByCloud(sqlStr, _dtList, Nothing)
        Else
            If gnBchid = 9999 OrElse gnBchid = 0 Then
                mdSQLFillData(sqlStr, _dtList, Nothing)
            Else
                mdSQLFillDataByCloud(sqlStr, _dtList, Nothing)
            End If
        End If


        LVRefreshHeader()
        ' The same table object is refilled on each search, so it is bound only the first time.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        mdWait(False)
    End Sub

    Private Sub LVRefreshHeader()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Exports nothing, and shows no message, when the last search returned no rows.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim dlgC As New SaveFileDialog

        ' The grid is exported rather than _dtList, so the file follows the grid's visible
        ' columns, captions and formats; an empty selection matches no branch.
        If cbExport.Text = "CSV" Then
            dlgC.RestoreDirectory = False
            dlgC.DefaultExt = "*.csv"
            dlgC.Filter = "CSV File|*.csv"
            If dlgC.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szPath As String = dlgC.FileName
            gcList.ExportToCsv(szPath)

        ElseIf cbExport.Text = "PDF" Then
            dlgC.RestoreDirectory = False
            dlgC.DefaultExt = "*.PDF"
            dlgC.Filter = "PDF File|*.PDF"
            If dlgC.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szPath As String = dlgC.FileName
            gcList.ExportToPdf(szPath)

        ElseIf cbExport.Text = "Text" Then
            dlgC.RestoreDirectory = False
            dlgC.DefaultExt = "*.TXT"
            dlgC.Filter = "TXT File|*.TXT"
            If dlgC.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szPath As String = dlgC.FileName
            gcList.ExportToText(szPath)

        ElseIf cbExport.Text = "XLS" Then
            dlgC.RestoreDirectory = False
            dlgC.DefaultExt = "*.XLS"
            dlgC.Filter = "XLS File|*.XLS"
            If dlgC.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szPath As String = dlgC.FileName
            gcList.ExportToXls(szPath)

        ElseIf cbExport.Text = "XLSX" Then
            dlgC.RestoreDirectory = False
            dlgC.DefaultExt = "*.XLSX"
            dlgC.Filter = "XLSX File|*.XLSX"
            If dlgC.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim szPath As String = dlgC.FileName
            gcList.ExportToXlsx(szPath)
        End If

    End Sub

End Class
