''' <summary>
''' Builds a customer statement: the user picks a customer and a date range, and a SQL batch gathers
''' that customer's type 4 and type 8 transaction headers and TTrnKnkOff rows into one list ordered
''' by date. Load runs InitList and InitVal to build the grid columns, default dates and export
''' choices. The customer button sets _nCstid, and the search does nothing until that is set. Each
''' search fills two tables from the same result. _dtList feeds the grid and export, and _dtRptList
''' feeds report design and printing.
''' </summary>
Public Class frmRptStatementReport

    ''' <summary>
    ''' Grid source with a fixed six-column schema. The Merge in DoSch_TransAll ignores any result
    ''' column not defined here, so customer fields from TCst never reach the grid.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Starts with no columns. The first Merge gives it every column of the result, including the
    ''' TCst fields, so its column count stays zero only until the first search.
    ''' </summary>
    Dim _dtRptList As New DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Zero means no customer has been chosen yet, and DoSch_TransAll returns at once in that case.
    ''' </summary>
    Dim _nCstid As Integer = 0

    ''' <summary>
    ''' Template for String.Format, with {0} and {1} as the date bounds and {2} as the customer id.
    ''' Type 4 rows become INV with the amount under DebitAmt, and type 8 rows become CN with it
    ''' under CreditAmt. TTrnKnkOff rows are added as OR credits. IndexNo and BalanceAmt are always
    ''' returned as 0. The left join on both cstid and bchid keeps a row even when no TCst row
    ''' matches, leaving its customer fields null.
    ''' </summary>
    Dim szSQL_Statment As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

DECLARE @dtFrom DateTime
DECLARE @dtTo DateTime
DECLARE @cstid int

SET @dtFrom='{0}'
SET @dtTo='{1}'
SET @cstid={2}

SELECT  Cast(0 as int) as IndexNo, cstid, VTrnHdr.trnhdrCreateDate as DocDate, VTrnHdr.trnhdrRcpStr as DocNo, bchid,
		CASE WHEN VTrnHdr.trnhdrType=4 THEN 'INV' ELSE CASE WHEN VTrnHdr.trnhdrType=8 THEN 'CN' ELSE null END END AS DocType,
		CASE WHEN VTrnHdr.trnhdrType=4 THEN VTrnHdr.trnhdrRoundAmt ELSE null END AS DebitAmt,
		CASE WHEN VTrnHdr.trnhdrType=8 THEN VTrnHdr.trnhdrRoundAmt ELSE null END AS CreditAmt,
        CAST(0 as money) as BalanceAmt
INTO	#temptable
FROM	VTrnHdr
where	(trnhdrType=4 or trnhdrType=8) AND cstid=@cstid AND VTrnHdr.trnhdrCreateDate between @dtFrom and @dtTo

INSERT INTO #temptable 
SELECT	Cast(0 as int) as IndexNo, cstid, trnknkoffDocDate as DocDate, trnknkoffDocNo as DocNo, bchid,
		'OR' AS DocType, NULL as DebitAmt,
		trnknkoffTotalAmt AS CreditAmt, CAST(0 as money) as BalanceAmt
FROM	TTrnKnkOff
where	cstid=@cstid AND trnknkoffDocDate between @dtFrom and @dtTo

SELECT	#temptable.*,TCst.* 
FROM	#temptable left join TCst on #temptable.cstid=TCst.cstid and #temptable.bchid=TCst.bchid
order by DocDate 

DROP TABLE #temptable


 ]]></a>.Value

    ''' <summary>
    ''' Setting the field to Nothing after Dispose means a later close will not dispose the grid
    ''' helper a second time.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' InitList must run first because it creates the grid columns, _gcClass and the default
    ''' values. The type, view and branch selectors are then hidden, with cbType fixed at index 2.
    ''' </summary>
    Private Sub frmSalesReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(frmRptStatementReport))

        Call InitList()
        cbView.SelectedIndex = 0
        cbType.SelectedIndex = 2
        cbType.Visible = False
        lbType.Visible = False
        cbView.Visible = False
        lbView.Visible = False

        lbBch.Visible = False
        sluBch.Visible = False
        ' Each button is shown only if its own bit is set in glUsrRptLevel, so each And test
        ' checks a single permission flag.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    Private Sub btReportDesign_Click(sender As Object, e As EventArgs) Handles btReportDesign.Click
        ' This test uses the column count, not the row count. Design is allowed after any search,
        ' even one with no rows, because the schema is already known by then.
        If (_dtRptList.Columns.Count = 0) Then
            Call MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        Dim rptDesigner As clsRptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStatementReport, 0)
        If (Not rptDesigner.SelectReportid(dlgRptSelect.enumAction.Design)) Then Exit Sub

        ' The designer receives the full result, including customer fields, as a data set table
        ' named TransactionList.
        Call rptDesigner.Run(clsRptDesigner.CreateDataSet(_dtRptList, "TransactionList", True, ""))
    End Sub

    Private Sub btReportPrint_Click(sender As Object, e As EventArgs) Handles btReportPrint.Click
        ' Unlike design, printing needs at least one row.
        If (_dtRptList.Rows.Count = 0) Then
            Call MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If

        Dim rptDesigner As clsRptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStatementReport, 0)
        If (Not rptDesigner.SelectReportid(dlgRptSelect.enumAction.Print)) Then Exit Sub
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        rpt = rptDesigner.LoadRpt()
        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtRptList, "TransactionList", True, "")

        DevExpress.XtraReports.UI.XtraReportExtensions.ShowPreview(rpt)
    End Sub

    Private Sub printingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        'Also we can initialize printer settings.
        'The code below sets a printer name.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    ''' <summary>
    ''' The manage dialog opens only when stored reports of this type exist. Otherwise the click
    ''' does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStatementReport)

        If (ds.Tables("TXmlSto").Rows.Count > 0) Then
            Dim dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStatementReport
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            If (dlg.ShowDialog(Me) = DialogResult.Cancel) Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Column names must match the SQL aliases so that Merge fills them. bchid is loaded but kept
    ''' hidden in the grid.
    ''' </summary>
    Public Sub InitList()
        _dtList = New DataTable
        _dtList.Columns.Add("DocDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("DocNo", Type.GetType("System.String"))
        _dtList.Columns.Add("DocType", Type.GetType("System.String"))
        _dtList.Columns.Add("DebitAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("CreditAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))

        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        col = gvList.Columns.AddField("bchid")
        col.FieldName = "bchid"
        col.Caption = "Branch"
        col.Visible = False

        col = gvList.Columns.AddField("DocDate")
        col.FieldName = "DocDate"
        col.Caption = "Doc Date"
        col.Visible = True

        col = gvList.Columns.AddField("DocNo")
        col.FieldName = "DocNo"
        col.Caption = "Doc No"
        col.Visible = True


        col = gvList.Columns.AddField("DocType")
        col.FieldName = "DocType"
        col.Caption = "Doc Type"
        col.Visible = True

        col = gvList.Columns.AddField("DebitAmt")
        col.FieldName = "DebitAmt"
        col.Caption = "Debit Amt"
        col.Visible = True

        col = gvList.Columns.AddField("CreditAmt")
        col.FieldName = "CreditAmt"
        col.Caption = "Credit Amt"
        col.Visible = True

        ' The helper is created only after the grid columns exist, and it is disposed when the
        ' form closes.
        _gcClass = New clsGcClass(gcList, Me.Name, "VStatementReport", "", "")

        Call InitVal()

    End Sub

    ''' <summary>
    ''' Sets the default range to the whole current month. For any day in March, DateSerial gives 1
    ''' March, and AddMonths(1).AddDays(-1) gives 31 March.
    ''' </summary>
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        Dim dtd As Date
        dtd = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtd
        dpTo.Value = dtd.AddMonths(1).AddDays(-1)

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = 2
    End Sub


    ''' <summary>
    ''' Builds the SQL, clears both tables, fills them from the first result table and binds the
    ''' grid on the first run only.
    ''' </summary>
    Private Sub DoSch_TransAll()
        If (_nCstid = 0) Then
            Exit Sub
        End If

        Dim dtFrom As DateTime
        Dim dtTo As DateTime
        ' The search bounds come from the picked dates passed through GetDayShiftedTime, with True
        ' for the start and False for the end.
        dtFrom = clsCommon.GetDayShiftedTime(dpFrom.Value, True)
        dtTo = clsCommon.GetDayShiftedTime(dpTo.Value, False)


        ' The invariant culture keeps the date text in the yyyy-MM-ddTHH:mm:ss.fff pattern
        ' whatever the user's locale, which SQL Server can parse in the SET statements.
        Dim szSQL As String = String.Format(szSQL_Statment, dtFrom.ToString("yyyy-MM-ddTHH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture), dtTo.ToString("yyyy-MM-ddTHH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture), _nCstid)
        Dim ds As DataSet

        Call mdUtil.mdWait(True)


        ' Clear removes rows but keeps the columns, so each search replaces the previous result
        ' instead of adding to it.
        _dtList.Clear()
        _dtRptList.Clear()
        ds = New DataSet
        Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' _dtList keeps only its own columns. _dtRptList merges a copy of the table and takes on
        ' the full schema on its first fill.
        _dtList.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
        _dtRptList.Merge(ds.Tables(0).Copy)

        ' The grid is bound only once. Later searches refill the same _dtList, and the grid shows
        ' the new rows through that binding.
        If (gcList.DataSource Is Nothing) Then gcList.DataSource = _dtList
        Call mdUtil.mdWait(False)
    End Sub

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        Dim szFile As String
        ' Export works from the grid, and nothing happens when the list is empty or when cbExport
        ' holds text other than the five listed formats.
        If (_dtList.Rows.Count = 0) Then Exit Sub
        Dim SaveFileDialog1 As New SaveFileDialog
        If (cbExport.Text = "CSV") Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.csv"
            SaveFileDialog1.Filter = "CSV File|*.csv"
            If SaveFileDialog1.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            szFile = SaveFileDialog1.FileName
            gcList.ExportToCsv(szFile)
        ElseIf (cbExport.Text = "PDF") Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.PDF"
            SaveFileDialog1.Filter = "PDF File|*.PDF"
            If SaveFileDialog1.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            szFile = SaveFileDialog1.FileName
            gcList.ExportToPdf(szFile)
        ElseIf (cbExport.Text = "Text") Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.TXT"
            SaveFileDialog1.Filter = "TXT File|*.TXT"
            If SaveFileDialog1.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            szFile = SaveFileDialog1.FileName
            gcList.ExportToText(szFile)
        ElseIf (cbExport.Text = "XLS") Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.XLS"
            SaveFileDialog1.Filter = "XLS File|*.XLS"
            If SaveFileDialog1.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            szFile = SaveFileDialog1.FileName
            gcList.ExportToXls(szFile)
        ElseIf (cbExport.Text = "XLSX") Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.XLSX"
            SaveFileDialog1.Filter = "XLSX File|*.XLSX"
            If SaveFileDialog1.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            szFile = SaveFileDialog1.FileName
            gcList.ExportToXlsx(szFile)
        End If
    End Sub

    ''' <summary>
    ''' The customer name and id change only when the dialog returns OK. Cancel keeps the previous
    ''' selection.
    ''' </summary>
    Private Sub btCustomer_Click(sender As Object, e As EventArgs) Handles btCustomer.Click
        Dim dlg As dlgCstListSel = New dlgCstListSel

        If (dlg.ShowDialog() <> Windows.Forms.DialogResult.OK) Then Exit Sub

        txtCustName.Text = dlg._szCstName
        _nCstid = dlg._id
    End Sub
End Class
