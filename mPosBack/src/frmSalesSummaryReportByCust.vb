' Shows a per-customer sales summary for a date range, optionally narrowed by transaction type and
' branch, in a grid that can be printed, designed as a report or exported. The form's load handler
' sets up the branch picker and permissions and then calls InitList, which builds the grid schema
' and calls InitVal for the default values. The search button runs DoSch_TransAll, which fills the
' shared _dtList table from one SQL batch and may rewrite gross amounts in LVRefesh. The print,
' design and export handlers all read _dtList, so they reflect the last search. ReportDataSet
' packages a copy of that table for the report engine.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.IO
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.Xml.Linq
''' <summary>
''' Form for the customer sales summary; all of its handlers share the one result table below.
''' </summary>
Public Class frmSalesSummaryReportByCust
    ''' <summary>
    ''' Result table bound to gcList; rebuilt by InitList, refilled by each search and copied into
    ''' the report data set.
    ''' </summary>
    Dim _dtList As DataTable

    ''' <summary>
    ''' An XML literal with CDATA holds the multi-line SQL batch, and .Value returns its plain text.
    ''' {0} takes the WHERE clause built in DoSch_TransAll and {1} takes the branch id used in the
    ''' customer join. Transaction totals are summed per cstid into a temp table first, and the
    ''' result is then left-joined to TCst. Because of the left join, a customer id with no TCst row
    ''' in that branch still appears, with null customer fields.
    ''' </summary>
    Private szDailySales As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

SELECT      SUM(trnhdrRoundAmt) as trnhdrRoundAmt, SUM(trnhdrTotalAmt) as trnhdrTotalAmt, SUM(trnhdrTaxFee) as trnhdrTaxFee, SUM(trnhdrServiceFee) as trnhdrServiceFee, 
            SUM(trnhdrGrossAmt) as trnhdrGrossAmt, SUM(trnhdrCost) as trnhdrCost, SUM(trnhdrRounding) as trnhdrRounding,
            cstid
INTO        #temptable
FROM        VTrnHdr
WHERE       {0}
GROUP BY    cstid
ORDER BY    cstid


SELECT      a.*, b.cstDispName, b.cstCardNum, b.cstIC, b.cstTel, b.cstSMS, cstBirthday, b.cstAddr1, b.cstAddr2, b.cstAddr3, b.cstAddr4, b.cstAddr5, b.cstAddr6, b.cstAddr7
FROM        #temptable as a LEFT JOIN TCst as b ON a.cstid=b.cstid and b.bchid={1}

