' Shows a member balance list: choose a database connection on load, build an empty six-column
' table and grid, then fill it from an aggregated payment query when Search is clicked. The search
' query writes into the shared `_dtList`, and the grid, the exports and the report data set all
' read that same table. Report printing and design merge `_dtList` with company details and a
' one-row `ReportInfo` table. Which report, design and export controls are visible depends on the
' user's report-level flags. The connection string must be chosen before `InitList` runs, because
' the grid helper is built with it there.
Imports DevExpress.XtraReports.UI


Public Class frmMemberBalance
    ''' <summary>
    ''' Holds the search results and is created once by `InitList`; searches clear and refill it
    ''' rather than replacing it, so the grid binding stays valid.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Private _szConString As String

    ''' <summary>
    ''' Disposes the grid helper and sets it to Nothing, so a second closing event skips the
    ''' dispose.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If

    End Sub


    Private Sub frmMemberTransactionHistory_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(frmMemberBalance))

        ' `And` binds tighter than `Or`, so this branch runs when the startup type is `POS_MSSG`
        ' or when the `DepositPoint` bit is set in `gModuleType`.
        If gStartUpType = enumStartUpType.POS_MSSG Or gModuleType And enumModuleType.DepositPoint Then
            ' Branch ids 0 and 9999 use the local connection, and any other branch uses the cloud
            ' server.
            If gnBchid = 0 Or gnBchid = 9999 Then
                _szConString = mdGetSQLConnectString()   'modify for reduce load E-report 
            Else
                _szConString = mdGetCloudSvrSQLConnectString()
            End If
        Else
            'Retrun normal connection
            If clsKeyCode.GetKeyCode() = "AhF7R4" Then
                _szConString = mdGetCloudSvrSQLConnectString()
            Else
                ' Debit card mode goes to the cloud only when customers are centralized as well;
                ' every other case falls back to the local connection.
                If (gModuleType And enumModuleType.DebitCard) Then
                    If (gModuleType And enumModuleType.CustomerCentralized) Then
                        _szConString = mdGetCloudSvrSQLConnectString()
                    Else
                        _szConString = mdGetSQLConnectString()
                    End If
                Else
                    _szConString = mdGetSQLConnectString()
                End If
            End If

        End If

        ' Must come after the connection string is set, because `InitList` passes `_szConString`
        ' to the grid helper.
        Call InitList()

        ' Each control shows only if its permission bit is set in `glUsrRptLevel`; the three
        ' export controls share one bit.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

    End Sub


    ''' <summary>
    ''' Builds the data set a report binds to, with three tables: `TCompany` with the server time
    ''' and the logged-on user, a copy of the current list, and a single `ReportInfo` row holding
    ''' the titles and today's date.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim szSQL As String
        Dim dr As DataRow
        Dim dsCompany As New DataSet

        szSQL = ""
        ' Single quotes in the user name are doubled so that a name such as O'Neil stays inside
        ' the SQL string literal.
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(szSQL, dsCompany, Nothing)
        dsCompany.Tables(0).TableName = "TCompany"


        ' A copy is added, so the report has its own table while `_dtList` remains bound to the
        ' grid; it lands at index 1 because the company query yields one table.
        dsCompany.Tables.Add(_dtList.Copy())
        dsCompany.Tables(1).TableName = "ItemMemberBalanceList"

        dsCompany.Tables.Add("ReportInfo")
        dsCompany.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsCompany.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsCompany.Tables("ReportInfo").Columns.Add("SearchingDate")
        dr = dsCompany.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Member Balance Report"
        dr("DetailReportName") = "Member Balance Report"
        ' The date is formatted day first, so on 5 March 2024 this reads "Member Balance Report As
        ' At 05/03/2024".
        dr("SearchingDate") = "Member Balance Report As At " & Format(Now(), "dd/MM/yyyy")
        dsCompany.Tables("ReportInfo").Rows.Add(dr)


        Return dsCompany


    End Function

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim dlgReportSelect As clsRptDesigner
        ' Only the column count is checked, so design can proceed with an empty result, while
        ' printing below requires rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        dlgReportSelect = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesItemReport, 0)
        ' A False result means no layout was chosen, and the handler stops before the data set is
        ' built.
        If dlgReportSelect.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If
        dlgReportSelect.Run(ReportDataSet)

    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim dlgReportSelect As clsRptDesigner
        Dim rptSummary As XtraReport
     
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        dlgReportSelect = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesItemReport, 0)
        If dlgReportSelect.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If
        ' The selected layout is loaded and then bound to a freshly built data set before the
        ' preview opens.
        rptSummary = dlgReportSelect.LoadRpt

        rptSummary.DataSource = ReportDataSet()
        rptSummary.ShowPreview()
    End Sub


    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dlgReportSelect As dlgRptSelect
        Dim ds As dsXmlSto

        ' Opens the manage dialog only when at least one stored layout of this report type exists;
        ' otherwise nothing happens.
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptSalesItemReport)
        If ds.Tables("TXmlSto").Rows.Count = 0 Then
        Else
            dlgReportSelect = New dlgRptSelect
            dlgReportSelect._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptSalesItemReport
            dlgReportSelect._dsXmlSto = ds
            dlgReportSelect._Action = dlgRptSelect.enumAction.Manage
            If dlgReportSelect.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

        End If

    End Sub


