' Searches sales transaction lines by receipt date, creation date and time, or a range of
' end-of-day batches, then shows them in a grid that can be exported or fed to stored report
' layouts. Load sets up the branch and optional factory selectors, then InitList builds _dtList
' and the grid columns, and InitVal fills the filter lookups and defaults, so InitList must run
' before any search. DoSch_TransAll turns the filter controls into a three-step SQL batch and
' refills _dtList in place, and LVRefreshHeader then adds the derived type and discount values to
' each row. Printing and report design copy _dtList through ReportDataSet, while export writes out
' the grid itself. Both end-of-day lookups are bound to the one _dtEODDate table, which is
' reloaded from TChrTrn when the EOD date type is shown while _bRefreshEOD is set.
Imports System.Management
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid
Imports System.IO
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraReports.UI

Public Class frmSalesItemReport
    ''' <summary>The stored layouts the report prints through; Commission Report opens it with the commission ones.</summary>
    Public _XmlStoType As clsXmlSto.enumXmlStoType = clsXmlSto.enumXmlStoType.TypeRptSalesItemReport

    ''' <summary>
    ''' Holds the rows of the last search plus the TypeStr and Discount columns that InitList adds.
    ''' The grid is bound to this one instance the first time, so searches clear and refill it and
    ''' never replace it.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Grid helper built in InitList for the "VTrnFullMapStoItm" field set, which is the same name
    ''' DoSch_TransAll uses to choose the selected columns; it is disposed when the form closes.
    ''' </summary>
    Private _gcClass As clsGcClass

    ''' <summary>
    ''' Customer chosen through btCustomer; the search adds a customer filter only when this is
    ''' above 0, so the default of 0 means all customers.
    ''' </summary>
    Dim _nCstid As Integer = 0
    ''' <summary>
    ''' While True, showing the EOD date type reloads _dtEODDate; a branch change sets it again so
    ''' the batch list follows the chosen branch.
    ''' </summary>
    Dim _bRefreshEOD As Boolean = True
    ''' <summary>
    ''' End-of-day batches (TChrTrn rows of type 6) that both EOD lookups display; because both are
    ''' bound to this same instance, clearing and refilling it updates both lists together.
    ''' </summary>
    Dim _dtEODDate As New DataTable

    ''' <summary>
    ''' Disposes the grid helper and clears the reference, so a second close event finds Nothing and
    ''' does no work.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _gcClass Is Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs its steps in order: culture and labels, the branch selector, the keyed factory
    ''' selector, InitList (which also calls InitVal), the view and type defaults, and last the
    ''' permission-driven button visibility.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim drAll As DataRow
        Dim ds As DataSet
        Dim szSql As String
        Dim drNew As DataRow

        mdTools.mdChgCulture(Me, GetType(frmSalesItemReport))
        lbBch.Text = mdTools.mdGetLangString(Me.Name, "lbBch", "")

        cbFactory.Visible = False
        ' Only when gnBchid is 9999 does the user pick a branch; every other value hides the
        ' selector and the search is always fixed to gnBchid.
        If gnBchid = 9999 Then
            ds = New DataSet
            szSql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
            drAll = ds.Tables(0).NewRow
            ' The extra "(All)" row carries id -1, which DoSch_TransAll reads as no branch filter
            ' and which cbDateType_EditValueChanging refuses for the EOD date type.
            drAll.Item("bchinfoid") = -1
            drAll.Item("bchinfoCode") = "(All)"
            drAll.Item("bchinfoName") = "(All)"
            ' Inserting at index 0 puts "(All)" at the top of the list, above the active branches
            ' in bchinfoid order.
            ds.Tables(0).Rows.InsertAt(drAll, 0)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            sluBch.EditValue = gnBchid

        Else
            lbBch.Visible = False
            sluBch.Visible = False

        End If

        'swopped
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            ' Under the key code compared just above, a factory lookup of the distinct non-null
            ' trnhdrStr1 values, led by an "ALL" entry, is placed exactly over the branch selector
            ' and takes over its label; "ALL" means no factory filter in the search.
            ds = New DataSet
            szSql = " SELECT DISTINCT trnhdrStr1 FROM VTrnHdr WHERE trnhdrStr1 is not null"
            mdSqlComm.mdSQLFillData(szSql, ds, Nothing)

            drNew = ds.Tables(0).NewRow
            drNew!trnhdrStr1 = "ALL"

            ds.Tables(0).Rows.InsertAt(drNew, 0)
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
        'end swopped


        InitList()
        ' cbType index 2 is the default case in DoSch_TransAll, which filters only on void state
        ' and never on header type.
        cbView.SelectedIndex = 0
        cbType.SelectedIndex = 2

        ' Without the Invoicing bit in gModuleType the type choice is hidden and forced to index
        ' 0, so only cash-receipt sales and sales-void headers are ever searched.
        If (gModuleType And enumModuleType.Invoicing) = 0 Then
            cbType.Visible = False
            lbType.Visible = False
            cbType.SelectedIndex = 0
        End If
        ' Each report action is shown only when its flag bit is set in glUsrRptLevel; the export
        ' label, combo and button share a single flag.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub

    ''' <summary>
    ''' Assembles the data a stored layout binds to: TCompany with the server time and the logged-on
    ''' user name, a copy of _dtList named ItemTransactionList, and a single-row ReportInfo with the
    ''' titles and the date range. The copy is needed because a DataTable can belong to only one
    ''' DataSet, and _dtList stays bound to the grid.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet
        Dim szSql As String
        Dim drNew As DataRow

        ds = New DataSet
        szSql = ""
        szSql = szSql & " Select *, GETDATE() as Now, '" & mdDBUtil.mdSQLMkStr(glUsrName) & "' as UserLogon from TCompany ; " & vbCrLf

        mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ds.Tables.Add(_dtList.Copy)
        ' Index 1 holds only because the query above fills exactly one table, TCompany, at index
        ' 0.
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")

        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")


        drNew = ds.Tables("ReportInfo").NewRow
        ' Any cbView text other than "Non-Void" or "Void" gets the "(All)" titles.
        If cbView.Text = "Non-Void" Then
            drNew("SummaryReportName") = "Summary Sales Analysis Report (Non-Void)"
            drNew("DetailReportName") = "Details Sales Analysis Report (Non-Void)"
        ElseIf cbView.Text = "Void" Then
            drNew("SummaryReportName") = "Summary Sales Analysis Report (Void Only)"
            drNew("DetailReportName") = "Details Sales Analysis Report (Void Only)"
        Else
            drNew("SummaryReportName") = "Summary Sales Analysis Report (All)"
            drNew("DetailReportName") = "Details Sales Analysis Report (All)"
        End If
        ' The range text is built from the two date pickers in dd/MM/yyyy form, e.g. "From Date
        ' 01/03/... To 31/03/...".
        drNew("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(drNew)

        ReportDataSet = ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim rptDesigner As clsRptDesigner

        ' Checks for columns rather than rows, so a layout can be designed against the result
        ' schema even before a search returns any rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Uses the same _XmlStoType as printing, so layouts designed here are the ones the print
        ' button offers.
        rptDesigner = New clsRptDesigner(Me, _XmlStoType, 0)
        If rptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub
        rptDesigner.Run(ReportDataSet())
    End Sub

    'Printing
    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Printing needs at least one result row; the chosen stored layout is then loaded and
        ' previewed over a freshly built ReportDataSet.
        Dim rptDesigner As clsRptDesigner
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptDesigner = New clsRptDesigner(Me, _XmlStoType, 0)
        If rptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub
        rpt = rptDesigner.LoadRpt()

        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()
    End Sub
    ''' <summary>
    ''' Points the print job at the first entry of InstalledPrinters, so it expects at least one
    ''' printer to be installed.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters.Item(0)
    End Sub

    ''' <summary>
    ''' Loads the stored layouts of this report type and opens the manage dialog only when at least
    ''' one exists; with none, the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dlgSelect As dlgRptSelect
        Dim dsStoData As dsXmlSto

        dsStoData = dlgRptSelect.LoadData(_XmlStoType)

        If dsStoData.Tables("TXmlSto").Rows.Count > 0 Then
            dlgSelect = New dlgRptSelect
            dlgSelect._XmlStoType = _XmlStoType
            dlgSelect._dsXmlSto = dsStoData
            dlgSelect._Action = dlgRptSelect.enumAction.Manage

            If dlgSelect.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Creates _dtList with the computed columns, adds the matching grid columns, builds _gcClass
    ''' for the stored column set, adds the Discount column and sum footers, and ends by calling
    ''' InitVal.
    ''' </summary>
    Sub InitList()
        Dim colType As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable
        _dtList.Columns.Add("TypeStr", System.Type.GetType("System.String"))

        _dtList.Columns.Add("Discount", System.Type.GetType("System.Decimal"))

        'swopped
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            ' The key-coded customer search type column is filled per row in LVRefreshHeader from
            ' trnhdrCstSchType.
            _dtList.Columns.Add("trnhdrCstSchTypeStr", System.Type.GetType("System.String"))
        End If
        'end swopped


        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        colType = gvList.Columns.AddField("TypeStr")
        colType.FieldName = "TypeStr"
        colType.Caption = mdTools.mdGetLangString(Me.Name, "Type", "")
        colType.Visible = True

        'swopped
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            colType = gvList.Columns.AddField("trnhdrCstSchTypeStr")
            colType.FieldName = "trnhdrCstSchTypeStr"
            colType.Caption = mdTools.mdGetLangString(Me.Name, "Apply", "")
            colType.Visible = True
        End If
        'end swopped

        _gcClass = New clsGcClass(gcList, Me.Name, "VTrnFullMapStoItm", "", "")

        Dim gcDisc As DevExpress.XtraGrid.Columns.GridColumn

        gcDisc = gvList.Columns.AddField("Discount")
        gcDisc.FieldName = "Discount"
        gcDisc.Caption = mdTools.mdGetLangString(Me.Name, "Discount", "")
        gcDisc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gcDisc.DisplayFormat.FormatString = "{0:c2}"


        gcDisc.Visible = True

        ' Adds sum footers for the money and quantity fields; footers show in every group because
        ' GroupFooterShowMode is VisibleAlways.
        clsSQLColumn.SetSumColumnFooter(gvList, "Discount", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlLineAmt", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlRcpLineAmt", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlQty", "{0}")

        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlGSTAmt", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlSvcAmt", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlCommission", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlCost", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "trndtlProfit", "{0:c2}")

        ' The raw line type is hidden when _gcClass added it, because TypeStr already shows it as
        ' text.
        If gvList.Columns.ColumnByFieldName("trndtlLineType") IsNot Nothing Then
            gvList.Columns.Item("trndtlLineType").Visible = False
        End If

        InitVal()
    End Sub

    ''' <summary>
    ''' Fills the three filter lookups from one batch whose result tables arrive in statement order,
    ''' so indices 0, 1 and 2 must follow the SELECT order; it then sets the date defaults and the
    ''' fixed item lists.
    ''' </summary>
    Private Sub InitVal()
        Dim ds As DataSet
        Dim szSql As String

        ds = New DataSet
        szSql = " select stoitmCatid, stoitmCatName from TStoItmCat where bchid=" & gnBchid & " Order by stoitmCatName; " & vbCrLf
        szSql = szSql & " select cstsprid,cstsprName from TCstSpr where bchid=" & gnBchid & " AND cstsprActive=1 Order by cstsprName; " & vbCrLf
        szSql = szSql & " select mncatid,mncatHierachyName from VCatHierachy where bchid=" & gnBchid & " AND mncatHierachyActive=1 Order by mncatHierachyName; " & vbCrLf
        mdSqlComm.mdSQLFillData(szSql, ds, Nothing)

        cbStoCat.Properties.DataSource = ds.Tables(0)
        cbStoCat.Properties.DisplayMember = "stoitmCatName"
        cbStoCat.Properties.ValueMember = "stoitmCatid"
        cbStoCat.Properties.DropDownRows = 20

        cbSupplier.Properties.DataSource = ds.Tables(1)
        cbSupplier.Properties.DisplayMember = "cstsprName"
        cbSupplier.Properties.ValueMember = "cstsprid"
        cbSupplier.Properties.DropDownRows = 20


        cbMnCat.Properties.DataSource = ds.Tables(2)
        cbMnCat.Properties.DisplayMember = "mncatHierachyName"
        cbMnCat.Properties.ValueMember = "mncatid"
        cbMnCat.Properties.DropDownRows = 20

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        ' The default range runs from the 1st to the last day of the current month: from day 1,
        ' AddMonths(1) gives the 1st of the next month and AddDays(-1) steps back, e.g. to the
        ' 28th in a non-leap February.
        Dim dt As DateTime = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dt
        dpTo.Value = dt.AddMonths(1).AddDays(-1)

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' DoSch_TransAll and cbDateType_SelectedIndexChanged test these entries by index (0
        ' receipt date, 1 create date, 2 EOD), and cbDateType_EditValueChanging compares the text
        ' "eod", so both the order and the wording matter.
        cbDateType.Properties.Items.Add("Receipt Date")
        cbDateType.Properties.Items.Add("Create Date")
        cbDateType.Properties.Items.Add("EOD")
        ' Selecting index 0 runs cbDateType_SelectedIndexChanged, which sets which date, time and
        ' EOD controls are visible.
        cbDateType.SelectedIndex = 0
        cbDateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ckSchTime.Checked = False
        ckOnlyInThisTime.Checked = False

        tmFrom.Enabled = False
        tmTo.Enabled = False

        ' Each EOD lookup sits exactly on top of its date picker, so the two take turns in the
        ' same spot according to the date type.
        cbEODFrom.Top = dpFrom.Top
        cbEODFrom.Left = dpFrom.Left
        cbEODFrom.BringToFront()
        cbEODFrom.Visible = False

        cbEODTo.Top = dpTo.Top
        cbEODTo.Left = dpTo.Left
        cbEODTo.BringToFront()
        cbEODTo.Visible = False

        'swopped 
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            ' Under this key code the customer and supplier filters are hidden; DoSch_TransAll
            ' also skips the supplier filter and the description search terms for the same key.
            lbCustomer.Visible = False
            txtCustName.Visible = False
            btCustomer.Visible = False

            lbSupplier.Visible = False
            cbSupplier.Visible = False
        End If
        'end swopped

        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear _
                                                                 OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            ' For these retail and eyewear startup types the menu category filter is hidden, which
            ' leaves it unchecked and so unused in the search.
            lbMnCat.Visible = False
            cbMnCat.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds four inputs for the SQL template: szSchFilter ({0}) filters headers in VTrnHdr before
    ''' the detail join, szSchFields ({1}) lists the columns to return, szExtraFilter ({2}) filters
    ''' the joined rows in #tempfull, and the EOD batch numbers and branch fill {3} to {5}. It then
    ''' runs the batch into _dtList and refreshes the derived columns.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim lsSupplier, lsStoCat, lsMnCat As List(Of Object)
        Dim dbFrom, dbTo As DateTime

        Dim dt1, dt2 As DateTime

        ' These stay 0 for the non-EOD date types, so {3} and {4} still get a number; the batch
        ' variables they set are referenced only by the EOD header filter.
        Dim nEodFrom As Integer = 0 : Dim nEodTo As Integer = 0
        Dim szEodBch As String = ""
        Dim szSql, szSchFilter, szExtraFilter As String
        Dim main As XElement

        szSql = ""

        szSchFilter = ""
        szExtraFilter = ""
        nEodFrom = 0 : nEodTo = 0

        ' The batch runs three steps. It copies matching headers into #temptable, joins their
        ' detail lines into #tempfull, then selects the configured columns. {0} is the header
        ' filter on VTrnHdr. {1} is the column list. {2} is an optional WHERE on #tempfull. {3}
        ' and {4} are the end-of-day batch numbers, {5} their branch. The temp tables are dropped first so a rerun
        ' on the same connection does not fail on an existing table.
        main = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable;
