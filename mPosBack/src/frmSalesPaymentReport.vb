' Windows form that searches payment records over a date range, shows them in a grid with footer
' totals for cash and other amounts, and passes them to stored report layouts for design, preview
' or file export. Load sets up the branch and factory pickers and the permission-based buttons,
' then calls InitList, which builds the in-memory table and grid columns; InitList in turn calls
' InitVal for the date and combo defaults. The search button runs DoSch_TransAll, which builds a
' SQL filter from the pickers, fills _dtList and _dtBchNotExist, and labels each row's header
' type. ReportDataSet packages copies of those two tables with company and heading tables, so
' printing and design use the last search.
Imports System.Drawing.Printing
Imports System.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPivotGrid
Imports DevExpress

Public Class frmSalesPaymentReport
    ''' <summary>
    ''' Rows of the last search, bound to gcList; InitList defines its schema, and each merge can
    ''' add further query columns.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Branches under bchid 9999 that had no payment rows in the last search; it has no columns
    ''' until a search merges them in.
    ''' </summary>
    Dim _dtBchNotExist As DataTable
    Dim _gcClass As clsGcClass

    Private Sub frmSalesReport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim nRow As DataRow
        Dim dsBchinfo As DataSet
        Dim sSQL As String
        Dim dt As DataSet
        Dim sSql2 As String
        Dim nRow2 As DataRow

        mdChgCulture(Me, GetType(frmSalesPaymentReport))

        lbBch.Text = mdGetLangString(Name, "lbBch", "")

        cbFactory.Visible = False

        ' A branch can be chosen only when gnBchid is 9999; otherwise the picker is hidden and
        ' DoSch_TransAll always restricts the search to gnBchid.
        If gnBchid = 9999 Then
            dsBchinfo = New DataSet
            sSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(sSQL, dsBchinfo, Nothing)

            ' The extra first row with id -1 stands for every branch; DoSch_TransAll and
            ' ReportDataSet both treat -1 as no branch filter.
            nRow = dsBchinfo.Tables(0).NewRow()
            nRow.Item("bchinfoid") = -1
            nRow.Item("bchinfoCode") = "(All)"
            nRow.Item("bchinfoName") = "(All)"
            dsBchinfo.Tables(0).Rows.InsertAt(nRow, 0)

            sluBch.Properties.DataSource = dsBchinfo.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"

            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' Preselects the entry whose bchinfoid equals gnBchid, if the query returned one.
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' Factory filtering is offered only for this key code; the factory picker takes the branch
        ' picker's position and lbBch is relabelled for it.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            dt = New DataSet()
            sSql2 = " SELECT DISTINCT trnhdrStr1 FROM VTrnHdr WHERE trnhdrStr1 is not null"
            mdSQLFillData(sSql2, dt, Nothing)
            ' 'ALL' is inserted first and AcceptChanges marks it as unchanged; DoSch_TransAll
            ' skips the factory filter while this value is selected.
            nRow2 = dt.Tables(0).NewRow
            nRow2.Item("trnhdrStr1") = "ALL"
            dt.Tables(0).Rows.InsertAt(nRow2, 0)
            dt.Tables(0).AcceptChanges()

            cbFactory.Properties.DataSource = dt.Tables(0)
            cbFactory.Properties.ValueMember = "trnhdrStr1"
            cbFactory.Properties.DisplayMember = "trnhdrStr1"
            cbFactory.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            cbFactory.Properties.ShowHeader = False

            cbFactory.EditValue = "ALL"
            cbFactory.Visible = True
            cbFactory.Top = sluBch.Top
            cbFactory.Left = sluBch.Left

            lbBch.Visible = True
            lbBch.Text = "Factory"
        End If

        ' InitList must run before any handler, since it creates _dtList and the grid columns that
        ' search, export and report code all read.
        InitList()
        cbView.SelectedIndex = 0
        cbView.Visible = False
        lbView.Visible = False

        ' Each bitwise And gives a nonzero value when the user's report level contains that flag,
        ' which converts to True; the export label, combo and button share one flag.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
    End Sub

    ''' <summary>
    ''' Builds the data set handed to report layouts: TCompany with server time and the logged-on
    ''' user, copies of the grid rows and the missing-branch list, and a one-row ReportInfo with
    ''' headings and the searched date range.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet = New DataSet()
        Dim sSQL As String = ""
        Dim viniRow As DataRow

        ' The user name goes through mdSQLMkStr before it is embedded as a literal column value.
        sSQL &= " Select *, GETDATE() as Now, '" & mdDBUtil.mdSQLMkStr(glUsrName) & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(sSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ' Names are assigned by table index, so the order of these Add calls must match the table
        ' names that the report layouts bind to.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"
        ds.Tables.Add(_dtBchNotExist.Copy)
        ds.Tables(2).TableName = "BchNotExist"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        viniRow = ds.Tables("ReportInfo").NewRow
        viniRow("SummaryReportName") = "Summary Sales Report (All)"
        viniRow("DetailReportName") = "Details Sales Report (All)"
        ' Reads the pickers at call time, so the heading shows their current values even if they
        ' changed after the last search.
        viniRow("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(viniRow)

        ' With a single branch chosen (not -1), the missing-branch list is emptied in the report
        ' copy only; _dtBchNotExist keeps its rows.
        If sluBch.EditValue <> -1 Then
            ds.Tables("BchNotExist").Clear()
        End If

        Return ds
    End Function
    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        dim oRpt as clsRptDesigner
        ' Designing needs only the column layout of _dtList, so it is allowed with zero rows,
        ' unlike printing.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Return
        End If

        ' Design and print both open the layout store under the same report type, so layouts
        ' designed here are the ones offered for printing.
        oRpt = new clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesPaymentReport, 0)
        ' Stops when no layout is chosen in the selection dialog.
        If Not oRpt.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub
        oRpt.Run(ReportDataSet())
    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim oRpt As clsRptDesigner
        Dim oRptIns As XtraReport

        ' Printing requires at least one row from a search.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Return
        End If

        oRpt = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesPaymentReport, 0)
        If Not oRpt.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub
        oRptIns = oRpt.LoadRpt
        ' A fresh data set is built for each preview, so it shows the grid contents at the moment
        ' of clicking.
        oRptIns.DataSource = ReportDataSet()
        oRptIns.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Chooses the first entry in the installed printer list for the print job.
        e.PrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dsXml As dsXmlSto
        Dim dlg As dlgRptSelect

        ' The management dialog opens only when at least one stored layout exists for this report
        ' type; with none, the click does nothing.
        dsXml = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptSalesPaymentReport)
        If dsXml.Tables("TXmlSto").Rows.Count > 0 Then
            dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptSalesPaymentReport
            dlg._dsXmlSto = dsXml
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
        End If
    End Sub

    ''' <summary>
    ''' Creates fresh list tables, defines the data columns and the matching grid columns, binds the
    ''' grid, adds footer sums, then sets control defaults through InitVal, which appends combo
    ''' items on every call.
    ''' </summary>
    Public Sub InitList()
        _dtList = New DataTable
        _dtBchNotExist = New DataTable
        Dim clm As DevExpress.XtraGrid.Columns.GridColumn

        ' Column names must match the query's aliases so that Merge in DoSch_TransAll fills them;
        ' trnhdrTypeStr has no query source and is filled by LVRefreshHeader.
        _dtList.Columns.Add("trnpymDateTrans", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trnpymCreateDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trnpymCreateDateTime", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("trnhdrRcpStr", Type.GetType("System.String"))
        _dtList.Columns.Add("trnhdrTypeStr", Type.GetType("System.String"))
        _dtList.Columns.Add("trnknkoffDocNo", Type.GetType("System.String"))
        _dtList.Columns.Add("trnhdrRefNo", Type.GetType("System.String"))
        _dtList.Columns.Add("cashAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("collectionAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("otherAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("pymtypeName", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymNo", Type.GetType("System.String"))
        _dtList.Columns.Add("Creator", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymUniqueId", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymTerminalId", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymApprovalCode", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymInvNo", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymIssuerName", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymTranId", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymRefNo", Type.GetType("System.String"))
        _dtList.Columns.Add("trnpymAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("bchinfoCode", Type.GetType("System.String"))
        _dtList.Columns.Add("trnhdrType", Type.GetType("System.Byte"))
        _dtList.Columns.Add("trnhdrStr1", Type.GetType("System.String"))

        ' Group footers stay visible so the sums set at the end of InitList appear for each group.
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        'Column trnpymDateTrans
        clm = gvList.Columns.AddField("trnpymDateTrans")
        clm.FieldName = "trnpymDateTrans"
        clm.Caption = mdGetLangString(Name, "ReceiptDate", "")
        clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        clm.DisplayFormat.FormatString = "dd/MM/yyyy"
        clm.Visible = True

        'Column trnpymCreateDate
        clm = gvList.Columns.AddField("trnpymCreateDate")
        clm.FieldName = "trnpymCreateDate"
        clm.Caption = mdGetLangString(Name, "CreateDate", "")
        clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        clm.DisplayFormat.FormatString = "dd/MM/yyyy"
        clm.Visible = True

        'Column trnpymCreateDateTime
        clm = gvList.Columns.AddField("trnpymCreateDateTime")
        clm.FieldName = "trnpymCreateDateTime"
        clm.Caption = mdGetLangString(Name, "CreateDateTime", "")
        clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' Shows the time as well, using the application's short date-time format, unlike the two
        ' date-only columns above.
        clm.DisplayFormat.FormatString = gszDateTimeShortFormat
        clm.Visible = True

        'Column trnhdrTypeStr
        clm = gvList.Columns.AddField("trnhdrTypeStr")
        clm.FieldName = "trnhdrTypeStr"
        clm.Caption = mdGetLangString(Name, "Type", "")
        clm.Visible = True

        'Column Rcp#
        clm = gvList.Columns.AddField("trnhdrRcpStr")
        clm.FieldName = "trnhdrRcpStr"
        clm.Caption = mdGetLangString(Name, "Receipt", "")
        clm.Visible = True

        'Column trnhdrRefNo
        clm = gvList.Columns.AddField("trnhdrRefNo")
        clm.FieldName = "trnhdrRefNo"
        clm.Caption = mdGetLangString(Name, "Reference", "")
        clm.Visible = True

        'Column cashAmt
        clm = gvList.Columns.AddField("cashAmt")
        clm.FieldName = "cashAmt"
        clm.Caption = mdGetLangString(Name, "CashAmount", "")
        clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' {0:c2} formats the value as currency with two decimals in the current culture.
        clm.DisplayFormat.FormatString = "{0:c2}"
        clm.Visible = True

        'Column othersAmt
        clm = gvList.Columns.AddField("otherAmt")
        clm.FieldName = "otherAmt"
        clm.Caption = mdGetLangString(Name, "OthersAmount", "")
        clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        clm.DisplayFormat.FormatString = "{0:c2}"
        clm.Visible = True

        'Column TTrnPym.PymTypeName
        clm = gvList.Columns.AddField("pymtypeName")
        clm.FieldName = "pymtypeName"
        clm.Caption = mdGetLangString(Name, "PaymentType", "")
        clm.Visible = True

        'Column TTrnPym.trnpymNo
        clm = gvList.Columns.AddField("trnpymNo")
        clm.FieldName = "trnpymNo"
        clm.Caption = mdGetLangString(Name, "CardNo", "")
        clm.Visible = True


        'Column TTrnPym.Creator
        clm = gvList.Columns.AddField("Creator")
        clm.FieldName = "Creator"
        clm.Caption = mdGetLangString(Name, "Creator", "")
        clm.Visible = True


        'Column TTrnPym.UniqueId
        clm = gvList.Columns.AddField("trnpymUniqueId")
        clm.FieldName = "trnpymUniqueId"
        clm.Caption = mdGetLangString(Name, "UniqueId", "")
        clm.Visible = True

        'Column trnpymTerminalId
        clm = gvList.Columns.AddField("trnpymTerminalId")
        clm.FieldName = "trnpymTerminalId"
        clm.Caption = mdGetLangString(Name, "TerminalId", "")
        clm.Visible = True

        'Column trnpymApprovalCode
        clm = gvList.Columns.AddField("trnpymApprovalCode")
        clm.FieldName = "trnpymApprovalCode"
        clm.Caption = mdGetLangString(Name, "ApprovalCode", "")
        clm.Visible = True

        'Column trnpymInvNo
        clm = gvList.Columns.AddField("trnpymInvNo")
        clm.FieldName = "trnpymInvNo"
        clm.Caption = mdGetLangString(Name, "InvNo", "")
        clm.Visible = True


        'Column trnpymIssuerName
        clm = gvList.Columns.AddField("trnpymIssuerName")
        clm.FieldName = "trnpymIssuerName"
        clm.Caption = mdGetLangString(Name, "IssuerName", "")
        clm.Visible = True

        'Column trnpymTranId
        clm = gvList.Columns.AddField("trnpymTranId")
        clm.FieldName = "trnpymTranId"
        clm.Caption = mdGetLangString(Name, "TranId", "")
        clm.Visible = True


        'Column trnpymRefNo
        clm = gvList.Columns.AddField("trnpymRefNo")
        clm.FieldName = "trnpymRefNo"
        clm.Caption = mdGetLangString(Name, "RefNo", "")
        clm.Visible = True

        'Column bchid
        clm = gvList.Columns.AddField("bchid")
        clm.FieldName = "bchid"
        clm.Caption = mdGetLangString(Name, "Branch", "")
        ' Kept hidden; bchinfoCode is the column shown for the branch.
        clm.Visible = False

        'Column bchinfoCode
        clm = gvList.Columns.AddField("bchinfoCode")
        clm.FieldName = "bchinfoCode"
        clm.Caption = mdGetLangString(Name, "BranchCode", "")
        clm.Visible = True

        ' The OR document column is added only when the invoicing bit is set in gModuleType.
        If gModuleType And enumModuleType.Invoicing Then
            clm = gvList.Columns.AddField("trnknkoffDocNo")
            clm.FieldName = "trnknkoffDocNo"
            clm.Caption = mdGetLangString(Name, "OR", "")
            clm.Visible = True
        End If

        ' Shown under the same key code that makes the factory picker visible in Load.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            clm = gvList.Columns.AddField("trnhdrStr1")
            clm.FieldName = "trnhdrStr1"
            clm.Caption = "Factory"
            clm.Visible = True
        End If

        gcList.DataSource = _dtList

        ' Footer sums are set only for columns present in the view; collectionAmt and trnpymAmt
        ' have no grid column and so get no footer.
        If Not gvList.Columns.ColumnByFieldName("cashAmt") Is Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "cashAmt", "{0:c2}")
        If Not gvList.Columns.ColumnByFieldName("otherAmt") Is Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "otherAmt", "{0:c2}")

        InitVal()

    End Sub

    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' Defaults to the current month: from day 1 to one month later minus one day, which is the
        ' last day for 28-, 29-, 30- and 31-day months alike.
        Dim CurrentDate As Date = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = CurrentDate
        dpTo.Value = CurrentDate.AddMonths(1).AddDays(-1)

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        ' The item text is compared literally in DoSch_TransAll: 'Create Date' selects the
        ' creation-time filter, and any other item selects the shifted receipt date.
        cbDateType.Properties.Items.Add("Receipt Date")
        cbDateType.Properties.Items.Add("Create Date")
        cbDateType.SelectedIndex = 0
        cbDateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
    End Sub

    ''' <summary>
    ''' Runs the payment query for the chosen range and filters, replaces the contents of both list
    ''' tables, and relabels header types.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim sSQL As String
        Dim sSchFilter As String = ""
        Dim dt As DataSet

        ' .Value of this XML literal yields the raw CDATA text. The batch fills #temptable,
        ' returns its rows, then returns the branches under bchid 9999 that have no rows in it.
        ' The {0} slot receives the WHERE clause, so the text must not contain any other braces
        ' for String.Format. The leading drop clears a table left over on the same connection.
        Dim sSqlTemplate As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;

DECLARE @TimeShiftHour int = (SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4)

SELECT      VTrnHdr.trnhdrid, VTrnHdr.trnhdrCreateDate, VTrnHdr.Creator, VTrnHdr.CardNum, VTrnHdr.trnhdrTaxFee, VTrnHdr.trnhdrPymType, 
            VTrnHdr.trnhdrServiceFee, VTrnHdr.trnhdrServicePercent, VTrnHdr.trnhdrTaxPercent, VTrnHdr.bchid, VTrnHdr.BillUserName, 
            VTrnHdr.trnhdrDpstRefid, VTrnHdr.trnhdrRcpStr, VTrnHdr.cstDispName, VTrnHdr.trnhdrRemarks, VTrnHdr.trnhdrType,
            --CASE WHEN TTrnPym.trnpymType = 18 THEN TTrnPym.trnpymAmt ELSE null END AS dpstAmt, 
            CASE WHEN TTrnPym.trnpymType <> 18 THEN TTrnPym.trnpymAmt ELSE null END AS collectionAmt, 
            CASE WHEN TTrnPym.trnpymType = 1 THEN TTrnPym.trnpymAmt ELSE null END AS cashAmt, 
            CASE WHEN TTrnPym.trnpymType <> 1 and TTrnPym.trnpymType <> 18 THEN TTrnPym.trnpymAmt ELSE null END AS otherAmt, 
            CASE WHEN VTrnHdr.trnhdrRefNo = N'' THEN 0 ELSE 1 END AS RRGroup,
            TPymType.pymtypeName, VTrnHdr.trnhdrRefNo,TTrnPym.trnpymNo,TTrnPym.trnpymAmt,TBchInfo.bchinfoCode, TTrnKnkOff.trnknkoffDocNo, 
            VTrnHdr.trnhdrCreateDate as trnhdrCreateDateTime, VTrnHdr.trnhdrDateTrans, TTrnPym.trnpymCreateDate, TTrnPym.trnpymCreateDate as trnpymCreateDateTime,
            (CASE WHEN DATEPART(hh, TTrnPym.trnpymCreateDate)<@TimeShiftHour THEN DATEADD(dd, -1, DATEDIFF(dd, 0, TTrnPym.trnpymCreateDate)) ELSE DATEADD(dd, 0, DATEDIFF(dd, 0, TTrnPym.trnpymCreateDate)) END) as trnpymDateTrans,
            TTrnPym.trnpymUniqueId, TTrnPym.trnpymApprovalCode, TTrnPym.trnpymInvNo, TTrnPym.trnpymIssuerId, TTrnPym.trnpymIssuerName, TTrnPym.trnpymTranId, TTrnPym.trnpymRefNo, TTrnPym.trnpymTerminalId,
            VTrnHdr.trnhdrStr1
INTO        #temptable
FROM        TTrnPym 
            LEFT OUTER JOIN TPymType ON TTrnPym.pymtypeid = TPymType.pymtypeid  AND TTrnPym.bchid = TPymType.bchid 
            LEFT OUTER JOIN VTrnHdr ON TTrnPym.trnhdrid = VTrnHdr.trnhdrid AND TTrnPym.bchid = VTrnHdr.bchid
            LEFT OUTER JOIN TBchInfo ON TBchInfo.bchid=VTrnHdr.bchid AND TBchInfo.bchinfoid=VTrnHdr.bchid
            LEFT OUTER JOIN TTrnKnkOff ON TTrnPym.trnknkoffid=TTrnKnkOff.trnknkoffid AND TTrnPym.bchid=TTrnKnkOff.bchid
WHERE    {0}


SELECT * FROM #temptable

SELECT bchinfoid, bchinfoCode FROM TBchInfo where bchid=9999 and bchinfoid<>9999
EXCEPT
SELECT bchid as bchinfoid, bchinfoCode FROM #temptable group by bchid, bchinfoCode

DROP TABLE #temptable
 ]]></a>.Value

        ' 'Create Date' filters on the raw creation time through SQLGetDayShiftedTime; otherwise
        ' the filter repeats the query's trnpymDateTrans expression, which needs @TimeShiftHour
        ' declared earlier in the same batch.
        If cbDateType.SelectedItem = "Create Date" Then
            sSchFilter = " TTrnPym.trnpymCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
        Else
            ' The hour of comDateTime in TCommon row 4 sets the day boundary, and DATEADD/DATEDIFF
            ' truncates to midnight. With an hour of 4, a payment created at 02:30 counts for the
            ' previous day and one at 05:00 for its own day.
            sSchFilter = " (CASE WHEN DATEPART(hh, TTrnPym.trnpymCreateDate)<@TimeShiftHour THEN DATEADD(dd, -1, DATEDIFF(dd, 0, TTrnPym.trnpymCreateDate)) ELSE DATEADD(dd, 0, DATEDIFF(dd, 0, TTrnPym.trnpymCreateDate)) END) BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value, False) & " "
        End If

        ' Type 18 is excluded, so collectionAmt equals trnpymAmt in every returned row. A type 1
        ' payment of 50 gives cashAmt 50 with a null otherAmt; any other type gives otherAmt 50
        ' with a null cashAmt.
        sSchFilter &= " AND TTrnPym.trnpymType<>18"

        ' When gnBchid is 9999, a chosen branch other than -1 narrows the search; otherwise rows
        ' are always limited to gnBchid.
        If gnBchid = 9999 Then
            If sluBch.EditValue <> -1 Then
                If sSchFilter <> "" Then sSchFilter &= " AND "
                sSchFilter += "VTrnHdr.bchid=" & sluBch.EditValue
            End If
        Else
            If sSchFilter <> "" Then sSchFilter &= " AND "
            sSchFilter += "VTrnHdr.bchid=" & gnBchid
        End If

        ' For this key code, receipts with the prefix gszRcpPrefix are left out unless
        ' gbAlternateRcp is set.
        If clsKeyCode.GetKeyCode() = "C7yR" Then
            If Not gbAlternateRcp Then
                If sSchFilter <> "" Then sSchFilter &= " AND "
                sSchFilter += " VTrnHdr.trnhdrRcpPrfx<>'" & mdDBUtil.mdSQLMkStr(gszRcpPrefix) & "' "
            End If
        End If

        ' The factory filter applies only while a value other than 'ALL' is chosen; the value is
        ' escaped by mdSQLMkStr and sent as a Unicode literal.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            If cbFactory.EditValue <> "ALL" Then
                If sSchFilter <> "" Then sSchFilter &= " AND "
                sSchFilter += " VTrnHdr.trnhdrStr1=N'" & mdDBUtil.mdSQLMkStr(cbFactory.EditValue) & "'"
            End If
        End If

        sSQL = String.Format(sSqlTemplate, sSchFilter)

        mdUtil.mdWait(True)
        ' Both tables are emptied first, so a search replaces rows rather than adding to them;
        ' Merge then adds any query columns that _dtList lacks, such as trnhdrid or RRGroup.
        _dtList.Clear()
        _dtBchNotExist.Clear()

        dt = New DataSet
        mdSQLFillData(sSQL, dt, Nothing)
        _dtList.Merge(dt.Tables(0), True)
        ' The second result set, the branches without rows, goes into _dtBchNotExist, which takes
        ' its columns from this merge.
        If Not dt.Tables(1) Is Nothing Then _dtBchNotExist.Merge(dt.Tables(1))
        LVRefreshHeader()
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Fills trnhdrTypeStr from trnhdrType, since the query returns only the number: 0, 1, 3 and 7
    ''' become Cash Bill, 2 and 6 become Deposit, 4 and 8 become Invoice, and any other value, such
    ''' as 5, becomes an empty string.
    ''' </summary>
    Private Sub LVRefreshHeader()
        For Each oRow As DataRow In _dtList.Rows
            Select Case oRow("trnhdrType")
                Case 0, 1, 3, 7
                    oRow("trnhdrTypeStr") = "Cash Bill"
                Case 2, 6
                    oRow("trnhdrTypeStr") = "Deposit"
                Case 4, 8
                    oRow("trnhdrTypeStr") = "Invoice"
                Case Else
                    oRow("trnhdrTypeStr") = ""
            End Select
        Next

        ' Accepting changes leaves every row marked unmodified after the relabelling.
        _dtList.AcceptChanges()
    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click

        DoSch_TransAll()

    End Sub

    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        ' Nothing is exported when the last search returned no rows or no search has run.
        If _dtList.Rows.Count = 0 Then Return

        Dim svFile As SaveFileDialog = New SaveFileDialog

        ' The combo text must equal one of the items InitVal added; if nothing is selected, no
        ' branch matches and nothing is written.
        If cbExport.Text = "CSV" Then
            svFile.RestoreDirectory = False
            svFile.DefaultExt = "*.csv"
            svFile.Filter = "CSV File|*.csv"
            ' Cancelling the save dialog ends the export without writing a file.
            If svFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim ExportPath = svFile.FileName
            gcList.ExportToCsv(ExportPath)
        ElseIf cbExport.Text = "PDF" Then
            svFile.RestoreDirectory = False
            svFile.DefaultExt = "*.PDF"
            svFile.Filter = "PDF File|*.PDF"
            If svFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim ExportPath = svFile.FileName
            gcList.ExportToPdf(ExportPath)
        ElseIf cbExport.Text = "Text" Then
            svFile.RestoreDirectory = False
            svFile.DefaultExt = "*.TXT"
            svFile.Filter = "TXT File|*.TXT"
            If svFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim ExportPath = svFile.FileName
            gcList.ExportToText(ExportPath)
        ElseIf cbExport.Text = "XLS" Then
            svFile.RestoreDirectory = False
            svFile.DefaultExt = "*.XLS"
            svFile.Filter = "XLS File|*.XLS"
            If svFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim ExportPath = svFile.FileName
            gcList.ExportToXls(ExportPath)
        ElseIf cbExport.Text = "XLSX" Then
            svFile.RestoreDirectory = False
            svFile.DefaultExt = "*.XLSX"
            svFile.Filter = "XLSX File|*.XLSX"
            If svFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim ExportPath = svFile.FileName
            gcList.ExportToXlsx(ExportPath)
        End If
    End Sub

End Class