DROP TABLE #temptable; 

        ]]></a>.Value

    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The culture is applied before any captions are built, so later mdGetLangString lookups
        ' match the form's language.
        Call mdTools.mdChgCulture(Me, GetType(frmSalesSummaryReportByCust))

        ' Branch id 9999 lets the user choose a branch. For any other value the picker is hidden
        ' and DoSch_TransAll filters on gnBchid.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Dim dr As DataRow
            Dim sql As String
            sql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(sql, ds, Nothing)
            ' A synthetic "(All)" row with id -1 goes first. DoSch_TransAll treats -1 as "no
            ' branch filter".
            dr = ds.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            ' Starts on "(All)", so the first search covers every active branch.
            sluBch.EditValue = -1
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitList()

        ' Index 2 matches neither type branch in DoSch_TransAll, so by default no transaction-type
        ' filter is applied.
        cbType.SelectedIndex = 2

        ' Without the Invoicing module the selector is hidden and forced to index 0, which limits
        ' results to cash sales and credit notes.
        If (gModuleType And enumModuleType.Invoicing) = 0 Then
            cbType.Visible = False
            lbType.Visible = False
            cbType.SelectedIndex = 0
        End If

        ' Each button is shown only when its bit is set in the user's report-level flags.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub

    ''' <summary>
    ''' Builds the three-table data set the report layouts bind to. The order matters: TCompany must
    ''' be table 0 and the list copy table 1, because the names are assigned by index.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim sqlstring As String, dr As DataRow

        'CompanyName
        sqlstring = ""
        ' Single quotes in the user name are doubled so the name can sit inside the SQL string
        ' literal.
        sqlstring = sqlstring & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf

        Call mdSQLFillData(sqlstring, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ' A copy is added, so the report gets its own table and the grid's bound table is left
        ' untouched.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "TransactionList"


        ds.Tables.Add("ReportInfo")

        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        ds.Tables("ReportInfo").Columns.Add("HeaderType")

        dr = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Sales Summary Report by Customer"
        dr("DetailReportName") = ""
        dr("HeaderType") = cbType.Text
        ' For example, the default month range renders as "From Date" followed by day 1 and the
        ' last day, both in dd/MM/yyyy.
        dr("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        ReportDataSet = ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim ds As DataSet
        Dim rptdesigner As clsRptDesigner
        Dim rptName As String
        Dim rptid As Integer

        ' Designing needs only the column schema, not data, so unlike printing it is allowed when
        ' the last search returned no rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptdesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesSummaryByCustomer, 0)

        With rptdesigner
            ' Stops quietly when SelectReportid returns False.
            If Not .SelectReportid(dlgRptSelect.enumAction.Design) Then
                Exit Sub
            End If
            Call .Run(ReportDataSet)
        End With

    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rptName As String
        Dim rpt As DevExpress.XtraReports.UI.XtraReport
        Dim rptdesigner As clsRptDesigner
        Dim rptid As Integer

        ' Printing needs at least one result row.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptdesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesSummaryByCustomer, 0)

        With rptdesigner
            If Not .SelectReportid(dlgRptSelect.enumAction.Print) Then
                Exit Sub
            End If
            rpt = .LoadRpt()
        End With

        ' A fresh data set is built at print time, so the preview shows the current _dtList
        ' contents and the current filter captions.
        rpt.DataSource = ReportDataSet()

        rpt.ShowPreview()

    End Sub

    ''' <summary>
    ''' When raised, this points the print document at the first entry in the installed-printer
    ''' list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters.Item(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto

        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptSalesSummaryByCustomer)

        ' The management dialog opens only when at least one stored layout of this report type
        ' exists. Otherwise the click does nothing.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            With New dlgRptSelect
                ._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptSalesSummaryByCustomer
                ._dsXmlSto = ds
                ._Action = dlgRptSelect.enumAction.Manage

                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If

            End With
        End If

    End Sub

    ''' <summary>
    ''' Defines the table schema and the matching grid columns once, then sets default filter
    ''' values. It runs from the load handler before the type selector is set.
    ''' </summary>
    Sub InitList()
        Dim gcol As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable
        ' Columns are declared with explicit types. This keeps cstBirthday as DateTime and
        ' trnhdrRoundAmt as Decimal, so the grid's date and currency formats apply to them.
        _dtList.Columns.Add("cstid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("cstDispName", Type.GetType("System.String"))

        _dtList.Columns.Add("cstCardNum", Type.GetType("System.String"))
        _dtList.Columns.Add("cstIC", Type.GetType("System.String"))
        _dtList.Columns.Add("cstTel", Type.GetType("System.String"))
        _dtList.Columns.Add("cstSMS", Type.GetType("System.String"))
        _dtList.Columns.Add("cstBirthday", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("cstAddr1", Type.GetType("System.String"))
        _dtList.Columns.Add("cstAddr2", Type.GetType("System.String"))
        _dtList.Columns.Add("cstAddr3", Type.GetType("System.String"))
        _dtList.Columns.Add("cstAddr4", Type.GetType("System.String"))
        _dtList.Columns.Add("cstAddr5", Type.GetType("System.String"))
        _dtList.Columns.Add("cstAddr6", Type.GetType("System.String"))
        _dtList.Columns.Add("cstAddr7", Type.GetType("System.String"))

        _dtList.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal"))

        ' Group footers stay visible even when the grid is not grouped.
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        gcol = gvList.Columns.AddField("cstid")
        gcol.FieldName = "cstid"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "cstid", "")
        ' The customer id is kept in the data but hidden from the user.
        gcol.Visible = False

        gcol = gvList.Columns.AddField("cstDispName")
        gcol.FieldName = "cstDispName"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Customer", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstCardNum")
        gcol.FieldName = "cstCardNum"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "CustomerCardNo", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstIC")
        gcol.FieldName = "cstIC"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "ICNo", "")
        gcol.Visible = True


        gcol = gvList.Columns.AddField("cstTel")
        gcol.FieldName = "cstTel"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "TelNo", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstSMS")
        gcol.FieldName = "cstSMS"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "SMSNo", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstBirthday")
        gcol.FieldName = "cstBirthday"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Birthday", "")
        gcol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' Birthdays are shown day-first, the same format the date pickers use.
        gcol.DisplayFormat.FormatString = "{0:dd/MM/yyyy}"
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr1")
        gcol.FieldName = "cstAddr1"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Address1", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr2")
        gcol.FieldName = "cstAddr2"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Address2", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr3")
        gcol.FieldName = "cstAddr3"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Address3", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr4")
        gcol.FieldName = "cstAddr4"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "City", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr5")
        gcol.FieldName = "cstAddr5"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Postcode", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr6")
        gcol.FieldName = "cstAddr6"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "State", "")
        gcol.Visible = True

        gcol = gvList.Columns.AddField("cstAddr7")
        gcol.FieldName = "cstAddr7"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "Country", "")
        gcol.Visible = True


        gcol = gvList.Columns.AddField("trnhdrRoundAmt")
        gcol.FieldName = "trnhdrRoundAmt"
        gcol.Caption = mdTools.mdGetLangString(Me.Name, "RoundAmt", "")
        gcol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcol.DisplayFormat.FormatString = "{0:c2}"
        gcol.Visible = True

        gcList.DataSource = _dtList

        ' A sum footer is attached only for a field that already has a grid column. Of the fields
        ' checked here, only trnhdrRoundAmt was added above.
        If Not gvList.Columns.ColumnByFieldName("trnhdrTotalAmt") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrTotalAmt", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrRoundAmt", "{0:c2}")
        End If


        If Not gvList.Columns.ColumnByFieldName("trnhdrGrossAmt") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrGrossAmt", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrCost") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrCost", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrRounding") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrRounding", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrTaxFee") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrTaxFee", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrServiceFee") Is Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrServiceFee", "{0:c2}")
        End If

        InitVal()
    End Sub

    ''' <summary>
    ''' Sets the date pickers to the current calendar month and fills the export format list.
    ''' </summary>
    Private Sub InitVal()
        Dim dt As Date

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"


        ' Day 1 of the current month. The end date is one month later minus one day, which is the
        ' month's last day: day 30 in a 30-day month, or day 29 in a leap-year February.
        dt = DateSerial(Now.Year, Now.Month, 1)

        dpFrom.Value = dt
        dpTo.Value = dt.AddMonths(1).AddDays(-1)

        ' These exact strings are the values btExport_Click compares against.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' The GST-format checkbox only matters under SST, where LVRefesh reads it.
        ckGSTFormat.Visible = gbUseSST
    End Sub

    ''' <summary>
    ''' Builds the filter, runs the summary batch into _dtList and then applies the adjustments that
    ''' depend on permissions and tax settings.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim strsql As String
        Dim SqlWhere As String

        SqlWhere = ""
        ' mdSQLDateTime is called with False for both ends of the BETWEEN.
        SqlWhere = SqlWhere & " trnhdrDateTrans BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value, False) & " "


        ' Index 0 selects cash sales plus credit notes, and index 1 selects invoices plus debit
        ' notes. Any other index adds no type condition.
        If cbType.SelectedIndex = 0 Then
            SqlWhere = SqlWhere & " AND (trnhdrType=" & enumTrnHdrType.InvCash
            SqlWhere = SqlWhere & " OR trnhdrType=" & enumTrnHdrType.InvCreditNote & ") "
        ElseIf cbType.SelectedIndex = 1 Then
            SqlWhere = SqlWhere & " AND (trnhdrType=" & enumTrnHdrType.InvInvoice
            SqlWhere = SqlWhere & " OR trnhdrType=" & enumTrnHdrType.InvDebitNote & ") "
        End If


        ' The date clause guarantees SqlWhere is non-empty here, so the branch condition is always
        ' joined with AND. Choosing "(All)" (-1) or no value leaves branches unfiltered.
        If gnBchid = 9999 Then
            If sluBch.EditValue IsNot Nothing AndAlso sluBch.EditValue <> -1 Then
                If SqlWhere <> "" Then SqlWhere = SqlWhere & " AND "
                SqlWhere = SqlWhere + ("bchid=" & sluBch.EditValue)
            End If
        Else
            If SqlWhere <> "" Then SqlWhere = SqlWhere & " AND "
            SqlWhere = SqlWhere & "bchid=" & gnBchid
        End If


        ' gnBchid also fills {1}, so customer details always come from the logged-in branch's TCst
        ' rows even when another branch is selected.
        strsql = String.Format(szDailySales, SqlWhere, gnBchid)

        Call mdWait(True)

        ' Previous rows are removed before the fill, so a failed connection leaves an empty list
        ' rather than stale results.
        _dtList.Clear()

        Using dbconn As New clsSQLConn(mdGetSQLConnectString)
            ' The timeout is set to 0 for this connection.
            dbconn._nCmdTimeOut = 0
            If dbconn.IsConnOK(True) Then
                dbconn.FillData(strsql, _dtList, Nothing)
                ' The gross-amount rewrite runs only after a successful fill, on the freshly
                ' loaded rows.
                LVRefesh()
            End If
        End Using

        ' For users without the cost-view flag, the cost column is dropped from the table itself.
        ' The grid, exports and report copies therefore never carry it.
        If (glUsrLevel And enumUsrLevel.LevelCanViewSalesCost) = 0 Then
            If _dtList.Columns.Contains("trnhdrCost") Then
                _dtList.Columns.Remove("trnhdrCost")
            End If
        End If

        ' Rebinds only when the grid has no data source.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        Call mdWait(False)


    End Sub

    ''' <summary>
    ''' Converts gross amounts to tax-exclusive values. Under SST this happens only when GST format
    ''' is ticked; otherwise it happens only when prices are tax-inclusive.
    ''' </summary>
    Private Sub LVRefesh()
        Dim dr As DataRow
        Dim i As Integer

        If gbUseSST Then
            If Not ckGSTFormat.Checked Then Exit Sub
        Else
            If Not gbTaxInclusive Then Exit Sub
        End If

        For i = 0 To _dtList.Rows.Count - 1
            dr = _dtList.Rows(i)
            ' Each row's gross amount has its tax fee subtracted. For example, a gross of 106 with
            ' a tax fee of 6 is stored as 100.
            dr("trnhdrGrossAmt") = mdVal(dr("trnhdrGrossAmt")) - mdVal(dr("trnhdrTaxFee"))
        Next
        ' The rewritten values are accepted, so the rows no longer count as modified.
        _dtList.AcceptChanges()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Exports the grid, as currently displayed, in the format chosen in cbExport. Nothing happens
    ''' when there are no rows or when the chosen text matches none of the five formats.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim strFileName As String
        Dim sf As New SaveFileDialog
        Dim strExt As String

        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Every branch follows the same pattern: set the extension and filter, let the user pick a
        ' file and stop on Cancel, then call the matching grid export.
        If cbExport.Text = "CSV" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.csv"
            sf.Filter = "CSV File|*.csv"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = sf.FileName
            gcList.ExportToCsv(strFileName)

        ElseIf cbExport.Text = "PDF" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.PDF"
            sf.Filter = "PDF File|*.PDF"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = sf.FileName
            gcList.ExportToPdf(strFileName)

        ElseIf cbExport.Text = "Text" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.TXT"
            sf.Filter = "TXT File|*.TXT"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = sf.FileName
            gcList.ExportToText(strFileName)

        ElseIf cbExport.Text = "XLS" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.XLS"
            sf.Filter = "XLS File|*.XLS"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = sf.FileName
            gcList.ExportToXls(strFileName)

        ElseIf cbExport.Text = "XLSX" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.XLSX"
            sf.Filter = "XLSX File|*.XLSX"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = sf.FileName
            gcList.ExportToXlsx(strFileName)

        End If
    End Sub
End Class