IF OBJECT_ID('tempdb..#tempfull', 'U') IS NOT NULL DROP TABLE #tempfull;

DECLARE @trhhdridStart int; 
DECLARE @trhhdridEnd int;
SET @trhhdridStart=ISNULL((Select top 1 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch={3} and chrtrnType=6{5}),0); 
SET @trhhdridEnd=ISNULL((Select top 1 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch={4} and chrtrnType=6{5}),0); 

SELECT  VTrnHdr.*, TTrnHdr.trnhdrType AS DpstRefType, TTrnHdr.trnhdrRcpStr AS DpstRefRcpStr, TTrnHdr.trnhdrCreateDate AS DpstRefDate, OrderNoDisp AS OrderNo
INTO    #temptable 
FROM    VTrnHdr as VTrnHdr LEFT JOIN TTrnHdr AS TTrnHdr ON VTrnHdr.trnhdrDpstRefid=TTrnHdr.trnhdrid AND VTrnHdr.bchid=TTrnHdr.bchid
WHERE   {0} ;

SELECT	#temptable.*, #temptable.Creator as CreatedUserName, 
		VTrnDtl.trndtlid, VTrnDtl.trndtlDesp1id, VTrnDtl.trndtlDesp2id, VTrnDtl.trndtlIndex, VTrnDtl.trndtlQty, VTrnDtl.trndtlPrice, 
		VTrnDtl.Desp2 as trndtlDesp2, VTrnDtl.odrdtlid, VTrnDtl.odrhdrid, VTrnDtl.Desp1 as trndtlDesp1, VTrnDtl.trndtlCost, VTrnDtl.ktnid, VTrnDtl.Desp3 as trndtlDesp3, 
        VTrnDtl.trndtlDesp3id, VTrnDtl.trndtlTakeAway, VTrnDtl.KtnName, VTrnDtl.trndtlSpCat, VTrnDtl.trndtlRcpNameid, 
        VTrnDtl.trndtlRcpName, VTrnDtl.trndtlInt1, VTrnDtl.trndtlInt2, VTrnDtl.trndtlInt3, VTrnDtl.trndtlInt4, VTrnDtl.trndtlStrid1, 
        VTrnDtl.trndtlStrid2, VTrnDtl.trndtlDouble1, VTrnDtl.trndtlDouble2, VTrnDtl.trndtlMoney1, VTrnDtl.trndtlMoney2, VTrnDtl.trndtlCommission, 
        VTrnDtl.trndtlPropAddAmt, VTrnDtl.trndtlPropMinusAmt, VTrnDtl.trndtlPropMinusPercent, VTrnDtl.trndtlLineAmt, VTrnDtl.trndtlRcpLineAmt, 
        VTrnDtl.stoitmid, VTrnDtl.catitmid, VTrnDtl.mnitmid, VTrnDtl.trndtlCatNameid, VTrnDtl.CatName,
        VTrnDtl.trndtlLineType, VTrnDtl.trndtlOrderByUserDocid, VTrnDtl.trndtlOrderTime, VTrnDtl.OrderByUser as trndtlOrderByUser, VTrnDtl.trndtlRdmPoint, 
        VTrnDtl.trndtlRdmPhoneNumberDocid, VTrnDtl.trndtlRdmMbinfid, VTrnDtl.trndtlRdmPhoneNumber, VTrnDtl.trndtlRdmPsvid, 
        VTrnDtl.trndtlIsSvcChg, VTrnDtl.trndtlIsGovTax, VTrnDtl.trndtlVerifyUserDocid, VTrnDtl.trndtlKtnNameid, VTrnDtl.trndtlVerifyMethod,
		TStoItmAcc.stoitmCode, TStoItmAcc.stoitmPrice,TStoItmAcc.stoitmPLU,TStoItmAcc.stoitmBarCode, TStoItmAcc.stoitmMinPrice,TItmGrp.itmgrpName, TItmGrp.itmgrpDesp,
        CAST(VTrnDtl.trndtlQty * TStoItmAcc.stoitmPrice AS money) as ActualLineAmt, TDocName.docName as DtlVerifyByUser,
        VTrnDtl.trndtlGSTCode,  VTrnDtl.trndtlGSTAmt, VTrnDtl.trndtlGSTPercent, VTrnDtl.trndtlSvcAmt, VTrnDtl.trndtlGSTLineAmt, VTrnDtl.trndtlGSTInclusive,
        TStoItmAcc.cstsprid, TCstSpr.cstsprName, TCstSpr.cstsprDisp, TStoItmAcc.stoitmMemo, VTrnDtl.trndtlSvcPercent,
        (SELECT SUM(trndtlCommission) FROM TTrnDtl WHERE #temptable.trnhdrid=TTrnDtl.trnhdrid AND #temptable.bchid=TTrnDtl.bchid) as ToTalCommission,
        VTrnDtl.trndtlProfit
INTO    #tempfull
FROM	#temptable AS #temptable 
	    JOIN VTrnDtl AS VTrnDtl ON #temptable.trnhdrid=VTrnDtl.trnhdrid AND #temptable.bchid=VTrnDtl.bchid
		LEFT JOIN TStoItmAcc AS TStoItmAcc ON VTrnDtl.stoitmid=TStoItmAcc.stoitmid AND VTrnDtl.bchid=TStoItmAcc.bchid
		LEFT JOIN TItmGrp AS TItmGrp ON TStoItmAcc.itmgrpid=TItmGrp.itmgrpid AND TStoItmAcc.bchid=TItmGrp.bchid
        LEFT JOIN TDocName AS TDocName ON VTrnDtl.trndtlVerifyUserDocid=TDocName.docnameid AND VTrnDtl.bchid=TDocName.bchid
        LEFT JOIN TCstSpr AS TCstSpr ON TStoItmAcc.cstsprid=TCstSpr.cstsprid AND TStoItmAcc.bchid=TCstSpr.bchid ;

SELECT  ToTalCommission, {1}
FROM    #tempfull {2} ;

DROP TABLE #temptable; 
DROP TABLE #tempfull; 

        ]]></a>

        Dim szFinalsql As String
        ' The text is used as a String.Format pattern, so {0} to {5} are placeholders and any
        ' literal brace added to the SQL would have to be doubled.
        szFinalsql = main.Value

        If cbDateType.SelectedIndex = 0 Then
            szSchFilter = szSchFilter & " VTrnHdr.trnhdrDateTrans BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value, False) & " "
        ElseIf cbDateType.SelectedIndex = 1 Then
            ' Create date with a time window: "only in this time" limits every day to the same
            ' hours, while the other branch treats from and to as one continuous span.
            If ckSchTime.Checked = True Then
                If ckOnlyInThisTime.Checked = True Then
                    ' Date and time of day are filtered apart: from day 1 09:00 to day 3 17:00
                    ' matches rows created between 09:00:00 and 17:00:00 on each of days 1, 2 and
                    ' 3. With seconds set to 0, 17:00:00 is still included but 17:00:30 is not.
                    dt1 = New DateTime(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, 0)
                    dt2 = New DateTime(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, 0)

                    szSchFilter = szSchFilter & " CAST(VTrnHdr.trnhdrCreateDate as DATE) BETWEEN '" & Format(dt1, "yyyy-MM-dd") & "' AND '" & Format(dt2, "yyyy-MM-dd") & "' "
                    szSchFilter = szSchFilter & " AND CAST(VTrnHdr.trnhdrCreateDate as TIME) BETWEEN '" & Format(dt1, "HH:mm:ss") & "' AND '" & Format(dt2, "HH:mm:ss") & "' "
                Else
                    'night shift

                    dbFrom = New DateTime(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, 0)
                    ' Seconds are set to 59 so the whole final minute counts; the span is then
                    ' turned into the condition by clsCommon.SQLGetDayShiftedTime.
                    dbTo = New DateTime(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, 59)

                    szSchFilter = szSchFilter & " VTrnHdr.trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dbFrom, dbTo, True, False)
                End If

            Else
                'no time
                szSchFilter = szSchFilter & " VTrnHdr.trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
            End If
        ElseIf cbDateType.SelectedIndex = 2 Then
            'chklist for EOD 

            If cbEODTo.EditValue Is Nothing OrElse mdVal(cbEODTo.EditValue) = 0 Then
                MsgBox("EOD To cannot empty.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Stops when the start batch is after the end batch, so the header id range below
            ' cannot be reversed.
            If mdVal(cbEODFrom.EditValue) > mdVal(cbEODTo.EditValue) Then
                MsgBox("EOD To must less than EOD From", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' The batch picks headers whose id is above the last header id recorded for batch {3}
            ' and at most that of batch {4}, so the start is moved back one batch. Choosing
            ' batches 5 to 7 gives {3}=4 and {4}=7, which takes in every header of batches 5, 6
            ' and 7.
            nEodFrom = mdVal(cbEODFrom.EditValue) - 1
            nEodTo = mdVal(cbEODTo.EditValue)
            ' With gnBchid 9999 the TChrTrn lookups are limited to the chosen branch;
            ' cbDateType_EditValueChanging has already blocked "(All)" and an empty branch for
            ' this date type.
            If gnBchid = 9999 Then
                szEodBch = " AND bchid=" & sluBch.EditValue.ToString
            End If

            szSchFilter = szSchFilter & " VTrnHdr.trnhdrid>@trhhdridStart AND VTrnHdr.trnhdrid<=@trhhdridEnd "
        End If

        ' A branch condition is added unless the "(All)" row (-1) is chosen; without the 9999
        ' selector, searches are always pinned to gnBchid.
        If gnBchid = 9999 Then
            If sluBch.EditValue <> -1 Then
                If szSchFilter <> "" Then
                    szSchFilter = szSchFilter & " AND "
                End If
                szSchFilter += "VTrnHdr.bchid=" & sluBch.EditValue
            End If
        Else
            If szSchFilter <> "" Then
                szSchFilter = szSchFilter & " AND "
            End If
            szSchFilter = szSchFilter + "VTrnHdr.bchid=" & gnBchid
        End If

        ' Each date type above adds a condition, so szSchFilter is not empty here and these
        ' clauses can start with AND. Index 0 selects cash-receipt sales or sales-void headers,
        ' index 1 invoices or credit notes, and any other index filters on the void date alone.
        If cbType.SelectedIndex = 0 Then
            'Cash Receipt
            If cbView.Text = "Non-Void" Then
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineSales
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrVoidDate IS NULL "
            ElseIf cbView.Text = "Void" Then
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineSalesVoid
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrVoidDate IS NOT NULL "
            Else
                ' The parentheses keep the OR of the two types inside the chain of AND conditions.
                szSchFilter = szSchFilter & " AND (VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineSales
                szSchFilter = szSchFilter & " OR VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineSalesVoid & ") "
            End If
        ElseIf cbType.SelectedIndex = 1 Then
            If cbView.Text = "Non-Void" Then
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrType=" & CType(enumTrnHdrLineType.HdrLineInvoice, Integer)
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrVoidDate IS NULL "
            ElseIf cbView.Text = "Void" Then
                ' Under invoices the "Void" view looks for credit note headers that also carry a
                ' void date.
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineCreditNote
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrVoidDate IS NOT NULL "
            Else
                szSchFilter = szSchFilter & " AND (VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineInvoice
                szSchFilter = szSchFilter & " OR VTrnHdr.trnhdrType=" & enumTrnHdrLineType.HdrLineCreditNote & ") "
            End If
        Else
            If cbView.Text = "Non-Void" Then
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrVoidDate IS NULL "
            ElseIf cbView.Text = "Void" Then
                szSchFilter = szSchFilter & " AND VTrnHdr.trnhdrVoidDate IS NOT NULL "
            End If
        End If

        ' Applied only after a customer was picked through btCustomer.
        If _nCstid > 0 Then
            If szSchFilter <> "" Then
                szSchFilter = szSchFilter & " AND "
            End If
            szSchFilter = szSchFilter + "VTrnHdr.cstid=" & _nCstid
        End If

        ' Under this key code, when gbAlternateRcp is False, headers whose receipt prefix equals
        ' gszRcpPrefix are left out.
        If clsKeyCode.GetKeyCode() = "C7yR" Then
            If gbAlternateRcp = False Then

                If szSchFilter <> "" Then szSchFilter &= " AND "

                szSchFilter &= " VTrnHdr.trnhdrRcpPrfx<>'" & mdDBUtil.mdSQLMkStr(gszRcpPrefix) & "' "
            End If
        End If

        'swopped
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            ' "ALL" adds no condition; any other factory limits headers to that trnhdrStr1 value.
            If cbFactory.EditValue <> "ALL" Then
                If szSchFilter <> "" Then szSchFilter &= " AND "
                szSchFilter &= " VTrnHdr.trnhdrStr1=N'" & mdDBUtil.mdSQLMkStr(cbFactory.EditValue) & "'"

            End If
        End If
        'end swopped

        If Trim(cbSch.EditValue) <> "" Then
            ' Free text runs one parenthesised OR group of LIKE tests against #tempfull columns:
            ' receipt, deposit receipt, stock code and reference number always, plus descriptions,
            ' category, PLU and barcode except under key pKhG54 or the eyewear startup type. The
            ' last test closes the group, so each earlier term ends with OR.
            If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " AND "
            Dim strTmp As String = CType(cbSch.EditValue, String)
            szExtraFilter = szExtraFilter & " (trnhdrRcpStr LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"

            szExtraFilter = szExtraFilter & " DpstRefRcpStr LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"
            szExtraFilter = szExtraFilter & " stoitmCode LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"
            'swopped
            If clsKeyCode.GetKeyCode() <> "pKhG54" AndAlso gStartUpType <> enumStartUpType.POS_Eyewear Then
                szExtraFilter = szExtraFilter & " trndtlDesp1 LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"
                szExtraFilter = szExtraFilter & " trndtlDesp2 LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"
                szExtraFilter = szExtraFilter & " trndtlDesp3 LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"

                szExtraFilter = szExtraFilter & " CatName LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"

                szExtraFilter = szExtraFilter & " stoitmPLU LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"
                szExtraFilter = szExtraFilter & " stoitmBarCode LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "' OR"
            End If

            szExtraFilter = szExtraFilter & " trnhdrRefNo LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(strTmp) & "') "
            ' Each new search text is added to the dropdown once, so repeating a search does not
            ' duplicate the entry.
            If cbSch.Properties.Items.Contains(strTmp) = False Then
                cbSch.Properties.Items.Add(strTmp)
            End If
        End If


        ' Checked stock categories become one OR group ANDed onto any earlier conditions; checking
        ' 3 and 8 adds "((stoitmid>0 AND catitmid=3) OR (stoitmid>0 AND catitmid=8))".
        lsStoCat = cbStoCat.Properties.GetItems.GetCheckedValues
        If lsStoCat.Count > 0 Then
            For i As Integer = 0 To lsStoCat.Count - 1
                If i = 0 Then
                    If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " AND "
                    szExtraFilter = szExtraFilter + " ("
                Else
                    If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " OR "
                End If
                szExtraFilter += "(stoitmid>0 AND catitmid=" & lsStoCat(i) & ")"
            Next
            szExtraFilter = szExtraFilter + ") "
        End If

        ' Menu categories build the same kind of group, but on lines with a menu item; both lists
        ' test catitmid and are told apart by which item id is set.
        lsMnCat = cbMnCat.Properties.GetItems.GetCheckedValues
        If lsMnCat.Count > 0 Then
            For i As Integer = 0 To lsMnCat.Count - 1
                If i = 0 Then
                    If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " AND "
                    szExtraFilter = szExtraFilter + " ("
                Else
                    If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " OR "
                End If
                szExtraFilter += "(mnitmid>0 AND catitmid=" & lsMnCat(i) & ")"
            Next
            szExtraFilter = szExtraFilter + ") "
        End If

        'swopped
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
        Else
            'end swopped

            lsSupplier = cbSupplier.Properties.GetItems.GetCheckedValues
            ' cstsprid comes from the left-joined TStoItmAcc, so once any supplier is checked,
            ' lines with no stock item have a NULL cstsprid and drop out.
            If lsSupplier.Count > 0 Then
                For i As Integer = 0 To lsSupplier.Count - 1
                    If i = 0 Then
                        If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " AND "
                        szExtraFilter = szExtraFilter + " ("
                    Else
                        If szExtraFilter <> "" Then szExtraFilter = szExtraFilter & " OR "
                    End If
                    szExtraFilter += " cstsprid=" & lsSupplier(i)
                Next
                szExtraFilter = szExtraFilter + ") "
            End If

            'swopped
        End If
        'end swopped

        If szExtraFilter <> "" Then
            ' WHERE is added only when there is at least one detail condition; otherwise {2} stays
            ' empty and every joined row is returned.
            szExtraFilter = " WHERE " & szExtraFilter
        End If

        ' The returned columns are the stored field set for "VTrnFullMapStoItm" plus any new
        ' columns, joined with commas; each name goes straight into {1}, so it must be a column of
        ' #tempfull.
        Dim alFieldinfo As Hashtable
        Dim listOfNewColumn As List(Of String)

        alFieldinfo = New Hashtable
        listOfNewColumn = New List(Of String)
        clsSQLColumn.GetField("VTrnFullMapStoItm", alFieldinfo, Me.Name, listOfNewColumn, Nothing)

        Dim szSchFields As String = ""
        For I As Integer = 0 To alFieldinfo.Count - 1
            If szSchFields <> "" Then
                szSchFields = szSchFields & ", "
            End If
            szSchFields += " " & alFieldinfo.Keys(I) & ""
        Next

        For I As Integer = 0 To listOfNewColumn.Count - 1

            If szSchFields <> "" Then
                szSchFields = szSchFields & ", "
            End If
            szSchFields = szSchFields & " " & listOfNewColumn(I) & ""
        Next

        ' DatabindingGrid
        szSql = String.Format(szFinalsql, szSchFilter, szSchFields, szExtraFilter, nEodFrom, nEodTo, szEodBch)

        'Searching ...
        mdUtil.mdWait(True)
        ' Clear removes rows but keeps the columns, including TypeStr and Discount, and the
        ' existing grid binding.
        _dtList.Clear()
        mdSqlComm.mdSQLFillData(szSql, _dtList, Nothing)
        ' The derived columns are filled before the first binding, so a newly bound grid never
        ' shows those cells empty.
        LVRefreshHeader()
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList
        ' Newest-created rows sort first; this needs trnhdrCreateDate to be among the grid's
        ' columns.
        gvList.Columns("trnhdrCreateDate").SortOrder = DevExpress.Data.ColumnSortOrder.Descending
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Fills the derived columns of every result row, then calls AcceptChanges so these computed
    ''' edits do not leave the rows marked as modified.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim i As Integer
        Dim dr As DataRow
        Dim nCstSchType As Double

        For i = 0 To _dtList.Rows.Count - 1
            dr = _dtList.Rows(i)
            dr("TypeStr") = mdConst.mdGetTrnDtlLineTypeStr(mdVal(dr("trndtlLineType")))

            ' A discount is shown only when a reduction amount or percent is set: it is -((price +
            ' added amount) × quantity - receipt line amount). Price 10, added 2, quantity 3 and
            ' line amount 30 give -(36 - 30) = -6; all other rows get 0.
            If dr("trndtlPropMinusAmt") <> 0 OrElse dr("trndtlPropMinusPercent") <> 0 Then
                dr("Discount") = -((dr("trndtlPrice") + dr("trndtlPropAddAmt")) * dr("trndtlQty") - dr("trndtlRcpLineAmt"))
            Else
                dr("Discount") = 0
            End If

            If clsKeyCode.GetKeyCode() = "BkJ8" Then
                ' Codes 0, 1 and 2 map to "Non", "Card" and "Tel"; any other code leaves the
                ' column empty.
                nCstSchType = mdVal(dr("trnhdrCstSchType"))
                If nCstSchType = 0 Then
                    dr("trnhdrCstSchTypeStr") = "Non"
                ElseIf nCstSchType = 1 Then
                    dr("trnhdrCstSchTypeStr") = "Card"
                ElseIf nCstSchType = 2 Then
                    dr("trnhdrCstSchTypeStr") = "Tel"
                End If

            End If
        Next
        _dtList.AcceptChanges()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        ' Every search reruns the full SQL batch with the current filter values.
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click

        ' With no result rows, nothing is exported and no dialog opens.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim fn As SaveFileDialog = New SaveFileDialog
        Dim str As String

        ' Each format uses its own extension and filter, then exports the grid control, so the
        ' file follows the grid rather than _dtList; cancelling the dialog writes nothing.
        If cbExport.Text = "CSV" Then
            fn.RestoreDirectory = False
            fn.DefaultExt = "*.csv"
            fn.Filter = "CSV File|*.csv"
            If fn.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            str = fn.FileName
            gcList.ExportToCsv(str)
        ElseIf cbExport.Text = "PDF" Then
            fn.RestoreDirectory = False
            fn.DefaultExt = "*.PDF"
            fn.Filter = "PDF File|*.PDF"
            If fn.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            str = fn.FileName
            gcList.ExportToPdf(str)
        ElseIf cbExport.Text = "Text" Then
            fn.RestoreDirectory = False
            fn.DefaultExt = "*.TXT"
            fn.Filter = "TXT File|*.TXT"
            If fn.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            str = fn.FileName
            gcList.ExportToText(str)
        ElseIf cbExport.Text = "XLS" Then
            fn.RestoreDirectory = False
            fn.DefaultExt = "*.XLS"
            fn.Filter = "XLS File|*.XLS"
            If fn.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            str = fn.FileName
            gcList.ExportToXls(str)
        ElseIf cbExport.Text = "XLSX" Then
            fn.RestoreDirectory = False
            fn.DefaultExt = "*.XLSX"
            fn.Filter = "XLSX File|*.XLSX"
            If fn.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            str = fn.FileName
            gcList.ExportToXlsx(str)
        End If

    End Sub


    ''' <summary>
    ''' On OK both the shown name and _nCstid are replaced; cancelling keeps the earlier choice.
    ''' </summary>
    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim _dlgCstListSel As dlgCstListSel
        Dim fr As DialogResult

        _dlgCstListSel = New dlgCstListSel
        fr = _dlgCstListSel.ShowDialog
        If fr = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = _dlgCstListSel._szCstName
            _nCstid = _dlgCstListSel._id
        End If
    End Sub
    ''' <summary>
    ''' The time pickers and the "only in this time" option follow the check box, so they can only
    ''' be used while time search is on.
    ''' </summary>
    Private Sub ckSchTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSchTime.CheckedChanged
        tmFrom.Enabled = ckSchTime.Checked
        tmTo.Enabled = ckSchTime.Checked
        ckOnlyInThisTime.Enabled = ckSchTime.Checked
    End Sub

    Private Sub cbDateType_EditValueChanging(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbDateType.EditValueChanging
        ' Cancels a switch to the EOD type when gnBchid is 9999 and no branch, or the "(All)" row,
        ' is chosen, because the batch lookup needs a single branch.
        If gnBchid = 9999 AndAlso e.NewValue.ToString.ToLower = "eod" Then

            If sluBch.EditValue Is Nothing Then
                MsgBox("Please Select Branch first.", MsgBoxStyle.Exclamation)
                e.Cancel = True
            ElseIf sluBch.EditValue = -1 Then
                MsgBox("All Branch is not allow to use EOD date type.", MsgBoxStyle.Exclamation)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides every date control, then shows the ones for the chosen index. Receipt date (0) clears
    ''' and disables the time options, create date (1) enables time search, and any other index
    ''' shows the EOD lookups.
    ''' </summary>
    Private Sub cbDateType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDateType.SelectedIndexChanged
        dpFrom.Visible = False
        tmFrom.Visible = False
        dpTo.Visible = False
        tmTo.Visible = False

        cbEODFrom.Visible = False
        cbEODTo.Visible = False

        If cbDateType.SelectedIndex = 0 Then
            ckSchTime.Checked = False
            ckSchTime.Enabled = False

            ckOnlyInThisTime.Checked = False
            ckOnlyInThisTime.Enabled = False

            dpFrom.Visible = True
            tmFrom.Visible = True
            dpTo.Visible = True
            tmTo.Visible = True
        ElseIf cbDateType.SelectedIndex = 1 Then

            ckSchTime.Enabled = True

            dpFrom.Visible = True
            tmFrom.Visible = True
            dpTo.Visible = True
            tmTo.Visible = True
        Else
            ckSchTime.Checked = False
            ckSchTime.Enabled = False

            ckOnlyInThisTime.Checked = False
            ckOnlyInThisTime.Enabled = False

            cbEODFrom.Visible = True
            cbEODTo.Visible = True


            Dim szSql, szBchSch As String

            ' Reloads the batch list for the current branch; with gnBchid 9999 the list is limited
            ' to the branch chosen in sluBch.
            If _bRefreshEOD Then
                _dtEODDate.Clear()

                szSql = ""
                szBchSch = ""
                If gnBchid = 9999 Then
                    szBchSch = " AND bchid=" & sluBch.EditValue.ToString
                End If

                szSql = " SELECT chrtrnBatch, chrtrnCreateTime FROM TChrTrn WHERE chrtrnType=6 " & szBchSch & " ORDER BY chrtrnBatch "

                mdSqlComm.mdSQLFillData(szSql, _dtEODDate, Nothing)

            End If


            ' Each lookup is configured only once; later reloads only refill _dtEODDate, which the
            ' bound lookup shows directly.
            If cbEODFrom.Properties.DataSource Is Nothing Then

                cbEODFrom.Properties.DataSource = _dtEODDate

                cbEODFrom.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                cbEODFrom.Properties.DisplayMember = "chrtrnCreateTime"
                cbEODFrom.Properties.ValueMember = "chrtrnBatch"
                cbEODFrom.Properties.ShowHeader = True

                cbEODFrom.Properties.NullText = ""

                cbEODFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                ' The lookup shows the batch creation time in the global short date-time format,
                ' while its value is the batch number that DoSch_TransAll reads.
                cbEODFrom.Properties.DisplayFormat.FormatString = gszDateTimeShortFormat

                With cbEODFrom.Properties.Columns
                    Dim colx As DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    colx = New DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    colx.FieldName = "chrtrnCreateTime"
                    colx.FormatType = DevExpress.Utils.FormatType.Custom
                    colx.FormatString = gszDateTimeShortFormat
                    colx.Caption = "Date"
                    .Add(colx)

                    colx = New DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    colx.FieldName = "chrtrnBatch"
                    colx.Caption = "Batch No"
                    .Add(colx)
                End With

            End If

            ' Set up the same way as the from-lookup, so both pick from the same list of batches.
            If cbEODTo.Properties.DataSource Is Nothing Then

                cbEODTo.Properties.DataSource = _dtEODDate

                cbEODTo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                cbEODTo.Properties.DisplayMember = "chrtrnCreateTime"
                cbEODTo.Properties.ValueMember = "chrtrnBatch"
                cbEODTo.Properties.ShowHeader = True

                cbEODTo.Properties.NullText = ""

                cbEODTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                cbEODTo.Properties.DisplayFormat.FormatString = gszDateTimeShortFormat

                With cbEODTo.Properties.Columns
                    Dim colx As DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    colx = New DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    colx.FieldName = "chrtrnCreateTime"
                    colx.FormatType = DevExpress.Utils.FormatType.Custom
                    colx.FormatString = gszDateTimeShortFormat
                    colx.Caption = "Date"
                    .Add(colx)

                    colx = New DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    colx.FieldName = "chrtrnBatch"
                    colx.Caption = "Batch No"
                    .Add(colx)
                End With


            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the reload flag and reruns the date-type handler with Nothing arguments, which it does
    ''' not use, so an open EOD batch list moves to the new branch.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluBch.EditValueChanged
        _bRefreshEOD = True
        cbDateType_SelectedIndexChanged(Nothing, Nothing)
    End Sub
End Class