#Region "Main"

    

    Public Sub InitList()

        _dtList = New DataTable
        ' These column names must match the grid field names below and the aliases in the search
        ' query, or the filled rows will not show.
        _dtList.Columns.Add("LastActiveDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("CstName", Type.GetType("System.String"))
        _dtList.Columns.Add("cstid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("Deposit", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Spend", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Balance", Type.GetType("System.Decimal"))

        With gvList.Columns.AddField("LastActiveDate")
            .FieldName = "LastActiveDate"
            .Caption = mdGetLangString(Me.Name, "LastActiveDate", "")
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            .DisplayFormat.FormatString = "dd/MM/yyyy HH:mm"
            .Visible = True
        End With

        With gvList.Columns.AddField("CstName")
            .FieldName = "CstName"
            .Caption = mdGetLangString(Me.Name, "CustomerName", "")
            .Visible = True
        End With
        With gvList.Columns.AddField("cstid")
            .FieldName = "cstid"
            .Caption = mdGetLangString(Me.Name, "CustomerID", "")
            .Visible = True
        End With

        With gvList.Columns.AddField("Deposit")
            .FieldName = "Deposit"
            .Caption = mdGetLangString(Me.Name, "Deposit", "")
            .Visible = True
        End With
        With gvList.Columns.AddField("Spend")
            .FieldName = "Spend"
            .Caption = mdGetLangString(Me.Name, "Spend", "")
            .Visible = True
        End With
        With gvList.Columns.AddField("Balance")
            .FieldName = "Balance"
            .Caption = mdGetLangString(Me.Name, "Balance", "")
            .Visible = True
        End With

        'TDummy is a dummy table because _gcClass class need table name , no mean just dummy ( PS. but the field must be exist in TDUMMY
        _gcClass = New clsGcClass(gcList, Me.Name, "TDummy", "", _szConString)


        ' Deposit, Spend and Balance each get a footer sum in currency format with two decimals.
        If gvList.Columns.ColumnByFieldName("Deposit") IsNot Nothing Then
            gvList.Columns("Deposit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Deposit", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("Spend") IsNot Nothing Then
            gvList.Columns("Spend").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Spend", "{0:c2}")
        End If
       
        If gvList.Columns.ColumnByFieldName("Balance") IsNot Nothing Then
            gvList.Columns("Balance").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Balance", "{0:c2}")
        End If
        Call InitVal()
    End Sub


    Private Sub InitVal()
        ' These labels must match the strings tested in `btExport_Click` exactly; a format added
        ' here alone would export nothing.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' Hiding the text editor stops free typing, so only a listed format can be chosen.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
    End Sub

    Private Sub DoSch_TransAll()
        Dim _htParam As Hashtable
        Dim _aryParam As Generic.List(Of String)
        Dim szSQL As String
        Dim sqlWhere As String
        Dim oSqlConn As clsSQLConn
        Dim ex As Exception
        Dim xSQL As XElement


        ' The CDATA block keeps the multi-line SQL intact; `{0}` is the slot for the optional
        ' WHERE clause.
        xSQL = <a><![CDATA[



SELECT     TCst.cstDispName AS CstName
            ,TCstPym.[cstid],SUM([cstpymDeposit]) as Deposit,SUM([cstpymPay]) as Spend,SUM([cstpymDeposit])-SUM([cstpymPay]) as Balance,MAX(cstpymCreateDate) as 'LastActiveDate'
FROM         TCst RIGHT OUTER JOIN
                      TCstPym ON TCst.cstid = TCstPym.cstid and TCst.bchid = TCstPym.bchid
  {0}
GROUP BY TCstPym.cstid,TCst.cstDispName


     ]]></a>
        szSQL = xSQL.Value

        sqlWhere = ""

        ' When the search box is blank, no WHERE is added and every branch is listed. Otherwise rows are
        ' limited to gnBchid and matched on card number or display name.
        If Trim(txtMemberID.Text) = "" Then

        Else
            ' The filter tests `TCst` columns, so payments without a matching customer are dropped
            ' while searching; quotes in the text are doubled before it goes into the LIKE
            ' patterns.
            sqlWhere = sqlWhere & " where TCst.bchid=" & gnBchid & " and (TCst.cstCardNum like '%" & Replace(Trim(txtMemberID.Text), "'", "''") & "%' or TCst.cstDispName like '%" & Replace(Trim(txtMemberID.Text), "'", "''") & "%')"

        End If

        _htParam = New Hashtable
        _aryParam = New Generic.List(Of String)


        szSQL = String.Format(szSQL, sqlWhere)

        mdWait(True)

        ' Clearing first stops a new search from appending to the previous results.
        _dtList.Clear()

        oSqlConn = New clsSQLConn(_szConString)

        Try

            oSqlConn.FillData(szSQL, _dtList, Nothing)

        Catch ex
            clsCommon.LogException("UpdateSQL - Save to local", ex)
            MsgBox(mdGetLangString(Me.Name, "SearchFailed", "Unable to load member balances"), MsgBoxStyle.Exclamation)
            ' On failure the error is logged and shown, and the jump skips the grid binding but
            ' still turns off the wait state.
            GoTo Quit
        Finally
            ' The connection is disposed whether the fill succeeds or fails.
            If oSqlConn IsNot Nothing Then oSqlConn.Dispose()
        End Try

        Call LVRefreshHeader()
        ' The grid is bound once, on the first successful search; later fills reuse the same
        ' table, so the grid shows the new rows.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If


Quit:

        mdWait(False)

    End Sub


    Private Sub LVRefreshHeader()


    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click

        Call DoSch_TransAll()
    End Sub


#End Region

   
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim Export As New SaveFileDialog
        Dim ExportFile As String

        ' With no rows the handler returns without a message, unlike printing.
        If _dtList.Rows.Count = 0 Then Exit Sub

        ' Each format opens a save dialog with a matching filter, and Cancel aborts; if the text
        ' matches no listed format, nothing is exported.
        If cbExport.Text = "CSV" Then
            Export.RestoreDirectory = False
            Export.DefaultExt = "*.csv" : Export.Filter = "CSV File|*.csv"

            If Export.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFile = Export.FileName
            gcList.ExportToCsv(ExportFile)

        ElseIf cbExport.Text = "PDF" Then
            Export.RestoreDirectory = False
            Export.DefaultExt = "*.PDF" : Export.Filter = "PDF File|*.PDF"

            If Export.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFile = Export.FileName
            gcList.ExportToPdf(ExportFile)

        ElseIf cbExport.Text = "Text" Then
            Export.RestoreDirectory = False
            Export.DefaultExt = "*.TXT" : Export.Filter = "TXT File|*.TXT"
            If Export.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ExportFile = Export.FileName
            gcList.ExportToText(ExportFile)
        ElseIf cbExport.Text = "XLS" Then
            Export.RestoreDirectory = False
            Export.DefaultExt = "*.XLS" : Export.Filter = "XLS File|*.XLS"
            If Export.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ExportFile = Export.FileName
            gcList.ExportToXls(ExportFile)
        ElseIf cbExport.Text = "XLSX" Then
            Export.RestoreDirectory = False
            Export.DefaultExt = "*.XLSX" : Export.Filter = "XLSX File|*.XLSX"

            If Export.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFile = Export.FileName
            gcList.ExportToXlsx(ExportFile)
        End If
    End Sub


End Class
