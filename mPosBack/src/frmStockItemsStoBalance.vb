' Lists each stock item's closing balance as at a chosen date, lets the user filter it, and feeds
' the rows to grid export and stored report layouts. Load sets up the branch picker and the
' captions used when the key code check or the POS_Eyewear start-up type holds (called the eyewear
' case below). It then calls InitList, which defines the _dtList columns and grid columns and ends
' with InitVal, which fills the filter controls and sets _bInit. Each search goes through
' DispDetail. It turns the filter controls into a SQL filter fragment for the clsCommon query
' builders and into readable _szCriteria and _szSearchDate text, and refills _dtList in place.
' ReportDataSet and btExport_Click later read that state.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UI
Imports System.Windows
Imports System.IO
Imports mPosBack.clsCommon
Imports mPosBack.clsKeyCode
Imports mPosBack.clsDevEx
Public Class frmStockItemsStoBalance
    ''' <summary>
    ''' Single table bound to gcList and copied into report datasets. InitListItem fixes its columns
    ''' and DispDetail clears and refills it, so the grid binding set on the first search keeps
    ''' working for later searches.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Created in InitList and disposed on close; FormClosing treats a non-Nothing value as proof
    ''' that the list was set up.
    ''' </summary>
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Maps department name (ktnName) to ktnid, filled in InitVal. A name that is not a key returns
    ''' Nothing, which the guard in DispDetail compares equal to 0.
    ''' </summary>
    Private _htDept As New Hashtable
    ''' <summary>
    ''' Stays False until InitVal finishes, so cbKtn_SelectedIndexChanged ignores change events
    ''' raised while the controls are still being filled.
    ''' </summary>
    Private _bInit As Boolean = False
    ''' <summary>
    ''' Readable filter summary of the form [Field]="value" AND ..., rebuilt by every DispDetail
    ''' call and written into the ReportInfo table; empty before the first search.
    ''' </summary>
    Private _szCriteria As String = ""
    ''' <summary>
    ''' Formatted as-at date of the last search, used both in report titles and as its own
    ''' ReportInfo field.
    ''' </summary>
    Private _szSearchDate As String = ""
    ''' <summary>
    ''' In the eyewear case, saves the grid layout to the XML file chosen by the current format, and
    ''' DispDetail restores that file after later searches. Other setups only hide the format
    ''' controls before _gcClass is released.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            'Save Layout to XML
            If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                ' Only the texts "Brand" and "Type" select a file; any other format text saves no
                ' layout.
                If cbFormat.Text = "Brand" Then
                    gvList.SaveLayoutToXml(clsCommon.GetWorkFolder + "\xmlBrand.xml", DevExpress.Utils.OptionsLayoutBase.FullLayout)
                ElseIf cbFormat.Text = "Type" Then
                    gvList.SaveLayoutToXml(clsCommon.GetWorkFolder + "\xmlGroup.xml", DevExpress.Utils.OptionsLayoutBase.FullLayout)
                End If

            Else
                cbFormat.Visible = False
                lbFormat.Visible = False
            End If

            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the branch picker and eyewear captions come first, then InitList (which runs
    ''' InitVal and sets _bInit), and only then the department selection that loads categories.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmStockItemsStoBalance))
        sluCat.Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
        sluBch.Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
        ' The branch picker is shown only when gnBchid is 9999. It lists the active TBchInfo rows
        ' of that bchid with an extra "(All)" row on top.
        If gnBchid = 9999 Then
            Dim _dsBch As New DataSet
            Dim _sql As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(_sql, _dsBch, Nothing)
            Dim _drNew As DataRow

            _drNew = _dsBch.Tables(0).NewRow
            ' DispDetail tests for -1 to query every branch; the display member is the code, so
            ' "(All)" is what the closed editor shows.
            _drNew("bchinfoid") = -1
            _drNew("bchinfoCode") = "(All)"
            _drNew("bchinfoName") = "(All)"
            _dsBch.Tables(0).Rows.InsertAt(_drNew, 0)


            sluBch.Properties.DataSource = _dsBch.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            ' Starts at gnBchid rather than -1, so the all-branches queries run only after the
            ' user picks "(All)".
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' The eyewear case relabels category, type and group as Brand, Color and Type. It hides
        ' the department choice and replaces the multi-check category combo with the single-select
        ' sluCat at the same width.
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lbCat.Text = mdTools.mdGetLangString(Me.Name, "Brand", "")
            cbKtn.SelectedIndex = 1
            lbDept.Visible = False
            cbKtn.Visible = False
            lbType.Text = mdTools.mdGetLangString(Me.Name, "Color", "")
            lbGroup.Text = mdTools.mdGetLangString(Me.Name, "Type", "")
            cbFormat.Items.Add(mdTools.mdGetLangString(Me.Name, "Brand", ""))
            cbFormat.Items.Add(mdTools.mdGetLangString(Me.Name, "Type", ""))
            cbCat.Visible = False
            sluCat.Visible = True
            sluCat.Width = cbCat.Width
        End If

        ' Must precede the next line: InitVal, reached through InitList, adds the department items
        ' and sets _bInit.
        InitList()
        cbKtn.SelectedIndex = 0
        ' Called directly so the category list loads even when setting index 0 raises no change
        ' event, for example because it was already 0.
        cbKtn_SelectedIndexChanged(Nothing, Nothing)

        ' Each control is tied to its own bit of glUsrRptLevel, so managing, designing and
        ' exporting can be granted separately.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub


    ''' <summary>
    ''' Declares typed columns before any fill, so the grid columns added in InitList have fields to
    ''' bind to and decimal columns can be summed.
    ''' </summary>
    Private Sub InitListItem()

        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmBarCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmPLU", Type.GetType("System.String"))
        _dtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("ktnName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCatDesp", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtList.Columns.Add("cstsprDisp", Type.GetType("System.String"))
        _dtList.Columns.Add("itmgrpName", Type.GetType("System.String"))
        _dtList.Columns.Add("itmgrpDesp", Type.GetType("System.String"))
        _dtList.Columns.Add("itmtypeName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmMemo", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmGSTSpyCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmMvAvg", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("Creator", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        ' DpstQty exists only in the eyewear case, matching the grid column InitList adds under
        ' the same test.
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            _dtList.Columns.Add("DpstQty", Type.GetType("System.Decimal"))
        End If
        _dtList.Columns.Add("BL", Type.GetType("System.Decimal"))
        ' SdBL and TotalBL exist only when the StockDeposit module bit is set; LVRefreshStoDpst
        ' writes both and would fail on rows without them.
        If (gModuleType And enumModuleType.StockDeposit) <> 0 Then
            _dtList.Columns.Add("SdBL", Type.GetType("System.Decimal"))
            _dtList.Columns.Add("TotalBL", Type.GetType("System.Decimal"))
        End If
        ' BLCost is either taken from the query result or recomputed by LVRefreshHeader in the
        ' eyewear case.
        _dtList.Columns.Add("BLCost", Type.GetType("System.Decimal"))

        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("bchinfoCode", Type.GetType("System.String"))

    End Sub

    ''' <summary>
    ''' Builds the report dataset in a fixed table order: 0 is TCompany with server time and login
    ''' name, 1 is ItemTransactionList copied from _dtList, and ReportInfo has one row of titles and
    ''' the last search's criteria. Both print and design use it, so stored layouts see the same
    ''' field names.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim _sql As String = ""
        ' Single quotes in the user name are doubled so the name stays one string literal inside
        ' the SQL text.
        _sql &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf

        mdSQLFillData(_sql, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ' A copy is added, so removing cost columns below changes only the report data, not
        ' _dtList or the grid.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("ReportName")
        ds.Tables("ReportInfo").Columns.Add("SummaryByType")
        ds.Tables("ReportInfo").Columns.Add("SummaryByBrand")
        ds.Tables("ReportInfo").Columns.Add("SummaryBySupplier")
        ds.Tables("ReportInfo").Columns.Add("SummaryByGroup")
        ds.Tables("ReportInfo").Columns.Add("Criteria")
        ds.Tables("ReportInfo").Columns.Add("SearchDate")

        ' Every title ends with _szSearchDate; before any search it is empty, so titles end with
        ' "As At " and nothing after it.
        Dim drNew As DataRow = ds.Tables("ReportInfo").NewRow
        drNew("ReportName") = "Details " & "Closing Stock Report As At " + _szSearchDate
        drNew("SummaryByType") = "Summary Closing Stock Report By Type As At " + _szSearchDate
        drNew("SummaryByBrand") = "Summary Closing Stock Report By Brand As At " + _szSearchDate
        drNew("SummaryBySupplier") = "Summary Closing Stock Report By Supplier As At " + _szSearchDate
        drNew("SummaryByGroup") = "Summary Closing Stock Report By Group At " + _szSearchDate
        drNew("Criteria") = _szCriteria
        drNew("SearchDate") = _szSearchDate
        ds.Tables("ReportInfo").Rows.Add(drNew)


        ' Hide Cost Price column if no right to view purchase cost.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then

        Else
            Try
                If ds.Tables(1).Columns.Contains("stoitmCostPrice") Then
                    ds.Tables(1).Columns.Remove("stoitmCostPrice")
                End If

                If ds.Tables(1).Columns.Contains("BLCost") Then
                    ds.Tables(1).Columns.Remove("BLCost")
                End If
            Catch ex As Exception
            End Try
        End If

        Return ds
    End Function
    Private Sub btReportDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        ' The designer is opened on the stock-balance report type after the user picks a report in
        ' Design mode, and it receives the same dataset that printing uses.
        Dim _rpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockBalance, 0)
        If _rpt.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        _rpt.Run(ReportDataSet)

    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The user picks a stored layout; it is loaded, bound to a freshly built ReportDataSet (so
        ' it reflects the latest search) and previewed.
        Dim _rpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockBalance, 0)
        If _rpt.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        Dim prt As DevExpress.XtraReports.UI.XtraReport = _rpt.LoadRpt()

        prt.DataSource = ReportDataSet()
        prt.ShowPreview()

    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        ' The manage dialog opens only when at least one stock-balance layout is stored; otherwise
        ' the click does nothing.
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockBalance)
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlgr As New dlgRptSelect
            dlgr._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockBalance
            dlgr._dsXmlSto = ds
            dlgr._Action = dlgRptSelect.enumAction.Manage
            If dlgr.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Recreates _dtList and the grid wrapper, then adds text columns in an order that depends on
    ''' the eyewear case. Numeric columns follow with captions, currency formats and
    ''' permission-based visibility, and InitVal runs last.
    ''' </summary>
    Public Sub InitList()
        _dtList = New DataTable
        InitListItem()
        _gcClass = New clsGcClass(gcList, Me.Name, "StoItemBalance", "", "")

        ' The eyewear case always shows the branch columns, while other setups show them only when
        ' gnBchid is 9999 and also add stoitmMvAvg as a Cost column.
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            SearchlookupeditAddColumn(gvList, "stoitmName", mdTools.mdGetLangString(Me.Name, "ItemName", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmCode", mdTools.mdGetLangString(Me.Name, "ItemCode", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmBarCode", mdTools.mdGetLangString(Me.Name, "BarCode", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmPLU", mdTools.mdGetLangString(Me.Name, "PLU", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmCatName", mdTools.mdGetLangString(Me.Name, "Brand", ""), True, False)
            SearchlookupeditAddColumn(gvList, "cstsprDisp", mdTools.mdGetLangString(Me.Name, "Supplier", ""), True, False)
            SearchlookupeditAddColumn(gvList, "itmtypeName", mdTools.mdGetLangString(Me.Name, "Color", ""), True, False)
            SearchlookupeditAddColumn(gvList, "itmgrpName", mdTools.mdGetLangString(Me.Name, "Type", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmMemo", mdTools.mdGetLangString(Me.Name, "ItemMemo", ""), True, False)
            SearchlookupeditAddColumn(gvList, "bchid", mdTools.mdGetLangString(Me.Name, "Branch", ""), True, False)
            SearchlookupeditAddColumn(gvList, "bchinfoCode", mdTools.mdGetLangString(Me.Name, "BranchCode", ""), True, False)
        Else
            SearchlookupeditAddColumn(gvList, "stoitmCode", mdTools.mdGetLangString(Me.Name, "ItemCode", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmName", mdTools.mdGetLangString(Me.Name, "ItemName", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmBarCode", mdTools.mdGetLangString(Me.Name, "BarCode", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmPLU", mdTools.mdGetLangString(Me.Name, "PLU", ""), True, False)
            SearchlookupeditAddColumn(gvList, "ktnName", mdTools.mdGetLangString(Me.Name, "Department", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmCatName", mdTools.mdGetLangString(Me.Name, "Category", ""), True, False)
            SearchlookupeditAddColumn(gvList, "cstsprDisp", mdTools.mdGetLangString(Me.Name, "Supplier", ""), True, False)
            SearchlookupeditAddColumn(gvList, "itmtypeName", mdTools.mdGetLangString(Me.Name, "ItemType", ""), True, False)
            SearchlookupeditAddColumn(gvList, "itmgrpName", mdTools.mdGetLangString(Me.Name, "ItemGroup", ""), True, False)
            SearchlookupeditAddColumn(gvList, "stoitmMemo", mdTools.mdGetLangString(Me.Name, "ItemMemo", ""), True, False)
            If gnBchid = 9999 Then
                SearchlookupeditAddColumn(gvList, "bchid", mdTools.mdGetLangString(Me.Name, "Branch", ""), True, False)
                SearchlookupeditAddColumn(gvList, "bchinfoCode", mdTools.mdGetLangString(Me.Name, "BranchCode", ""), True, False)
            End If

            SearchlookupeditAddColumn(gvList, "stoitmMvAvg", mdTools.mdGetLangString(Me.Name, "Cost", ""), True, False)


        End If

        Dim _GCol As DevExpress.XtraGrid.Columns.GridColumn

        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            ' AddField attaches a new column to the main view. Its visibility is set explicitly
            ' because the grid is not yet bound and has no data to show.
            _GCol = CType(gcList.MainView, GridView).Columns.AddField("DpstQty")
            _GCol.FieldName = "DpstQty"
            _GCol.Caption = mdTools.mdGetLangString(Me.Name, "DepositQty", "")

            _GCol.Visible = True
        End If

        _GCol = CType(gcList.MainView, GridView).Columns.AddField("stoitmPrice")
        _GCol.FieldName = "stoitmPrice"
        _GCol.Caption = mdTools.mdGetLangString(Me.Name, "SellingPrice", "")
        _GCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' "{0:c2}" formats with the current culture's currency and two decimals, for example
        ' 1234.5 shows as $1,234.50 under en-US.
        _GCol.DisplayFormat.FormatString = "{0:c2}"

        _GCol.Visible = True


        _GCol = CType(gcList.MainView, GridView).Columns.AddField("BL")
        _GCol.FieldName = "BL"
        _GCol.Caption = mdTools.mdGetLangString(Me.Name, "BLQty", "")

        _GCol.Visible = True

        _GCol = CType(gcList.MainView, GridView).Columns.AddField("BLCost")
        _GCol.FieldName = "BLCost"
        _GCol.Caption = mdTools.mdGetLangString(Me.Name, "BLCost", "")
        _GCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        _GCol.DisplayFormat.FormatString = "{0:c2}"

        ' The grid hides BLCost by the same purchase-cost rule that ReportDataSet uses to strip it
        ' from reports.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then
            _GCol.Visible = True
        Else
            _GCol.Visible = False
        End If

        If (gModuleType And enumModuleType.StockDeposit) <> 0 Then
            _GCol = CType(gcList.MainView, GridView).Columns.AddField("SdBL")
            _GCol.FieldName = "SdBL"
            _GCol.Caption = mdTools.mdGetLangString(Me.Name, "SDBLQty", "")

            _GCol.Visible = True

            _GCol = CType(gcList.MainView, GridView).Columns.AddField("TotalBL")
            _GCol.FieldName = "TotalBL"
            _GCol.Caption = mdTools.mdGetLangString(Me.Name, "TotalBLQty", "")

            _GCol.Visible = True
        End If

        ' Adds a grand-total sum of BLCost to the view footer, with the same currency format as
        ' the cells.
        If gvList.Columns.ColumnByFieldName("BLCost") IsNot Nothing Then
            gvList.Columns("BLCost").Summary.Add(DevExpress.Data.SummaryItemType.Sum, _
                        "BLCost", "{0:c2}")
        End If

        InitVal()
    End Sub

    ''' <summary>
    ''' Sets date formats and view modes and loads departments, groups and types in one batch. It
    ''' switches the date area to a single as-at date and fills the export choices, then sets _bInit
    ''' last.
    ''' </summary>
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        ' The item order matters: DispDetail passes cbView.SelectedIndex to the clsCommon query
        ' builders, not the text.
        cbView.Items.Add("Hide Zero And Negative")
        cbView.Items.Add("Hide Zero Balance")
        cbView.Items.Add("Show All")
        cbView.Items.Add("Show Negative Only")
        cbView.SelectedIndex = 0

        Dim ds As New DataSet
        ' Three statements in one batch return three tables, which are used below as Tables 0, 1
        ' and 2 by position.
        Dim _sql As String = " select * from TKitchen where bchid=" & gnBchid & " and ktnActive=1 Order by ktnName;"
        _sql &= " select * from TItmGrp where bchid=" & gnBchid & " order by itmgrpName;"
        _sql &= " select * from TItmType where bchid=" & gnBchid & " order by itmtypeName;"

        mdSqlComm.mdSQLFillData(_sql, ds, Nothing)

        _htDept.Clear()
        Dim _dr As DataRow
        cbKtn.Properties.Items.Clear()
        For Each _dr In ds.Tables(0).Rows
            ' Hashtable.Add throws on a duplicate key, so two active departments with the same
            ' name in one branch make this loop fail.
            _htDept.Add(_dr("ktnName"), _dr("ktnid"))
            cbKtn.Properties.Items.Add(_dr("ktnName"))
        Next
        cbKtn.Properties.TextEditStyle = TextEditStyles.DisableTextEditor


        cbGrp.Properties.DataSource = ds.Tables(1)
        ' In the eyewear case the group list shows the description field instead of the name; the
        ' value stays itmgrpid either way.
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            cbGrp.Properties.DisplayMember = "itmgrpDesp"
        Else
            cbGrp.Properties.DisplayMember = "itmgrpName"
        End If

        cbGrp.Properties.ValueMember = "itmgrpid"
        cbGrp.Properties.DropDownRows = 20
        cbGrp.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        cbType.Properties.DataSource = ds.Tables(2)
        cbType.Properties.DisplayMember = "itmtypeName"
        cbType.Properties.ValueMember = "itmtypeid"
        cbType.Properties.DropDownRows = 20
        cbType.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        ' dpFrom gets a fixed early date and is hidden just below, so the as-at date dpTo drives
        ' the search, although dtFrom is still passed to SQLStoreTransList.
        dpFrom.Value = "01/01/2000"
        dpTo.Value = Today

        ' The time pickers stay disabled until ckSchTime is checked, and DispDetail reads them
        ' only in that case.
        ckSchTime.Checked = False
        tmFrom.Enabled = False
        tmTo.Enabled = False

        lblFrom.Visible = False
        dpFrom.Visible = False
        tmFrom.Visible = False

        lblTo.Text = mdTools.mdGetLangString(Me.Name, "DateAsAt", "")
        lblTo.Left = lblTo.Left - 10
        'Export to
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        ' Set only now, so department change events raised during setup do not load categories.
        _bInit = True
    End Sub

    Private Sub DoSch_TransAll()
        DispDetail()
    End Sub

    ''' <summary>
    ''' Builds the date range, the SQL fragment _szF1 and the readable _szCriteria from the filter
    ''' controls. It then picks one of the query paths by branch mode and setup, refills _dtList,
    ''' recomputes BLCost, binds the grid once and restores the saved eyewear layout.
    ''' </summary>
    Private Sub DispDetail()

        Dim _IsByTime As Boolean
        Dim dtFrom As Date
        Dim dtTo As Date

        Dim dt As New DataTable
        Dim _szF1 As String = ""

        ' With time checked, the dates keep hour and minute with seconds set to 0, for example day
        ' D and 18:30 gives dtTo = D 18:30:00. Otherwise both are midnight, and the criteria text
        ' uses GetDayShiftedTime of dpTo instead of dtTo.
        If ckSchTime.Checked = True Then
            _IsByTime = True
            dtFrom = New Date(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, 0)
            dtTo = New Date(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, 0)
            ' Chr(34) is a double quote, so this criterion reads [Date As At]="..."; each later
            ' criterion is appended after " AND ".
            _szCriteria = "[Date As At]=" & Chr(34) & Format(dtTo, gszDateTimeShortFormat) & Chr(34)
            _szSearchDate = Format(dtTo, gszDateTimeShortFormat)
        Else
            _IsByTime = False
            dtFrom = New Date(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, 0, 0, 0)
            dtTo = New Date(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, 0, 0, 0)

            _szCriteria = "[Date As At]=" & Chr(34) & Format(clsCommon.GetDayShiftedTime(dpTo.Value, False), gszDateTimeShortFormat) & Chr(34)
            _szSearchDate = Format(clsCommon.GetDayShiftedTime(dpTo.Value, False), gszDateTimeShortFormat)

        End If


        If _szCriteria <> "" Then _szCriteria &= " AND "
        ' Uses the text cbKtn displays even when it is hidden in the eyewear case.
        _szCriteria &= "[Department]=" & Chr(34) & CType(cbKtn.Properties, RepositoryItem).GetDisplayText(cbKtn.EditValue) & Chr(34)

        ' Eyewear takes one brand id from sluCat. Otherwise the checked category ids are ORed
        ' inside brackets, for example ids 3 and 7 give " (  stoitmCatid=3 OR   stoitmCatid=7) ".
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            If Not sluCat.EditValue Is Nothing Then
                If _szF1 <> "" Then _szF1 &= " AND "
                _szF1 += "  stoitmCatid=" & sluCat.EditValue
                If _szCriteria <> "" Then _szCriteria &= " AND "
                _szCriteria &= "[Brand]=" & Chr(34) & CType(sluCat.Properties, RepositoryItem).GetDisplayText(sluCat.EditValue) & Chr(34)
            End If
        Else
            Dim vcat As List(Of Object) = cbCat.Properties.GetItems().GetCheckedValues()
            If vcat.Count > 0 Then
                For i As Integer = 0 To vcat.Count - 1
                    If i = 0 Then
                        If _szF1 <> "" Then _szF1 &= " AND "
                        _szF1 &= " ("
                    ElseIf _szF1 <> "" Then
                        _szF1 &= " OR "
                    End If
                    _szF1 += "  stoitmCatid=" & vcat(i)
                Next
                _szF1 += ") "

                If _szCriteria <> "" Then _szCriteria &= " AND "
                _szCriteria &= "[Category]=" & Chr(34) & CType(cbCat.Properties, RepositoryItem).GetDisplayText(vcat) & Chr(34)
            End If
        End If


        ' Groups use the same bracketed OR list, joined to earlier parts with AND, so a row must
        ' match one checked category and one checked group.
        Dim vgrp As List(Of Object) = cbGrp.Properties.GetItems().GetCheckedValues()
        If vgrp.Count > 0 Then
            For i As Integer = 0 To vgrp.Count - 1
                If i = 0 Then
                    If _szF1 <> "" Then _szF1 &= " AND "
                    _szF1 &= " ("
                ElseIf _szF1 <> "" Then
                    _szF1 &= " OR "
                End If
                _szF1 += "  itmgrpid=" & vgrp(i)
            Next
            _szF1 += ") "
            If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                If _szCriteria <> "" Then _szCriteria &= " AND "
                ' Eyewear captions the group list as Type and the type list as Color, matching the
                ' labels set in Load.
                _szCriteria &= "[Type]=" & Chr(34) & CType(cbGrp.Properties, RepositoryItem).GetDisplayText(vgrp) & Chr(34)
            Else
                If _szCriteria <> "" Then _szCriteria &= " AND "
                _szCriteria &= "[Group]=" & Chr(34) & CType(cbGrp.Properties, RepositoryItem).GetDisplayText(vgrp) & Chr(34)
            End If
        End If

        ' Types follow the same pattern, adding a third ANDed bracket when any are checked.
        Dim vtype As List(Of Object) = cbType.Properties.GetItems().GetCheckedValues()
        If vtype.Count > 0 Then
            For i As Integer = 0 To vtype.Count - 1
                If i = 0 Then
                    If _szF1 <> "" Then _szF1 &= " AND "
                    _szF1 &= " ("
                ElseIf _szF1 <> "" Then
                    _szF1 &= " OR "
                End If
                _szF1 += "  itmtypeid=" & vtype(i)
            Next
            _szF1 += ") "
            If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                If _szCriteria <> "" Then _szCriteria &= " AND "
                _szCriteria &= "[Color]=" & Chr(34) & CType(cbType.Properties, RepositoryItem).GetDisplayText(vtype) & Chr(34)
            Else
                If _szCriteria <> "" Then _szCriteria &= " AND "
                _szCriteria &= "[Type]=" & Chr(34) & CType(cbType.Properties, RepositoryItem).GetDisplayText(vtype) & Chr(34)
            End If
        End If


        ' The branch is never put into _szF1 but passed to the query builders as a parameter;
        ' "(All)" adds no criterion text.
        If gnBchid = 9999 Then
            If sluBch.EditValue = -1 Then

            Else
                If _szCriteria <> "" Then _szCriteria &= " AND "
                _szCriteria &= "[Branch]=" & Chr(34) & CType(sluBch.Properties, RepositoryItem).GetDisplayText(sluBch.EditValue) & Chr(34)
            End If
        End If


        If cbSch.Text.Trim <> "" Then
            If _szF1 <> "" Then _szF1 &= " AND "
            ' The same prepared pattern is tested against code, name and barcode. The N prefix
            ' makes it a Unicode literal, while the criteria text keeps the raw search text.
            _szF1 += "  (stoitmCode like N'" & mdSqlTSql.mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            _szF1 += " stoitmName like N'" & mdSqlTSql.mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            _szF1 += " stoitmBarCode like N'" & mdSqlTSql.mdSQLMakeSearchString(cbSch.Text.Trim) & "') "

            If _szCriteria <> "" Then _szCriteria &= " AND "
            _szCriteria &= "[Search]=" & Chr(34) & cbSch.Text.Trim & Chr(34)
        End If

        Dim _ktnId As Integer
        ' A department name that is not in _htDept, or one mapping to 0, skips the query. The grid
        ' keeps its previous rows and only the [View] part of the criteria is left out.
        If _htDept(cbKtn.Text.Trim) = 0 Then
        Else
            ' When the department combo is hidden, as in the eyewear case, -1 is passed as the
            ' department id instead of the looked-up one.
            If cbKtn.Visible Then
                _ktnId = _htDept(cbKtn.Text.Trim)
            Else
                _ktnId = -1
            End If

            If _szCriteria <> "" Then _szCriteria &= " AND "
            _szCriteria &= "[View]=" & Chr(34) & cbView.Text & Chr(34)

            ' The wait indicator turned on here is turned off at ExitDisp on every path, including
            ' the GoTo jumps and caught exceptions.
            mdUtil.mdWait(True)

            Dim _sql As String
            Try

                ' Four query paths: all branches in the eyewear case (one balance query), all
                ' branches otherwise (one query per TBchInfo row, merged), a chosen branch, and
                ' single-branch mode using gnBchid.
                If gnBchid = 9999 Then

                    If sluBch.EditValue = -1 Then
                        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                            _dtList.Clear()
                            _sql = clsCommon.SQLStoreTransBalAsList(dtTo, cbView.SelectedIndex, _ktnId, gnBchid, True, _szF1, _IsByTime)

                            ' This path uses its own connection, disposed by Using; a connection
                            ' failure or fill error shows a message and jumps to ExitDisp,
                            ' skipping the grid refresh.
                            Using Db As New clsSQLConn(mdGetSQLConnectString)
                                Db._nCmdTimeOut = 0
                                If Db.IsConnOK(False) Then
                                    Try
                                        Dim _bFlag As Boolean = Db.FillData(_sql, _dtList, Nothing)
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                        GoTo ExitDisp
                                    End Try
                                Else
                                    MsgBox(mdTools.mdGetLangString("Global", "ConnectionError", ""))
                                    GoTo ExitDisp
                                End If
                            End Using
                        Else
                            Dim bchdt As New DataTable
                            Dim _sqlbch As String
                            Dim dttemp As DataTable
                            _sqlbch = ""
                            _sqlbch = " Select bchinfoid from TBchInfo where  bchid=" & gnBchid
                            mdSQLFillData(_sqlbch, bchdt, Nothing)

                            ' After the clear, merging the empty _dtList into dttemp copies only
                            ' its columns. Each branch result then fills dttemp with that schema,
                            ' and the merge appends its rows to _dtList.
                            _dtList.Clear()
                            _dtList.AcceptChanges()

                            dttemp = New DataTable
                            dttemp.Merge(_dtList, True)
                            For i As Integer = 0 To bchdt.Rows.Count - 1

                                _sql = clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, _ktnId, bchdt(i)("bchinfoid"), True, _szF1, _IsByTime)
                                ' Clearing before each fill stops rows from the previous branch
                                ' being merged a second time.
                                dttemp.Clear()
                                mdSQLFillData(_sql, dttemp, Nothing)
                                _dtList.Merge(dttemp, True)

                            Next
                        End If
                    Else
                        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                            ' Here sluBch.EditValue is the chosen bchinfoid; the flag passed is
                            ' False, unlike the all-branches call, which passes True.
                            _sql = clsCommon.SQLStoreTransBalAsList(dtTo, cbView.SelectedIndex, _ktnId, sluBch.EditValue, False, _szF1, _IsByTime)
                        Else
                            _sql = clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, _ktnId, sluBch.EditValue, True, _szF1, _IsByTime)
                        End If
                        _dtList.Clear()
                        mdSQLFillData(_sql, _dtList, Nothing)
                    End If
                Else
                    If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                        _sql = clsCommon.SQLStoreTransBalAsList(dtTo, cbView.SelectedIndex, _ktnId, gnBchid, False, _szF1, _IsByTime)
                    Else
                        _sql = clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, _ktnId, gnBchid, True, _szF1, _IsByTime)
                    End If
                    _dtList.Clear()
                    mdSQLFillData(_sql, _dtList, Nothing)
                End If

                ' Runs before the grid is bound, so the first display already shows the recomputed
                ' BLCost.
                LVRefreshHeader()
                ' Binding and group summaries are set only on the first search; later searches
                ' refill the same _dtList, and adding the summaries again would show each one
                ' twice.
                If gcList.DataSource Is Nothing Then
                    gcList.DataSource = _dtList
                    gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways
                    Dim gs As New DevExpress.XtraGrid.GridGroupSummaryItem()

                    gs.FieldName = "BL"
                    gs.SummaryType = DevExpress.Data.SummaryItemType.Sum
                    gs.DisplayFormat = "{0:c2}"
                    ' Puts each group's sum under its own column in the group footer, which is
                    ' shown even for collapsed groups because of VisibleAlways.
                    gs.ShowInGroupColumnFooter = gvList.Columns("BL")
                    gvList.GroupSummary.Add(gs)

                    gs = New DevExpress.XtraGrid.GridGroupSummaryItem()
                    gs.FieldName = "BLCost"
                    gs.SummaryType = DevExpress.Data.SummaryItemType.Sum
                    gs.DisplayFormat = "{0:c2}"
                    gs.ShowInGroupColumnFooter = gvList.Columns("BLCost")
                    gvList.GroupSummary.Add(gs)
                End If

                ' The saved eyewear layout is restored after every search, replacing the column
                ' settings from InitList with the last layout saved on close for that format.
                If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                    If cbFormat.Text = "Brand" Then
                        gvList.RestoreLayoutFromXml(clsCommon.GetWorkFolder + "\xmlBrand.xml", DevExpress.Utils.OptionsLayoutBase.FullLayout)
                    ElseIf cbFormat.Text = "Type" Then
                        gvList.RestoreLayoutFromXml(clsCommon.GetWorkFolder + "\xmlGroup.xml", DevExpress.Utils.OptionsLayoutBase.FullLayout)
                    End If
                End If

            Catch ex As Exception
                ' Any error in the query or binding is logged and the grid keeps whatever _dtList
                ' now holds.
                LogException("DispDetail - clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, cbKtn.SelectedValue)", ex)
            End Try


        End If

' Reached both by normal fall-through and by the two GoTo jumps, so the wait indicator is always
' cleared.
ExitDisp:
        mdUtil.mdWait(False)
    End Sub


    ''' <summary>
    ''' For each list row, finds the first dtSto row with the same stoitmid. With no match, SdBL
    ''' becomes 0 and TotalBL equals BL. With a match, TotalBL keeps the old BL, SdBL takes
    ''' StoTransQty and BL is reduced, for example BL 10 and StoTransQty 4 give TotalBL 10, SdBL 4,
    ''' BL 6. A second call on the same rows would subtract again.
    ''' </summary>
    Private Sub LVRefreshStoDpst(ByVal dtSto As DataTable)


        Dim j As Integer
        Dim _dr As DataRow
        Dim _rowtmp As DataRow()
        For j = 0 To _dtList.Rows.Count - 1
            _rowtmp = dtSto.Select("stoitmid=" & _dtList.Rows(j).Item("stoitmid"))
            If _rowtmp.Length = 0 Then
                _dtList.Rows(j).Item("SdBL") = 0
                _dtList.Rows(j).Item("TotalBL") = _dtList.Rows(j).Item("BL")
            Else
                'to take out the qty in store deposit. for stock deposit module
                _dtList.Rows(j).Item("TotalBL") = _dtList.Rows(j).Item("BL")
                _dtList.Rows(j).Item("SdBL") = mdUtil.mdVal(_rowtmp(0).Item("StoTransQty"))
                _dtList.Rows(j).Item("BL") = _dtList.Rows(j).Item("BL") - mdUtil.mdVal(_rowtmp(0).Item("StoTransQty"))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Only in the eyewear case with a cost type other than MovingAverage, BLCost is recomputed per
    ''' row as BL times stoitmMvAvg, for example 5 × 12.40 = 62.00. Otherwise BLCost stays as the
    ''' query returned it.
    ''' </summary>
    Private Sub LVRefreshHeader()
        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            If gCalCostType = enumCalCostType.MovingAverage Then
            Else

                Dim j As Integer
                Dim _dr As DataRow
                For j = 0 To _dtList.Rows.Count - 1
                    _dr = _dtList.Rows(j)
                    _dr("BLCost") = mdUtil.mdVal(_dr("BL")) * mdUtil.mdVal(_dr("stoitmMvAvg"))
                Next
                ' Marks the recomputed rows as unchanged, so the new BLCost values are not left as
                ' pending edits.
                _dtList.AcceptChanges()
            End If
        End If
    End Sub

    Private Sub btSch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on EditValueChanged. It reloads the categories of the department
    ''' now shown in cbKtn into sluCat in the eyewear case, or into cbCat otherwise.
    ''' </summary>
    Private Sub cbKtn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbKtn.EditValueChanged
        If Not _bInit Then Exit Sub

        Dim dt As New DataTable
        ' The department id comes from _htDept by display text, so categories follow the
        ' name-to-id map built in InitVal.
        Dim _sql As String = "select * from TStoItmCat where bchid=" & gnBchid & " and ktnid=" & _htDept(cbKtn.Text) & " Order by stoitmCatName"
        mdSqlComm.mdSQLFillData(_sql, dt, Nothing)

        If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            sluCat.Properties.DataSource = dt
            sluCat.Properties.ValueMember = "stoitmCatid"
            sluCat.Properties.DisplayMember = "stoitmCatName"
            SearchlookupeditAddColumn(sluCatView, "stoitmCatName", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluCatView, "stoitmCatDesp", mdTools.mdGetLangString("Global", "Name", ""), True, False)

        Else
            cbCat.Properties.DataSource = dt
            cbCat.Properties.DisplayMember = "stoitmCatName"
            cbCat.Properties.ValueMember = "stoitmCatid"
            cbCat.Properties.DropDownRows = 20
            cbCat.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            ' Sets a fixed popup size in pixels for the category drop-down.
            cbCat.Properties.PopupFormSize = New Size(80, 250)
        End If

    End Sub

    ''' <summary>
    ''' Does nothing when the list has no rows. Otherwise the cbExport text picks the file filter
    ''' and the matching grid export method; cancelling the dialog returns without writing, and
    ''' unknown text exports nothing.
    ''' </summary>
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim _SaveFile As New System.Windows.Forms.SaveFileDialog

        If cbExport.Text = "CSV" Then
            _SaveFile.RestoreDirectory = False
            _SaveFile.DefaultExt = "*.csv"
            _SaveFile.Filter = "CSV File|*.csv"

            ' The save dialog is owned by the form's owner window rather than by this form.
            If Not _SaveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Dim _Filename As String = _SaveFile.FileName
                gcList.ExportToCsv(_Filename)
            Else
                Exit Sub
            End If
        ElseIf cbExport.Text = "PDF" Then
            _SaveFile.RestoreDirectory = False
            _SaveFile.DefaultExt = "*.PDF"
            _SaveFile.Filter = "PDF File|*.PDF"

            If Not _SaveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Dim _Filename As String = _SaveFile.FileName
                gcList.ExportToPdf(_Filename)
            Else
                Exit Sub
            End If
        ElseIf cbExport.Text = "Text" Then
            _SaveFile.RestoreDirectory = False
            _SaveFile.DefaultExt = "*.TXT"
            _SaveFile.Filter = "TXT File|*.TXT"

            If Not _SaveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Dim _Filename As String = _SaveFile.FileName
                gcList.ExportToText(_Filename)
            Else
                Exit Sub
            End If
        ElseIf cbExport.Text = "XLS" Then
            _SaveFile.RestoreDirectory = False
            _SaveFile.DefaultExt = "*.XLS"
            _SaveFile.Filter = "XLS File|*.XLS"

            If Not _SaveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Dim _Filename As String = _SaveFile.FileName
                gcList.ExportToXls(_Filename)
            Else
                Exit Sub
            End If
        ElseIf cbExport.Text = "XLSX" Then
            _SaveFile.RestoreDirectory = False
            _SaveFile.DefaultExt = "*.XLSX"
            _SaveFile.Filter = "XLSX File|*.XLSX"
            If Not _SaveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Dim _Filename As String = _SaveFile.FileName
                gcList.ExportToXlsx(_Filename)
            Else
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the time pickers usable only while time search is on, matching the time-reading branch
    ''' in DispDetail.
    ''' </summary>
    Private Sub ckSchTime_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckSchTime.CheckedChanged
        tmFrom.Enabled = ckSchTime.Checked
        tmTo.Enabled = ckSchTime.Checked
    End Sub

End Class
