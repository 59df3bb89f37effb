' Lists sales totals per transaction date and branch over a chosen date range, shows them in a
' grid with column sums, and passes them to report preview, report design or file export. On load
' the form sets up the branch or factory picker and calls InitList, which builds the empty _dtList
' schema and grid columns and then calls InitVal to set defaults. A search runs DoSch_TransAll,
' which builds a WHERE clause from the filters, drops it into szDailySales, refills _dtList in
' place, and lets LVRefesh adjust gross amounts. Print and design wrap a copy of _dtList with
' company and header data through ReportDataSet, while export writes the grid itself, so all
' buttons rely on InitList having run at load.
Imports DevExpress.XtraReports.UI

Public Class frmSalesDailySummaryReport
    ''' <summary>
    ''' Holds the current result rows; created once by InitList and refilled in place by
    ''' DoSch_TransAll, so the grid binding keeps pointing at the same table.
    ''' </summary>
    Dim _dtList As DataTable

    Private Sub frmSalesReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmSalesDailySummaryReport))
        lbBch.Text = mdGetLangString(Me.Name, "lbBch", "")
        cbFactory.Visible = False
        ' The branch picker appears only when gnBchid equals 9999; for any other value it is
        ' hidden and DoSch_TransAll filters on gnBchid itself.
        If (gnBchid = 9999) Then
            Dim ds As New DataSet
            Dim szSelStr As String

            szSelStr = " Select bchinfoid,bchinfoName,bchinfoCode" & _
                       " from TBchInfo where " & _
                       " bchid=" & gnBchid & " and" & _
                       " bchinfoActive=1" & _
                       " order by bchinfoid ; "
            Call mdSQLFillData(szSelStr, ds, Nothing)

            ' A sentinel "(All)" row with id -1 goes at index 0; DoSch_TransAll adds no branch
            ' condition when the picker's value is -1.
            Dim dr As DataRow
            dr = ds.Tables(0).NewRow
            dr.Item("bchinfoid") = -1
            dr.Item("bchinfoCode") = "(All)"
            dr.Item("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"

            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' Only when this key code is returned is the factory dropdown built; it starts hidden and
        ' is placed at the branch picker's position, reusing the branch label.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            Dim ds As New DataSet
            Dim szSelStr As String

            szSelStr = " SELECT DISTINCT trnhdrStr1 FROM VTrnHdr WHERE trnhdrStr1 is not null"
            Call mdSQLFillData(szSelStr, ds, Nothing)

            Dim dr As DataRow
            ' The "ALL" entry at the top is the value that makes DoSch_TransAll skip the factory
            ' condition.
            dr = ds.Tables(0).NewRow
            dr.Item("trnhdrStr1") = "ALL"
            ds.Tables(0).Rows.InsertAt(dr, 0)

            ' Marks the inserted row as unchanged, so the table holds no pending additions.
            ds.Tables(0).AcceptChanges()

            cbFactory.Properties.DataSource = ds.Tables(0)
            cbFactory.Properties.ValueMember = "trnhdrStr1"
            cbFactory.Properties.DisplayMember = "trnhdrStr1"
            cbFactory.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            cbFactory.Properties.ShowHeader = False
            cbFactory.EditValue = "ALL"
            cbFactory.Visible = True
            cbFactory.Top = sluBch.Top
            cbFactory.Left = sluBch.Left
            lbBch.Visible = True
            lbBch.Text = "Factory"
        End If

        InitList()

        ' Index 2 adds no transaction-type condition in DoSch_TransAll, because only 0 and 1 add
        ' one; without the Invoicing module the choice is forced to 0, which covers POS sales and
        ' POS returns only.
        cbType.SelectedIndex = 2
        If (gModuleType And enumModuleType.Invoicing) = 0 Then
            cbType.Visible = False
            lbType.Visible = False
            cbType.SelectedIndex = 0
        End If

        ' Each And tests one permission bit of glUsrRptLevel, and any nonzero result converts to
        ' True for Visible.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)

    End Sub

    ''' <summary>
    ''' Builds the report data as three tables: TCompany from one query plus the current server time
    ''' and user name, TransactionList as a copy of _dtList so the report cannot alter the grid's
    ''' rows, and a one-row ReportInfo with title, type and date range.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim szSelStr As String

        szSelStr = ""
        ' Single quotes in the user name are doubled so it stays inside the SQL string literal.
        szSelStr += " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " + vbCrLf
        Call mdSQLFillData(szSelStr, ds, Nothing)

        ds.Tables(0).TableName = "TCompany"
        ds.Tables.Add(_dtList.Copy())
        ds.Tables(1).TableName = "TransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        ds.Tables("ReportInfo").Columns.Add("HeaderType")
        Dim dr As DataRow = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Daily Sales Summary Report"
        dr("DetailReportName") = ""
        dr("HeaderType") = cbType.Text
        ' Both picker dates are formatted day/month/year, giving text such as "From Date
        ' dd/MM/yyyy To dd/MM/yyyy" with the chosen days filled in.
        dr("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds
    End Function

    Private Sub btReportDesign_Click(sender As Object, e As EventArgs) Handles btReportDesign.Click
        ' Design needs only the schema, so it is allowed with an empty result; printing below
        ' requires at least one row.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        Dim frmRptDesigner As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptDialySalesSummary, 0)
        ' Stops here whenever SelectReportid returns False, so no designer runs.
        If frmRptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Return
        End If

        frmRptDesigner.Run(ReportDataSet())
    End Sub

    Private Sub btReportPrint_Click(sender As Object, e As EventArgs) Handles btReportPrint.Click
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If

        Dim frmRptDesigner As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptDialySalesSummary, 0)
        If frmRptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Return
        End If

        ' Loads the chosen stored layout and binds a freshly built dataset to it before the
        ' preview opens.
        Dim rtp As DevExpress.XtraReports.UI.XtraReport = frmRptDesigner.LoadRpt
        rtp.DataSource = ReportDataSet()
        rtp.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends the job to the first printer in the installed list.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        ' The manage dialog opens only when at least one stored layout of this type exists;
        ' otherwise the click does nothing.
        Dim dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptDialySalesSummary)
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim frmRptSelect As New dlgRptSelect
            frmRptSelect._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptDialySalesSummary
            frmRptSelect._dsXmlSto = dsXmlSto
            frmRptSelect._Action = dlgRptSelect.enumAction.Manage
            If frmRptSelect.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    Sub InitList()
        ' Declares the columns with fixed types so the grid and the design check have a schema
        ' before any search.
        _dtList = New DataTable
        _dtList.Columns.Add("trnhdrDateTrans", System.Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trnhdrTotalAmt", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrRoundAmt", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrGrossAmt", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrCost", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrServiceFee", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrTaxFee", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrRounding", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("bchid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("bchinfoCode", System.Type.GetType("System.String"))

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        col = gvList.Columns.AddField("trnhdrDateTrans")
        col.FieldName = "trnhdrDateTrans"
        col.Caption = mdGetLangString(Me.Name, "ReceiptDate", "")
        ' The "{0:c2}" strings below show currency with two decimals in the current culture.
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "dd/MM/yyyy"
        col.Visible = True

        col = gvList.Columns.AddField("trnhdrTotalAmt")
        col.FieldName = "trnhdrTotalAmt"
        col.Caption = mdGetLangString(Me.Name, "TotalAmt", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("trnhdrRoundAmt")
        col.FieldName = "trnhdrRoundAmt"
        col.Caption = mdGetLangString(Me.Name, "RoundAmt", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("trnhdrGrossAmt")
        col.FieldName = "trnhdrGrossAmt"
        col.Caption = mdGetLangString(Me.Name, "GrossAmt", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        ' The cost column is added to the grid only for users whose level includes the view-cost
        ' bit.
        If (glUsrLevel And enumUsrLevel.LevelCanViewSalesCost) Then
            col = gvList.Columns.AddField("trnhdrCost")
            col.FieldName = "trnhdrCost"
            col.Caption = mdGetLangString(Me.Name, "Cost", "")
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            col.DisplayFormat.FormatString = "{0:c2}"
            col.Visible = True
        End If

        col = gvList.Columns.AddField("trnhdrServiceFee")
        col.FieldName = "trnhdrServiceFee"
        ' The service fee caption changes only when SST is on and prices are tax inclusive.
        If gbUseSST And gbTaxInclusive Then
            col.Caption = mdGetLangString(Me.Name, "ServiceFeeIncTax", "")
        Else
            col.Caption = mdGetLangString(Me.Name, "ServiceFee", "")
        End If
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("trnhdrTaxFee")
        col.FieldName = "trnhdrTaxFee"
        col.Caption = mdGetLangString(Me.Name, "TaxAmt", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("trnhdrRounding")
        col.FieldName = "trnhdrRounding"
        col.Caption = mdGetLangString(Me.Name, "RoundingAmt", "")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        ' bchid is bound but hidden; the branch code is what the user sees.
        col = gvList.Columns.AddField("bchid")
        col.FieldName = "bchid"
        col.Caption = mdGetLangString(Me.Name, "Branch", "")
        col.Visible = False

        col = gvList.Columns.AddField("bchinfoCode")
        col.FieldName = "bchinfoCode"
        col.Caption = mdGetLangString(Me.Name, "BranchCode", "")
        col.Visible = True

        gcList.DataSource = _dtList

        ' ColumnByFieldName returns Nothing for a column that was never added, chiefly trnhdrCost
        ' for users without the cost bit, so a sum footer is added only for columns that exist.
        If Not gvList.Columns.ColumnByFieldName("trnhdrTotalAmt") Is Nothing Then
            gvList.Columns("trnhdrTotalAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrTotalAmt", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") Is Nothing Then
            gvList.Columns("trnhdrRoundAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrRoundAmt", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrGrossAmt") Is Nothing Then
            gvList.Columns("trnhdrGrossAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrGrossAmt", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrCost") Is Nothing Then
            gvList.Columns("trnhdrCost").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrCost", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrRounding") Is Nothing Then
            gvList.Columns("trnhdrRounding").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrRounding", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrTaxFee") Is Nothing Then
            gvList.Columns("trnhdrTaxFee").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrTaxFee", "{0:c2}")
        End If

        If Not gvList.Columns.ColumnByFieldName("trnhdrServiceFee") Is Nothing Then
            gvList.Columns("trnhdrServiceFee").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrServiceFee", "{0:c2}")
        End If

        InitVal()
    End Sub

    ''' <summary>
    ''' Sets the date pickers to the current month: the first day, and the first day of next month
    ''' minus one, which is the month's last day, giving 1 to 28 for a non-leap February and 1 to 31
    ''' for a 31-day month.
    ''' </summary>
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        Dim ddate As Date
        ddate = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = ddate
        dpTo.Value = ddate.AddMonths(1).AddDays(-1)

        ' btExport compares cbExport.Text with these exact strings.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' LVRefesh reads this checkbox only when gbUseSST is on.
        ckGSTFormat.Visible = gbUseSST
    End Sub

    Private Sub DoSch_TransAll()
        Dim szSelStr As String

        szSelStr = ""
        ' The date condition always comes first, so szSelStr is never empty below and every later
        ' guard adds " AND ".
        szSelStr += " trnhdrDateTrans BETWEEN " + mdSQLDateTime(dpFrom.Value, False) & " AND " & mdSQLDateTime(dpTo.Value, False) + " "

        ' Index 0 keeps POS sales and POS returns, index 1 keeps invoice sales and invoice
        ' returns, and any other index adds no type condition.
        If cbType.SelectedIndex = 0 Then
            'pos only
            szSelStr += " AND (trnhdrType=" & enumPosTrnType.trnTypeSales
            szSelStr += " OR trnhdrType=" & enumPosTrnType.trnTypePOSRetOth & ") "
        ElseIf cbType.SelectedIndex = 1 Then
            szSelStr += " AND (trnhdrType=" & enumPosTrnType.trnTypeSalesINV
            szSelStr += " OR trnhdrType=" & enumPosTrnType.trnTypeSalesRetInv & ") "
        End If

        If gnBchid = 9999 Then
            ' With the picker on "(All)" (-1) no branch condition is added; any other id limits
            ' rows to that branch.
            If sluBch.EditValue <> -1 Then
                If szSelStr <> "" Then szSelStr += " AND "
                szSelStr += "bchid=" & sluBch.EditValue
            End If
        Else
            If szSelStr <> "" Then szSelStr += " AND "
            szSelStr += "bchid=" & gnBchid
        End If

        ' Under this key code, and while gbAlternateRcp is off, receipts whose prefix equals
        ' gszRcpPrefix are left out.
        If clsKeyCode.GetKeyCode() = "C7yR" AndAlso Not gbAlternateRcp Then
            If szSelStr <> "" Then szSelStr += " AND "
            szSelStr += " trnhdrRcpPrfx<>'" & Replace(gszRcpPrefix, "'", "''") & "' "
        End If

        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            If cbFactory.EditValue <> "ALL" Then
                If szSelStr <> "" Then szSelStr += " AND "
                ' The factory value goes into an N'' Unicode literal after passing through
                ' mdSQLMkStr.
                szSelStr += " trnhdrStr1=N'" & mdSQLMkStr(cbFactory.EditValue) & "'"
            End If
        End If

        Dim szSQL As String
        ' String.Format puts the built conditions in the {0} slot of the query's WHERE.
        szSQL = String.Format(szDailySales, szSelStr)
        Call mdWait(True)

        ' Clear drops rows but keeps the columns, so the grid stays bound to the same table during
        ' the refill.
        _dtList.Clear()
        Call mdSQLFillData(szSQL, _dtList, Nothing)

        ' LVRefesh runs once right after each fresh fill; running it twice on the same rows would
        ' subtract tax twice.
        LVRefesh()

        ' For users without the cost bit the cost column is removed from the data itself, so the
        ' copy that ReportDataSet hands to reports does not carry it.
        If (glUsrLevel And enumUsrLevel.LevelCanViewSalesCost) = 0 AndAlso
            _dtList.Columns.Contains("trnhdrCost") Then
            _dtList.Columns.Remove("trnhdrCost")
        End If

        ' Rebinds the grid only when it has no data source.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        Call mdWait(False)
    End Sub

    ''' <summary>
    ''' When SST is on, this runs only if ckGSTFormat is checked; when SST is off, only if prices
    ''' are tax inclusive. Then each row's gross becomes gross minus tax, e.g. 106.00 gross with
    ''' 6.00 tax becomes 100.00.
    ''' </summary>
    Private Sub LVRefesh()
        If gbUseSST Then
            If ckGSTFormat.Checked = False Then
                Exit Sub
            End If
        Else
            If gbTaxInclusive = False Then
                Exit Sub
            End If
        End If

        For rnt As Integer = 0 To _dtList.Rows.Count - 1
            With _dtList.Rows(rnt)
                ' mdVal turns each cell into a number before subtracting.
                .Item("trnhdrGrossAmt") = mdVal(.Item("trnhdrGrossAmt")) - mdVal(.Item("trnhdrTaxFee"))
            End With
        Next
        ' Marks the edited rows as unchanged after the adjustment.
        _dtList.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Query template held in an XML literal's CDATA; it sums the amount fields per transaction
    ''' date, branch id and branch code, and its aliases match the _dtList column names so results
    ''' land in the declared columns.
    ''' </summary>
    Dim szDailySales As String = <a><![CDATA[
SELECT      SUM(trnhdrRoundAmt) as trnhdrRoundAmt, SUM(trnhdrTotalAmt) as trnhdrTotalAmt, SUM(trnhdrTaxFee) as trnhdrTaxFee, SUM(trnhdrServiceFee) as trnhdrServiceFee, 
            SUM(trnhdrGrossAmt) as trnhdrGrossAmt, SUM(trnhdrCost) as trnhdrCost, SUM(trnhdrRounding) as trnhdrRounding, 
            trnhdrDateTrans, bchid, bchinfoCode
FROM        VTrnHdr 
WHERE {0}
GROUP BY    trnhdrDateTrans, bchid, bchinfoCode
ORDER BY    trnhdrDateTrans, bchid, bchinfoCode
        ]]></a>.Value

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        ' Runs the search with the current filters.
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        ' With no rows there is nothing to export and no dialog opens.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Each format sets its own extension and filter, opens the save dialog and exports the
        ' grid view, so only grid columns are written; if cbExport.Text matches none of the five
        ' names, no dialog opens and nothing is written.
        Dim saveDlg As SaveFileDialog = New SaveFileDialog
        If cbExport.Text = "CSV" Then
            saveDlg.RestoreDirectory = False
            saveDlg.DefaultExt = "*.csv"
            saveDlg.Filter = "CSV File|*.csv"
            If saveDlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToCsv(saveDlg.FileName)
        ElseIf cbExport.Text = "PDF" Then
            saveDlg.RestoreDirectory = False
            saveDlg.DefaultExt = "*.PDF"
            saveDlg.Filter = "PDF File|*.PDF"
            If saveDlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToPdf(saveDlg.FileName)
        ElseIf cbExport.Text = "Text" Then
            saveDlg.RestoreDirectory = False
            saveDlg.DefaultExt = "*.TXT"
            saveDlg.Filter = "TXT File|*.TXT"
            If saveDlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToText(saveDlg.FileName)
        ElseIf cbExport.Text = "XLS" Then
            saveDlg.RestoreDirectory = False
            saveDlg.DefaultExt = "*.XLS"
            saveDlg.Filter = "XLS File|*.XLS"
            If saveDlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToXls(saveDlg.FileName)
        ElseIf cbExport.Text = "XLSX" Then
            saveDlg.RestoreDirectory = False
            saveDlg.DefaultExt = "*.XLSX"
            saveDlg.Filter = "XLSX File|*.XLSX"
            If saveDlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToXlsx(saveDlg.FileName)
        End If
    End Sub

End Class
