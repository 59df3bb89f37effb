''' <summary>
''' A receivables-balance report form: it lists, per customer, the sale transactions of type 4 that
''' are not voided and not fully paid up to a chosen date, with totals, and can print, design or
''' export that list. Load sets up the branch selector, builds the grid columns through InitList and
''' InitVal, and shows buttons according to the user's report rights. Each search runs DispDetail,
''' which refills the single shared _dtList that the grid, the print, the design and the export
''' handlers all read.
''' </summary>
Public Class frmInvBalReportByCust

    ''' <summary>
    ''' Created empty with no columns by InitList, and refilled in place by DispDetail, so the grid
    ''' binding set on the first search stays valid afterwards.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Batch run with String.Format: {0} receives DispDetail's extra filter and must start with
    ''' AND. Each transaction's paid amount is the sum of its TTrnPym rows, and its balance is
    ''' trnhdrRoundAmt minus that sum. For example, a total of 100 with payments of 30 and 20 leaves
    ''' a balance of 50. Fully settled transactions (balance 0) are dropped before grouping, so
    ''' every total, TotalCount included, covers open transactions only. A customer with no TCst
    ''' match in the same branch still appears, with empty name fields.
    ''' </summary>
    Dim szSQL_TransPaymentByCstid As String = <a><![CDATA[
IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

Select  *, 
        CAST(0 as money) as trnhdrBalanceAmt,
        (Select ISNULL(SUM(trnpymAmt),0) From TTrnPym where bchid=a.bchid and trnhdrid=a.trnhdrid) as trnhdrPaidAmt
INTO    #temptable
FROM    VTrnHdr as a
WHERE   trnhdrType=4 and trnhdrVoidDate is null {0};

UPDATE #temptable SET trnhdrBalanceAmt=trnhdrRoundAmt-trnhdrPaidAmt;

SELECT  a.cstid, b.cstActive, b.cstName, b.cstCardNum, b.cstTel, COUNT(*) as TotalCount, 
        SUM(trnhdrRoundAmt) as TotalRoundAmt, SUM(trnhdrPaidAmt) as TotalPaidAmt, SUM(trnhdrBalanceAmt) as TotalBalAmt
FROM    #temptable as a left join TCst as b on a.cstid=b.cstid AND a.bchid=b.bchid
WHERE   trnhdrBalanceAmt<>0
GROUP BY a.cstid, b.cstActive, b.cstName, b.cstCardNum, b.cstTel
ORDER BY cstName

DROP TABLE #temptable
    ]]></a>.Value

    ''' <summary>
    ''' Releases the _gcClass instance when the form closes and clears the field, so a second close
    ''' does not dispose it again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (_gcClass IsNot Nothing) Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        Dim dr As DataRow

        'change language
        Call mdTools.mdChgCulture(Me, GetType(frmInvBalReportByCust))

        ' Only when gnBchid equals 9999 can the user pick a branch; otherwise the selector is
        ' hidden and DispDetail adds no branch filter.
        If (gnBchid = 9999) Then
            Call mdSqlComm.mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1; ", ds, Nothing)
            ' Adds a first row "(All)" with id -1; DispDetail treats -1 as "no branch filter", and
            ' the selector starts on it.
            dr = ds.Tables(0).NewRow()
            dr("bchinfoid") = -1
            dr("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoName"
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            ' Blocks typing, so EditValue is always an id from the list or the -1 row.
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            sluBch.EditValue = -1
        Else
            lbBch.Visible = False
            sluBch.Visible = False

        End If

        'grid initial
        Call InitList()

        '***Handle Report Level***
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        ' glUsrRptLevel is a set of bit flags; each button is shown only if its flag bit is set.
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim _rptDesigner As clsRptDesigner

        ' Before the first search _dtList has no columns, so the designer cannot open until a
        ' search has defined the schema, even one that returned no rows.
        If (_dtList.Columns.Count = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Design, print and manage all use the same report storage type, so layouts saved here are
        ' the ones offered for printing.
        _rptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByCust, 0)
        If (_rptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False) Then
            Exit Sub
        End If

        ' The data source name "StockItemsList" is what stored layouts bind to; designer and print
        ' must pass the same name.
        Call _rptDesigner.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, ""))
    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim _rptDesigner As clsRptDesigner
        Dim report As DevExpress.XtraReports.UI.XtraReport

        ' Nothing to print before a search, or after one that found no rows.
        If (_dtList.Rows.Count = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        _rptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByCust, 0)
        If (_rptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False) Then
            Exit Sub
        End If

        ' Loads the layout the user chose in SelectReportid, then attaches a fresh dataset built
        ' from the current grid data.
        report = _rptDesigner.LoadRpt()
        report.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, "")
        Call DevExpress.XtraReports.UI.XtraReportExtensions.ShowPreview(report)


    End Sub

    Private Sub printingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim frmSel As dlgRptSelect
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByCust)

        ' The manage dialog opens only when stored layouts of this type exist; with none, the
        ' click does nothing.
        If (ds.Tables("TXmlSto").Rows.Count > 0) Then
            frmSel = New dlgRptSelect
            Using frmSel
                frmSel._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByCust
                frmSel._dsXmlSto = ds
                frmSel._Action = dlgRptSelect.enumAction.Manage
                If frmSel.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Adds one grid column per result column of the query; each field name must match an alias in
    ''' szSQL_TransPaymentByCstid, or that column stays empty.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable

        Dim column As DevExpress.XtraGrid.Columns.GridColumn
        column = gvList.Columns.AddField("cstActive")
        column.FieldName = "cstActive"
        column.Caption = mdTools.mdGetLangString(Me.Name, "Active", "")
        column.Visible = True

        column = gvList.Columns.AddField("cstName")
        column.FieldName = "cstName"
        column.Caption = mdTools.mdGetLangString(Me.Name, "CustomerName", "")
        column.Visible = True

        column = gvList.Columns.AddField("cstCardNum")
        column.FieldName = "cstCardNum"
        column.Caption = mdTools.mdGetLangString(Me.Name, "CardNum", "")
        column.Visible = True

        column = gvList.Columns.AddField("cstTel")
        column.FieldName = "cstTel"
        column.Caption = mdTools.mdGetLangString(Me.Name, "Tel", "")
        column.Visible = True

        column = gvList.Columns.AddField("TotalCount")
        column.FieldName = "TotalCount"
        column.Caption = mdTools.mdGetLangString(Me.Name, "TotalTransactions", "")
        column.Visible = True

        column = gvList.Columns.AddField("TotalRoundAmt")
        column.FieldName = "TotalRoundAmt"
        column.Caption = mdTools.mdGetLangString(Me.Name, "TotalAmount", "")
        ' The custom format shows two decimals with thousands separators; the pattern after the
        ' semicolon gives negatives a leading minus.
        column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        column.DisplayFormat.FormatString = "#,##0.00;-#,##0.00"
        column.Visible = True

        column = gvList.Columns.AddField("TotalPaidAmt")
        column.FieldName = "TotalPaidAmt"
        column.Caption = mdTools.mdGetLangString(Me.Name, "PaidAmount", "")
        column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        column.DisplayFormat.FormatString = "#,##0.00;-#,##0.00"
        column.Visible = True

        column = gvList.Columns.AddField("TotalBalAmt")
        column.FieldName = "TotalBalAmt"
        column.Caption = mdTools.mdGetLangString(Me.Name, "BalanceAmount", "")
        column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        column.DisplayFormat.FormatString = "#,##0.00;-#,##0.00"
        column.Visible = True

        If gvList.Columns.ColumnByFieldName("TotalRoundAmt") IsNot Nothing Then
            ' Adds a footer sum under the column, using the same number pattern as its cells.
            Call clsSQLColumn.SetSumColumnFooter(gvList, "TotalRoundAmt", "{0:#,##0.00;-#,##0.00}")
        End If

        If gvList.Columns.ColumnByFieldName("TotalPaidAmt") IsNot Nothing Then
            Call clsSQLColumn.SetSumColumnFooter(gvList, "TotalPaidAmt", "{0:#,##0.00;-#,##0.00}")
        End If

        If gvList.Columns.ColumnByFieldName("TotalBalAmt") IsNot Nothing Then
            Call clsSQLColumn.SetSumColumnFooter(gvList, "TotalBalAmt", "{0:#,##0.00;-#,##0.00}")
        End If

        Call InitVal()
    End Sub
    Private Sub InitVal()
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        ' DateSerial keeps only today's date, with the time at midnight. The picker's value is
        ' later formatted as yyyy-MM-dd for the query.
        Dim jsdSt As Date = DateSerial(Now.Year, Now.Month, Now.Day)
        dpTo.Value = jsdSt
        ' These texts must match the strings compared in btExport_Click exactly.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

    End Sub
    Private Sub DispDetail()
        Dim szWhere As String = ""
        Dim szSQL As String
        ' Inclusive upper bound on the transaction date; there is no lower bound, so every earlier
        ' open transaction counts.
        szWhere = "AND trnhdrDateTrans<='" & Format(dpTo.Value, "yyyy-MM-dd") & "'"

        ' With a branch chosen, the filter becomes the date condition followed by " AND bchid="
        ' and the id; with "(All)" (-1) only the date condition is used.
        If (gnBchid = 9999 AndAlso sluBch.EditValue <> -1) Then
            If (szWhere <> "") Then
                szWhere = szWhere & " AND "
            End If
            szWhere += "bchid=" & sluBch.EditValue
        End If

        ' Clearing and refilling the same table keeps the grid bound to it, so DataSource is set
        ' only on the first search.
        _dtList.Clear()
        szSQL = String.Format(szSQL_TransPaymentByCstid, szWhere)
        Call mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If


    End Sub
    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DispDetail()
    End Sub
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim fName As String
        ' Nothing is exported before a search or after one that found no rows.
        If (_dtList.Rows.Count = 0) Then Exit Sub

        Dim saveFileDialog1 As New SaveFileDialog()
        ' The format is picked by the combo text; an empty selection matches no branch, and
        ' nothing is exported.
        If (cbExport.Text = "CSV") Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.csv"
            saveFileDialog1.Filter = "CSV File|*.csv"
            If saveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            fName = saveFileDialog1.FileName
            ' Exports the grid as shown, using its column captions and display formats rather than
            ' the raw DataTable.
            gcList.ExportToCsv(fName)
        ElseIf (cbExport.Text = "PDF") Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.PDF"
            saveFileDialog1.Filter = "PDF File|*.PDF"
            If saveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            fName = saveFileDialog1.FileName
            gcList.ExportToPdf(fName)
        ElseIf (cbExport.Text = "Text") Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.TXT"
            saveFileDialog1.Filter = "TXT File|*.TXT"
            If saveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            fName = saveFileDialog1.FileName
            gcList.ExportToText(fName)
        ElseIf (cbExport.Text = "XLS") Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.XLS"
            saveFileDialog1.Filter = "XLS File|*.XLS"
            If saveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            fName = saveFileDialog1.FileName
            gcList.ExportToXls(fName)
        ElseIf (cbExport.Text = "XLSX") Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.XLSX"
            saveFileDialog1.Filter = "XLSX File|*.XLSX"
            If saveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            fName = saveFileDialog1.FileName
            gcList.ExportToXlsx(fName)
        End If
    End Sub

End Class
