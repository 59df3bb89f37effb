' Lists sales transaction headers from VTrnHdr (or credit notes when _nViewType is CN), adds
' derived totals and a payment status, and lets the user print, export or open dialogs that change
' a transaction. Load sets up the branch, factory, view and type controls and calls InitList,
' which adds the extra grid columns and then calls InitVal to fill the payment-type, date and
' option controls. DoSch_TransAll turns the control values into a SQL filter and either refills
' the whole list or reloads one transaction row. RefreshLV then fills the computed columns in
' memory. _dtList is shared by the grid, the exporters and ReportDataSet, which wraps it with
' company and heading tables for the report designer.
Imports System.Printing

Public Class frmSalesTransactionReport
    ''' <summary>
    ''' _dtList holds the rows shown in gcList and used by export and reports; _gcClass is rebuilt
    ''' by InitList and disposed when the form closes.
    ''' </summary>
    Private _dtList As DataTable, _gcClass As clsGcClass
    ''' <summary>
    ''' Price group names split from TSyncCommon, indexed by a customer's cstPriceGroup value; stays
    ''' Nothing when no row is found, and RefreshLV then shows an empty group name.
    ''' </summary>
    Private _szPriceGrpName() As String = Nothing
    ''' <summary>
    ''' Id of the payment type named 'Redeem', found by InitVal; stays 0 when no such type exists,
    ''' and the redeem-total subquery then sums payments with pymtypeid 0.
    ''' </summary>
    Private _nRedeemPymTypeid As Integer = 0
    ''' <summary>
    ''' Row count of _dtList just before a fill; RefreshLV deducts tax only from rows at or after
    ''' this index, so rows kept from an earlier load are not deducted twice.
    ''' </summary>
    Private _nRefreshFrom As Integer = 0
    ''' <summary>
    ''' Starts True so the first switch to EOD loads the batch list, and is set again whenever the
    ''' branch changes.
    ''' </summary>
    Private _bRefreshEOD As Boolean = True
    ''' <summary>
    ''' One table shared as the data source of both EOD lookups; it is cleared and refilled in
    ''' place, so the lookups never need rebinding.
    ''' </summary>
    Private _dtEODDate As New DataTable
    ''' <summary>
    ''' Maps each negative group id in the branch picker to a comma-separated list of bchinfoid
    ''' values, used in a bchid IN (...) filter.
    ''' </summary>
    Private _htSchBch As New Hashtable
    ''' <summary>
    ''' Set by the caller before the form is shown; Load and DoSch_TransAll read it to choose the
    ''' sales or credit-note layout and filter.
    ''' </summary>
    Public _nViewType As enumViewType = enumViewType.Sales

    Public Enum enumViewType
        Sales
        CN
    End Enum
    ''' <summary>
    ''' Releases the grid helper made by InitList.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then _gcClass.Dispose() : _gcClass = Nothing
    End Sub

    ''' <summary>
    ''' The order matters: branch and factory controls are set up before InitList, whose InitVal
    ''' lays out the date controls, and the view-specific layout comes after, because it moves
    ''' controls positioned there.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim drNew As DataRow, dsTmp As DataSet, szSQL As String, nCnt As Integer, nCnt2 As Integer
        Dim szSchBchid As String

        mdTools.mdChgCulture(Me, GetType(frmSalesTransactionReport))
        lbBch.Text = mdTools.mdGetLangString(Me.Name, "lbBch", "")

        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        ' Hidden by default and shown only under one key code further down, where it takes the
        ' branch picker's place.
        cbFactory.Visible = False

        ' With gnBchid 9999 a branch picker is offered; otherwise the list is fixed to gnBchid and
        ' the payment-type edit button is offered instead.
        If gnBchid = 9999 Then
            dsTmp = New DataSet
            ' The first query lists active branch records; the second gives each distinct pair of
            ' branch flag and company name, so one "All ..." entry can be made per pair.
            szSQL = " Select bchinfoid,bchinfoName,bchinfoCode,bchinfoIsBranch, bchinfoComName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            szSQL &= " Select bchinfoIsBranch, bchinfoComName from TBchInfo where bchid=" & gnBchid & " and bchinfoActive=1 GROUP BY bchinfoIsBranch, bchinfoComName ; "
            mdSqlComm.mdSQLFillData(szSQL, dsTmp, Nothing)
            ' Group entries are added only when there are at least two such pairs; with one pair,
            ' "(All)" already covers it.
            If dsTmp.Tables(1).Rows.Count > 1 Then
                ' Group ids start at -2 and count down, so they never clash with -1 "(All)" or a
                ' real bchinfoid.
                Dim drRow() As DataRow, dr As DataRow, nSchID As Integer = -2
                For nCnt = 0 To dsTmp.Tables(1).Rows.Count - 1
                    dr = dsTmp.Tables(1).Rows(nCnt)
                    ' Picks every branch record in this pair; e.g. three records with ids 3, 5 and
                    ' 8 give the id list "3,5,8" stored under the current negative id.
                    drRow = dsTmp.Tables(0).Select("bchinfoComName='" & mdDBUtil.mdSQLMkStr(dr("bchinfoComName")) & "' AND bchinfoIsBranch=" & dr("bchinfoIsBranch"))
                    If drRow.Length > 0 Then
                        szSchBchid = ""
                        For nCnt2 = 0 To drRow.Length - 1
                            If szSchBchid <> "" Then szSchBchid += ","
                            szSchBchid += CStr(drRow(nCnt2)("bchinfoid"))
                        Next

                        _htSchBch.Add(nSchID, szSchBchid)

                        Dim szBchName As String = ""
                        ' An empty company name gets a generic label from the branch flag;
                        ' otherwise the label is "All " followed by the company name.
                        If dr("bchinfoComName") = "" Then
                            If dr("bchinfoIsBranch") = True Then
                                szBchName = "All Branch"
                            Else
                                szBchName = "All Franchise"
                            End If
                        Else
                            szBchName = "All " & dr("bchinfoComName")
                        End If

                        drNew = dsTmp.Tables(0).NewRow
                        drNew("bchinfoid") = nSchID
                        drNew("bchinfoCode") = szBchName
                        drNew("bchinfoName") = szBchName
                        ' Each group row is inserted at the top, so the last group processed ends
                        ' up first among the groups.
                        dsTmp.Tables(0).Rows.InsertAt(drNew, 0)

                        nSchID -= 1
                    End If
                Next
            End If

            ' "(All)" is inserted last at position 0 so it sits above every group entry; -1 in the
            ' filter means no branch condition.
            drNew = dsTmp.Tables(0).NewRow
            drNew("bchinfoid") = -1
            drNew("bchinfoCode") = "(All)"
            drNew("bchinfoName") = "(All)"
            dsTmp.Tables(0).Rows.InsertAt(drNew, 0)

            sluBch.Properties.DataSource = dsTmp.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            ' Starts on gnBchid itself (9999); this value is neither -1 nor a group id, so
            ' DoSch_TransAll filters on bchid=9999 until another entry is picked.
            sluBch.EditValue = gnBchid

            btEditPymType.Visible = False
        Else
            lbBch.Visible = False
            sluBch.Visible = False
            btEditPymType.Visible = True
        End If

        ' Under this key code the factory picker lists each distinct trnhdrStr1 value with "ALL"
        ' on top, and is laid over the branch picker, reusing lbBch as its label.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            Dim ds As New DataSet, szSQL2 As String = " SELECT DISTINCT trnhdrStr1 FROM VTrnHdr WHERE trnhdrStr1 is not null"
            mdSqlComm.mdSQLFillData(szSQL2, ds, Nothing)
            Dim dr As DataRow = ds.Tables(0).NewRow
            dr("trnhdrStr1") = "ALL"
            ds.Tables(0).Rows.InsertAt(dr, 0)
            ' Accepting the inserted "ALL" row leaves the table with no pending changes.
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

        ' InitList also calls InitVal, so every lookup and date control is filled before the
        ' layout code below reads or moves them.
        InitList()

        ' In the sales view the credit-note buttons are hidden and the receipt print button moves
        ' into their place; the credit-note view hides receipt printing and the view and type
        ' filters.
        If _nViewType = enumViewType.Sales Then
            btNewCn.Visible = False
            btView.Visible = False

            btPrintRcp.Left = btNewCn.Left

            cbView.SelectedIndex = 0
            ' Index 2 adds no transaction-type condition in DoSch_TransAll, so both cash receipts
            ' and invoices are listed.
            cbType.SelectedIndex = 2

            ' Without the invoicing module the type picker is hidden and forced to index 0, so
            ' only cash receipt types are searched.
            If (gModuleType And enumModuleType.Invoicing) = 0 Then
                cbType.Visible = False
                lbType.Visible = False
                cbType.SelectedIndex = 0
            Else
                ckTakeAway.Left = lbCompany.Left
            End If

        Else
            btPrintRcp.Visible = False
            lbType.Visible = False : cbType.Visible = False
            lbView.Visible = False : cbView.Visible = False

            ' The search button moves left into the space the hidden type and view controls leave.
            btSch.Left = lbType.Left
        End If

        ' Price group names are loaded only when the multi-pricing module is on, matching the
        ' price group column InitList adds under the same condition.
        If (gModuleType And enumModuleType.MultiPricing) <> 0 Then
            GetPricingGroupName()
        End If

        ' Each button and the export controls follow a bit in the user's level masks; a zero bit
        ' hides or disables them.
        btEditPymType.Enabled = (glUsrLevel2 And enumUsrLevel2.LevelCanChangeTransactionPaymentType) <> 0

        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    ''' <summary>
    ''' Reads one pipe-separated string for this branch and splits it into _szPriceGrpName; e.g.
    ''' "A|B|C" gives index 0 "A" and index 2 "C". With no matching row the array stays as it was.
    ''' </summary>
    Private Sub GetPricingGroupName()

        Dim dsTmp As New DataSet, szSQL As String = " Select comString from TSyncCommon where bchid=" & gnBchid & " AND comid=" & 1
        Dim charArray() As Char = {"|"c}

        mdSqlComm.mdSQLFillData(szSQL, dsTmp, Nothing)

        If dsTmp.Tables(0).Rows.Count > 0 Then
            Dim sz As String = dsTmp.Tables(0)(0)(0).ToString
            _szPriceGrpName = sz.Split(charArray)
        End If

    End Sub

    ''' <summary>
    ''' Builds the report data: table 0 "TCompany" with the server time and logged-in user added,
    ''' table 1 "TransactionList" as a copy of the current list, and table 2 "ReportInfo" holding
    ''' one row of headings.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsTmp As New DataSet, szSQL As String = ""
        szSQL &= " Select *, GETDATE() as Now, '" & mdDBUtil.mdSQLMkStr(glUsrName) & "' as UserLogon from TCompany ; " & vbNewLine

        mdSqlComm.mdSQLFillData(szSQL, dsTmp, Nothing)
        dsTmp.Tables(0).TableName = "TCompany"
        ' A copy is added, so the report does not share or change the rows bound to the grid.
        dsTmp.Tables.Add(_dtList.Copy)
        dsTmp.Tables(1).TableName = "TransactionList"
        dsTmp.Tables.Add("ReportInfo")
        dsTmp.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsTmp.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsTmp.Tables("ReportInfo").Columns.Add("SearchingDate")
        dsTmp.Tables("ReportInfo").Columns.Add("HeaderType")

        Dim drRept As DataRow = dsTmp.Tables("ReportInfo").NewRow
        ' Report names follow the view picker's text; any text other than "Non-Void" or "Void"
        ' gives the "(All)" names.
        If cbView.Text = "Non-Void" Then
            drRept.Item("SummaryReportName") = "Summary Sales Report (Non-Void)"
            drRept.Item("DetailReportName") = "Details Sales Report (Non-Void)"
        ElseIf cbView.Text = "Void" Then
            drRept.Item("SummaryReportName") = "Summary Sales Report (Void Only)"
            drRept.Item("DetailReportName") = "Details Sales Report (Void Only)"
        Else
            drRept.Item("SummaryReportName") = "Summary Sales Report (All)"
            drRept.Item("DetailReportName") = "Details Sales Report (All)"
        End If
        drRept.Item("HeaderType") = cbType.Text
        ' The date range always comes from the date pickers, even when the search used EOD
        ' batches.
        drRept.Item("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        dsTmp.Tables("ReportInfo").Rows.Add(drRept)

        Return dsTmp
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        dim rd As clsRptDesigner
        ' A list with no columns has never been searched, so there is nothing to lay out yet.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            exit sub
        end if
        ' The designer is tied to the stored report type for transaction header lists; Run gets a
        ' fresh ReportDataSet each time.
        rd = new clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, 0)
        If Not rd.SelectReportid(dlgRptSelect.enumAction.Design) Then exit Sub
        rd.Run(ReportDataSet)

    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rd As clsRptDesigner
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            exit sub
        end if
        ' Printing uses the same report type; the chosen layout is loaded and bound to a fresh
        ' ReportDataSet, then shown in a preview.
        rd = new clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, 0)
        If Not rd.SelectReportid(dlgRptSelect.enumAction.Print) Then exit Sub

        Dim rptMain As DevExpress.XtraReports.UI.XtraReport
        rptMain = rd.LoadRpt()
        rptMain.DataSource = ReportDataSet()
        DevExpress.XtraReports.UI.XtraReportExtensions.ShowPreview(rptMain)
    End Sub


    ''' <summary>
    ''' Routes a print job to the first installed printer in the system's printer list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    
    ''' <summary>
    ''' Opens the report management dialog only when stored reports of this type exist; with none,
    ''' clicking does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptTrnHdrList)
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As dlgRptSelect = New dlgRptSelect

            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptTrnHdrList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Starts a new empty _dtList and grid helper, adds the computed columns that DoSch_TransAll
    ''' selects, then sets sum footers and calls InitVal.
    ''' </summary>
    Public Sub InitList()
        Dim gc As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable
        _gcClass = New clsGcClass(Me.gcList, Me.Name, "VTrnHdr", "", "")

        ' Each added column's field name matches a column alias in the search query, which fills
        ' it; c2 shows currency with two decimals.
        gc = Me.gvList.Columns.AddField("TotalAmtNoGST")
        gc.FieldName = "TotalAmtNoGST"
        gc.Caption = mdTools.mdGetLangString(Me.Name, "TotalAmount(ExcludeTax)", "")
        gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gc.DisplayFormat.FormatString = "{0:c2}"
        gc.Visible = True

        gc = Me.gvList.Columns.AddField("TotalDiscount")
        gc.FieldName = "TotalDiscount"
        gc.Caption = mdTools.mdGetLangString(Me.Name, "TotalDiscount", "")
        gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gc.DisplayFormat.FormatString = "{0:c2}"
        gc.Visible = True

        gc = Me.gvList.Columns.AddField("TotalExtraCharges")
        gc.FieldName = "TotalExtraCharges"
        gc.Caption = mdTools.mdGetLangString(Me.Name, "TotalExtraCharges", "")
        gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gc.DisplayFormat.FormatString = "{0:c2}"
        gc.Visible = True

        ' The price group column is added only with multi-pricing, the same condition under which
        ' RefreshLV fills cstPriceGroupStr.
        If (gModuleType And enumModuleType.MultiPricing) <> 0 Then
            gc = Me.gvList.Columns.AddField("cstPriceGroupStr")
            gc.FieldName = "cstPriceGroupStr"
            gc.Caption = mdTools.mdGetLangString(Me.Name, "CustomerPriceGroup", "")
            gc.Visible = True
        End If

        ' Added under the same module check as the TotalRedeemAmt subquery in DoSch_TransAll.
        If (gModuleType And enumModuleType.CustomerPoint) <> 0 Then
            gc = Me.gvList.Columns.AddField("TotalRedeemAmt")
            gc.FieldName = "TotalRedeemAmt"
            gc.Caption = mdTools.mdGetLangString(Me.Name, "RedeemAmount", "")
            gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gc.DisplayFormat.FormatString = "{0:c2}"
            gc.Visible = True
        End If

        ' Cash totals are shown only under these two key codes, matching the TotalCashAmt
        ' subquery.
        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
            gc = Me.gvList.Columns.AddField("TotalCashAmt")
            gc.FieldName = "TotalCashAmt"
            gc.Caption = mdTools.mdGetLangString(Me.Name, "CashAmount", "")
            gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gc.DisplayFormat.FormatString = "{0:c2}"
            gc.Visible = True
        End If

        ' Under this key code a column shows trnhdrCstSchType as text; RefreshLV fills it.
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            gc = Me.gvList.Columns.AddField("trnhdrCstSchTypeStr")
            gc.FieldName = "trnhdrCstSchTypeStr"
            gc.Caption = mdTools.mdGetLangString(Me.Name, "Apply", "")
            gc.Visible = True
        End If

        ' Always added; RefreshLV sets it from the paid total for each row.
        gc = Me.gvList.Columns.AddField("PymStatus")
        gc.FieldName = "PymStatus"
        gc.Caption = mdTools.mdGetLangString(Me.Name, "PaymentStatus", "")
        gc.Visible = True

        ' Each sum footer is set only when the grid holds a column with that field name, so absent
        ' fields are skipped without error.
        If Me.gvList.Columns.ColumnByFieldName("trnhdrTotalAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrTotalAmt", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("TotalAmtNoGST") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "TotalAmtNoGST", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrRoundAmt", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrPymRecvAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrPymRecvAmt", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrPymChgAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrPymChgAmt", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrGrossAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrGrossAmt", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrCost") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrCost", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrProfit") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrProfit", "{0:c2}")
        ' Point price is summed as a plain number with up to four decimals instead of as currency.
        If Me.gvList.Columns.ColumnByFieldName("trnhdrPointPrice") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrPointPrice", "{0:##0.####}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrTaxFee") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrTaxFee", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrServiceFee") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrServiceFee", "{0:c2}")
        If Me.gvList.Columns.ColumnByFieldName("trnhdrRounding") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "trnhdrRounding", "{0:c2}")

        If Me.gvList.Columns.ColumnByFieldName("TotalDiscount") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "TotalDiscount", "{0:c2}")  'discount amount
        If Me.gvList.Columns.ColumnByFieldName("TotalExtraCharges") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "TotalExtraCharges", "{0:c2}")  'extra charges amount
        If Me.gvList.Columns.ColumnByFieldName("TotalRedeemAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "TotalRedeemAmt", "{0:c2}") ' redeem amount
        If Me.gvList.Columns.ColumnByFieldName("TotalCashAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(Me.gvList, "TotalCashAmt", "{0:c2}") ' cash payment amount

        ' InitVal fills the payment types and resets the date range, filters and export formats.
        InitVal()
    End Sub

    ''' <summary>
    ''' Fills the payment-type lookup with "(All)" = -1 on top, finds the Redeem type id, sets the
    ''' date range to the current month and fills the export, company and date-type pickers.
    ''' </summary>
    Private Sub InitVal()
        Dim dtPm As DataTable, szSQL As String, dr As DataRow
        Dim drPym() As DataRow, dtNow As DateTime

        ' Payment types are read for gnBchid only, even when the branch picker is in use.
        szSQL = " Select pymtypeid, pymtypeName from TPymType where bchid=" & gnBchid & " order by pymtypeName ; "
        dtPm = New DataTable
        mdSqlComm.mdSQLFillData(szSQL, dtPm, Nothing)

        dr = dtPm.NewRow
        dr("pymtypeid") = -1
        dr("pymtypeName") = "(All)"
        dtPm.Rows.InsertAt(dr, 0)

        sluPymMth.Properties.DataSource = dtPm
        sluPymMth.Properties.ValueMember = "pymtypeid"
        sluPymMth.Properties.DisplayMember = "pymtypeName"
        clsDevEx.SearchlookupeditAddColumn(sluPymMthView, "pymtypeName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

        sluPymMth.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        ' -1 selects "(All)", which DoSch_TransAll treats as no payment-type filter.
        sluPymMth.EditValue = -1

        ' The Redeem id is found by exact name; if the name differs, _nRedeemPymTypeid stays 0.
        drPym = dtPm.Select("pymtypeName='Redeem'")
        If drPym.Length > 0 Then
            _nRedeemPymTypeid = CInt(drPym(0)("pymtypeid"))
        End If

        dpFrom.Format = DateTimePickerFormat.Custom : dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom : dpTo.CustomFormat = "dd/MM/yyyy"

        ' From the first to the last day of the current month: the first day plus one month, less
        ' one day, so a 30-day month gives day 1 to day 30.
        dtNow = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtNow : dpTo.Value = dtNow.AddMonths(1).AddDays(-1)

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' The selected text is used directly as cstCmpRegNo in the filter; "ALL" skips it.
        cbCompany.Properties.Items.Add("ALL")
        cbCompany.Properties.Items.Add("DEDM")
        cbCompany.Properties.Items.Add("DSM")
        cbCompany.SelectedIndex = 0
        cbCompany.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' Index order matters: DoSch_TransAll and cbDateType_SelectedIndexChanged test 0 = receipt
        ' date, 1 = create date, 2 = EOD.
        cbDateType.Properties.Items.Add("Receipt Date")
        cbDateType.Properties.Items.Add("Create Date")
        cbDateType.Properties.Items.Add("EOD")
        cbDateType.SelectedIndex = 0
        cbDateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' Time bounds start off and apply only when this box is checked with Create Date selected.
        ckSchTime.Checked = False
        tmFrom.Enabled = False : tmTo.Enabled = False

        ' The EOD batch lookups are laid over the date pickers and shown only when EOD is the date
        ' type.
        cbEODFrom.Top = dpFrom.Top : cbEODFrom.Left = dpFrom.Left : cbEODFrom.BringToFront() : cbEODFrom.Visible = False
        cbEODTo.Top = dpTo.Top : cbEODTo.Left = dpTo.Left : cbEODTo.BringToFront() : cbEODTo.Visible = False

        ' The company picker appears only under this key code, and the take-away box moves right
        ' to make room.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            lbCompany.Visible = True
            cbCompany.Visible = True
            ckTakeAway.Left = 558
        Else
            lbCompany.Visible = False
            cbCompany.Visible = False
        End If

        ' The tax-format option is shown only when gbUseSST is set; RefreshLV reads it.
        ckGSTFormat.Visible = gbUseSST

    End Sub

    ''' <summary>
    ''' Builds and runs the list query. With trnhdrid 0 the filter comes from the search controls
    ''' and the list is replaced; otherwise only that transaction is removed and loaded again,
    ''' keeping the other rows.
    ''' </summary>
    Private Sub DoSch_TransAll(ByVal trnhdrid As Integer)
        Dim szSQL As String, szFieldname As String, szSQLx As String, szFilter As String = ""
        Dim nCnt As Integer, htColumn As Hashtable, nStartBatch As Integer = 0, nEndBatch As Integer = 0
        Dim lsColumn As Generic.List(Of String)
        Dim szEODBch As String = ""

        ' A single-row reload ignores every other filter. It matches the id within the branch of
        ' its listed row, or within gnBchid when the row is not listed.
        If trnhdrid <> 0 Then 'get single trn row
            ' With gnBchid 9999 the row's own bchid is used, because the same id can exist in
            ' several branches.
            Dim szRowBch As String = gnBchid.ToString
            If gnBchid = 9999 AndAlso _dtList.Columns.Contains("bchid") Then
                Dim drSel() As DataRow = _dtList.Select("trnhdrid=" & trnhdrid)
                If drSel.Length > 0 Then szRowBch = drSel(0)("bchid").ToString
            End If
            If szFilter <> "" Then szFilter &= " AND "
            szFilter &= " trnhdrid=" & trnhdrid & " AND bchid=" & szRowBch
        Else
            ' The date condition comes first and is always present for a full search, so later
            ' conditions that start with " AND " follow it.
            If cbDateType.SelectedIndex = 0 Then 'Receipt Date
                szFilter &= " trnhdrDateTrans BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value, False) & " "
            ElseIf cbDateType.SelectedIndex = 1 Then 'create date
                If ckSchTime.Checked Then
                    Dim dtFr As Date, dtTo As Date
                    dtFr = New Date(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, 0)
                    dtTo = New Date(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, 0)
                    szFilter &= " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dtFr, dtTo, True, False)
                Else
                    szFilter &= " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
                End If
            ElseIf cbDateType.SelectedIndex = 2 Then 'eod batch
                ' A To batch is required; a From batch may be empty, which gives start batch -1
                ' and no matching record, so the start bound becomes 0.
                If cbEODTo.EditValue Is Nothing OrElse mdVal(cbEODTo.EditValue) = 0 Then
                    MsgBox("EOD To cannot empty.", MsgBoxStyle.Exclamation) : Exit Sub
                End If

                If mdVal(cbEODFrom.EditValue) > mdVal(cbEODTo.EditValue) Then
                    MsgBox("EOD To must less than EOD From", MsgBoxStyle.Exclamation) : Exit Sub
                End If

                ' Batch bounds become header id bounds: each EOD record holds the last header id
                ' of its batch. From 5 To 7 reads the record of batch 4 as the start and batch 7
                ' as the end, so ids in batches 5 to 7 match.
                nStartBatch = CInt(mdVal(cbEODFrom.EditValue) - 1)
                nEndBatch = CInt(mdVal(cbEODTo.EditValue))
                ' With gnBchid 9999 the EOD records are limited to the chosen branch, which
                ' cbDateType_EditValueChanging requires to be a single branch.
                If gnBchid = 9999 Then szEODBch = " and bchid=" & sluBch.EditValue.ToString

                ' The two variables are declared and set at the top of the final SQL text from
                ' nStartBatch and nEndBatch.
                szFilter &= " trnhdrid>@trhhdridStart AND trnhdrid<=@trhhdridEnd "
            End If

            ' -1 is the "(All)" entry and adds no payment-type condition.
            If sluPymMth.EditValue IsNot Nothing AndAlso sluPymMth.EditValue <> -1 Then
                If szFilter <> "" Then szFilter &= " AND "
                szFilter += " trnhdrPymType=" & sluPymMth.EditValue
            End If

            ' Take-away orders are picked by an order number starting with "TA".
            If ckTakeAway.Checked Then
                If szFilter <> "" Then szFilter &= " AND "
                szFilter &= " OrderNoDisp like 'TA%'"
            End If

            ' In the sales view cbType picks cash receipts (index 0), invoices (index 1) or both,
            ' and cbView then picks non-void, void or all; the type numbers are paired per choice.
            If _nViewType = enumViewType.Sales Then
                If cbType.SelectedIndex = 0 Then 'cash receipt
                    If cbView.Text = "Non-Void" Then
                        szFilter &= " AND trnhdrType=" & 1
                        szFilter &= " AND trnhdrVoidDate IS NULL "
                    ElseIf cbView.Text = "Void" Then
                        szFilter &= " AND trnhdrType=" & 7
                        szFilter &= " AND trnhdrVoidDate IS NOT NULL "
                    Else
                        szFilter &= " AND (trnhdrType=" & 1
                        szFilter &= " OR trnhdrType=" & 7 & ") "
                    End If
                ElseIf cbType.SelectedIndex = 1 Then 'invoice
                    If cbView.Text = "Non-Void" Then
                        szFilter &= " AND trnhdrType=" & 4
                        szFilter &= " AND trnhdrVoidDate IS NULL "
                    ElseIf cbView.Text = "Void" Then
                        szFilter &= " AND trnhdrType=" & 8
                        szFilter &= " AND trnhdrVoidDate IS NOT NULL "
                    Else
                        szFilter &= " AND (trnhdrType=" & 4
                        szFilter &= " OR trnhdrType=" & 8 & ") "
                    End If
                Else
                    ' With both types selected, no trnhdrType condition is added and only the void
                    ' state filters.
                    If cbView.Text = "Non-Void" Then
                        szFilter &= " AND trnhdrVoidDate IS NULL "
                    ElseIf cbView.Text = "Void" Then
                        szFilter &= " AND trnhdrVoidDate IS NOT NULL "
                    End If
                End If
            Else
                'credit note
                szFilter &= " AND trnhdrType=" & 8
                ' The credit-note view always lists non-void rows of this one type, whatever the
                ' view and type pickers hold.
                szFilter &= " AND trnhdrVoidDate IS NULL "
            End If

            ' Company and factory filters exist only under this key code; "ALL" in either picker
            ' adds no condition.
            If clsKeyCode.GetKeyCode() = "K5YqH" AndAlso cbCompany.EditValue <> "ALL" Then
                If szFilter <> "" Then szFilter &= " AND "
                szFilter &= " cstCmpRegNo='" & mdDBUtil.mdSQLMkStr(cbCompany.EditValue) & "'"
            End If

            If clsKeyCode.GetKeyCode() = "K5YqH" AndAlso cbFactory.EditValue <> "ALL" Then
                If szFilter <> "" Then szFilter &= " AND "
                szFilter &= " trnhdrStr1=N'" & mdDBUtil.mdSQLMkStr(cbFactory.EditValue) & "'"
            End If

            ' Under this key code, unless gbAlternateRcp is set, rows with the current receipt
            ' prefix gszRcpPrefix are left out.
            If clsKeyCode.GetKeyCode() = "C7yR" Then
                If gbAlternateRcp = False Then
                    If szFilter <> "" Then szFilter &= " AND "
                    szFilter &= " trnhdrRcpPrfx<>'" & mdDBUtil.mdSQLMkStr(gszRcpPrefix) & "' "
                End If
            End If

            ' The search text is matched anywhere in the customer name, card number and reference
            ' number.
            If txtSch.Text.Trim() <> "" Then
                Dim szSch As String
                szSch = mdSQLTSql.mdSQLMakeSearchString(txtSch.Text.Trim)
                szFilter &= " AND (cstDispName like N'%" & szSch & "%' OR"
                szFilter &= " cstCardNum like N'%" & szSch & "%' OR"
                szFilter &= " trnhdrRefNo like N'%" & szSch & "%' OR"
                ' The receipt string pattern has no trailing wildcard, so it matches receipt
                ' strings that end with the search text.
                szFilter &= " trnhdrRcpStr like N'%" & szSch & "') "
            End If

            ' Branch picker values: -1 adds no branch condition, below -1 uses the id list stored
            ' in _htSchBch, and any other value is one bchid. Without the picker the list is fixed
            ' to gnBchid.
            If gnBchid = 9999 Then
                If sluBch.EditValue = -1 Then
                    'do nothing
                ElseIf sluBch.EditValue < -1 Then
                    If szFilter <> "" Then szFilter &= " AND "

                    szFilter += "bchid IN (" & _htSchBch(sluBch.EditValue) & ")"
                Else

                    If szFilter <> "" Then szFilter &= " AND "
                    szFilter += "bchid=" & sluBch.EditValue
                End If
            Else
                If szFilter <> "" Then szFilter &= " AND "
                szFilter &= "bchid=" & gnBchid
            End If

        End If

        ' The selected columns come from the configured field list for VTrnHdr on this form: first
        ' the keys of htColumn, then the entries of lsColumn, joined by commas.
        htColumn = New Hashtable
        lsColumn = New Generic.List(Of String)
        clsSQLColumn.GetField("VTrnHdr", htColumn, Me.Name, lsColumn, Nothing)

        szFieldname = ""
        For nCnt = 0 To htColumn.Count - 1
            If szFieldname <> "" Then szFieldname &= ", "

            szFieldname += " " & htColumn.Keys(nCnt) & ""
        Next

        For nCnt = 0 To lsColumn.Count - 1
            If szFieldname <> "" Then szFieldname &= ", "

            szFieldname &= " " & lsColumn(nCnt) & ""
        Next

        'total redeem amt
        szSQLx = ""
        ' The redeem total sums only payments of the Redeem type id; ISNULL makes a transaction
        ' with no such payment show 0.
        If (gModuleType And enumModuleType.CustomerPoint) <> 0 Then
            szSQLx &= "ISNULL((SELECT SUM(trnpymAmt) FROM TTrnPym WHERE TTrnPym.trnhdrid=VTrnHdr.trnhdrid AND TTrnPym.bchid=VTrnHdr.bchid AND TTrnPym.pymtypeid=" & _nRedeemPymTypeid & "),0) AS TotalRedeemAmt, "
        End If

        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
            szSQLx &= "ISNULL((SELECT SUM(trnpymAmt) FROM TTrnPym WHERE TTrnPym.trnhdrid=VTrnHdr.trnhdrid AND TTrnPym.bchid=VTrnHdr.bchid AND TTrnPym.pymtypeid=" & 1 & "),0) AS TotalCashAmt, "
        End If

        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            szSQLx &= "'' AS trnhdrCstSchTypeStr, "
        End If

        ' TotalPaidAmt sums every payment of the transaction; PymStatus is an empty placeholder
        ' that RefreshLV fills from it.
        szSQLx &= "ISNULL((SELECT SUM(trnpymAmt) FROM TTrnPym WHERE TTrnPym.trnhdrid=VTrnHdr.trnhdrid AND TTrnPym.bchid=VTrnHdr.bchid),0) AS TotalPaidAmt, '' AS PymStatus, "

        ' The EOD variables are always declared and set, but only the EOD filter uses them.
        ' TotalAmtNoGST is total minus tax fee, cstPriceGroupStr is an empty placeholder, and
        ' discounts and extra charges sum detail lines with item code DISCOUNT or EXTRA CHARGES.
        szSQL = " DECLARE @trhhdridStart int; DECLARE @trhhdridEnd int; SET @trhhdridStart=ISNULL((Select top 1 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch=" & nStartBatch & " and chrtrnType=6" & szEODBch & "),0); SET @trhhdridEnd=ISNULL((Select top 1 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch=" & nEndBatch & " and chrtrnType=6" & szEODBch & "),0); select " & szFieldname & ", trnhdrTotalAmt-trnhdrTaxFee as TotalAmtNoGST, '' as cstPriceGroupStr, " & szSQLx & "ISNULL((SELECT SUM(trndtlLineAmt) FROM VTrnDtl WHERE VTrnDtl.trnhdrid=VTrnHdr.trnhdrid AND VTrnDtl.bchid=VTrnHdr.bchid AND stoitmCode='DISCOUNT'),0) AS TotalDiscount, ISNULL((SELECT SUM(trndtlLineAmt) FROM VTrnDtl WHERE VTrnDtl.trnhdrid=VTrnHdr.trnhdrid AND VTrnDtl.bchid=VTrnHdr.bchid AND stoitmCode='EXTRA CHARGES'),0) AS TotalExtraCharges from VTrnHdr where {0} Order by trnhdrCreateDate desc"
        ' The filter is placed into the WHERE clause at {0}.
        szSQL = String.Format(szSQL, szFilter)

        mdUtil.mdWait(True)
        ' For a single-row reload only the first row with that id is removed; the reloaded row is
        ' then added after the rows that remain.
        If trnhdrid <> 0 Then
            For nCnt = 0 To _dtList.Rows.Count - 1

                If _dtList.Rows(nCnt)("trnhdrid") = trnhdrid Then
                    _dtList.Rows.RemoveAt(nCnt)

                    Exit For
                End If
            Next
        Else
            _dtList.Clear()
        End If
        ' Recorded after removal and before the fill, so only rows the fill adds fall at or past
        ' this index.
        _nRefreshFrom = _dtList.Rows.Count
        mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)

        ' RefreshLV runs before the grid is first bound, so the computed columns are filled by the
        ' time rows first appear.
        Me.RefreshLV()
        ' The grid is bound only once; later searches change the same table in place.
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Fills the computed columns of every row in _dtList, deducts tax from gross amounts on newly
    ''' loaded rows when tax should be shown excluded, then accepts the changes.
    ''' </summary>
    Private Sub RefreshLV()
        Dim bDeductSST As Boolean = False


        ' Tax is deducted when SST is used and the tax-format box is checked, or when SST is not
        ' used but prices include tax.
        If gbUseSST Then
            If ckGSTFormat.Checked Then bDeductSST = True
        ElseIf gbTaxInclusive Then
            bDeductSST = True
        End If

        ' Payment status, price group and search-type text are reset on every row, since they
        ' depend only on values in that row.
        For nCnt As Integer = 0 To _dtList.Rows.Count - 1
            With _dtList.Rows(nCnt)

                ' Status is "Outstanding" when nothing is paid, "Full" when the paid total equals
                ' trnhdrRoundAmt, else "Partial"; e.g. a rounded amount of 10.00 with 4.00 paid is
                ' "Partial".
                If .Item("TotalPaidAmt") = 0 Then
                    .Item("PymStatus") = "Outstanding"
                ElseIf .Item("TotalPaidAmt") = .Item("trnhdrRoundAmt") Then
                    .Item("PymStatus") = "Full"
                Else
                    .Item("PymStatus") = "Partial"
                End If

                ' Only rows at or after _nRefreshFrom are changed; a gross amount of 106 with tax
                ' fee 6 becomes 100, and older rows keep the value deducted before.
                If bDeductSST AndAlso nCnt >= _nRefreshFrom Then
                    .Item("trnhdrGrossAmt") = mdVal(.Item("trnhdrGrossAmt")) - mdVal(.Item("trnhdrTaxFee"))
                End If

                If (gModuleType And enumModuleType.MultiPricing) <> 0 Then
                    If .Item("cstPriceGroup") Is DBNull.Value OrElse _szPriceGrpName Is Nothing Then
                        .Item("cstPriceGroupStr") = ""
                    Else
                        ' cstPriceGroup indexes the split name array directly, so group 2 shows
                        ' the third name.
                        .Item("cstPriceGroupStr") = _szPriceGrpName(.Item("cstPriceGroup"))
                    End If
                End If

                ' Values 0, 1 and 2 get a label; any other value leaves the empty text the query
                ' selected.
                If clsKeyCode.GetKeyCode() = "BkJ8" Then
                    Select Case mdVal(.Item("trnhdrCstSchType"))
                        Case 0
                            .Item("trnhdrCstSchTypeStr") = "Non"
                        Case 1
                            .Item("trnhdrCstSchTypeStr") = "Card"
                        Case 2
                            .Item("trnhdrCstSchTypeStr") = "Tel"
                    End Select
                End If

            End With
        Next
        ' Accepting the in-memory edits leaves every row with no pending changes.
        _dtList.AcceptChanges()
    End Sub

    ''' <summary>
    ''' A full search with the current control values.
    ''' </summary>
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll(0)
    End Sub
    ''' <summary>
    ''' Prints the first selected transaction as an A4 receipt with preview, using the row's own
    ''' bchid so rows from any listed branch print from their branch.
    ''' </summary>
    Private Sub btPrintRcp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPrintRcp.Click
        Dim drView As DataRow, nTrnhdrid As Integer, nBchid As Integer

        If gvList.SelectedRowsCount = 0 Then Exit Sub

        ' Only the first selected row is used when several are selected.
        drView = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        nTrnhdrid = CInt(drView("trnhdrid"))
        nBchid = CInt(drView("bchid"))
        clsPrintShare.PrintRcp(Me, nTrnhdrid, glUsrName, "", enumReceiptPaperType.A4PaperShowPreview, nBchid, False, "", enumSendPostchatType.PostchatAndPrint, "")
    End Sub

    ''' <summary>
    ''' Exports what the grid shows to the format picked in cbExport; an empty list or a cancelled
    ''' dialog exports nothing, and no format picked does nothing.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim dlg As New SaveFileDialog

        ' Each format sets its own file filter and extension, then uses the grid's matching export
        ' method.
        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim szFn As String = dlg.FileName
            Me.gcList.ExportToCsv(szFn)
        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim szFn As String = dlg.FileName
            Me.gcList.ExportToPdf(szFn)
        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim szFn As String = dlg.FileName
            Me.gcList.ExportToText(szFn)
        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim szFn As String = dlg.FileName
            Me.gcList.ExportToXls(szFn)
        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim szFn As String = dlg.FileName
            Me.gcList.ExportToXlsx(szFn)
        End If

    End Sub

    ''' <summary>
    ''' The time pickers are editable only while the box is checked; only the Create Date search
    ''' reads them.
    ''' </summary>
    Private Sub ckSchTime_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckSchTime.CheckedChanged
        tmFrom.Enabled = ckSchTime.Checked
        tmTo.Enabled = ckSchTime.Checked
    End Sub

    Private Sub cbDateType_EditValueChanging(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbDateType.EditValueChanging
        ' Under gnBchid 9999, EOD needs a branch, because the batch list is read for one bchid.
        ' Nothing, -1 and the group entries below -1 are rejected.
        If gnBchid = 9999 AndAlso e.NewValue.ToString.ToLower = "eod" Then
            If sluBch.EditValue Is Nothing Then
                MsgBox("Please Select Branch first.", MsgBoxStyle.Exclamation)
                e.Cancel = True
            ElseIf sluBch.EditValue <= -1 Then
                MsgBox("All Branch is not allow to use EOD date type.", MsgBoxStyle.Exclamation)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a new credit note; on OK the dialog's _trnhdrid gives the id of the note to load into
    ''' the list without a full search.
    ''' </summary>
    Private Sub btNewCn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewCn.Click
        Dim DlgCnView As dlgSalesCreditNote

        DlgCnView = New dlgSalesCreditNote
        DlgCnView.Text = "Invoice - Credit Note"

        DlgCnView._nViewType = dlgSalesInvoice.ViewType.Customer
        DlgCnView._trnhdrid = 0
        ' Only this one row is loaded and added; the other rows and filters stay as they are.
        If DlgCnView.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DoSch_TransAll(DlgCnView._trnhdrid)
        End If
        DlgCnView.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the selected transaction in the credit note dialog and reloads just that row on OK.
    ''' </summary>
    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        Dim nTrnhdrid As Integer, dr As DataRow, dlg As dlgSalesCreditNote

        If gvList.SelectedRowsCount = 0 Then Exit Sub

        dr = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        nTrnhdrid = CInt(dr("trnhdrid"))

        dlg = New dlgSalesCreditNote
        dlg.Text = "Invoice - Credit Note"

        dlg._nViewType = dlgSalesInvoice.ViewType.Customer
        dlg._trnhdrid = nTrnhdrid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DoSch_TransAll(dlg._trnhdrid)
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the controls for the chosen date type. Receipt Date shows the time pickers but
    ''' unchecks and locks the time box, so only dates are used; Create Date allows times; EOD shows
    ''' the batch lookups.
    ''' </summary>
    Private Sub cbDateType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDateType.SelectedIndexChanged
        dpFrom.Visible = False : tmFrom.Visible = False
        dpTo.Visible = False : tmTo.Visible = False
        cbEODFrom.Visible = False : cbEODTo.Visible = False
        If cbDateType.SelectedIndex = 0 Then 'reciept date
            ckSchTime.Checked = False : ckSchTime.Enabled = False
            dpFrom.Visible = True : tmFrom.Visible = True
            dpTo.Visible = True : tmTo.Visible = True
        ElseIf cbDateType.SelectedIndex = 1 Then 'create date
            ckSchTime.Enabled = True
            dpFrom.Visible = True : tmFrom.Visible = True
            dpTo.Visible = True : tmTo.Visible = True
        Else 'eod batch
            ' When EOD is chosen the batch list is reloaded only when _bRefreshEOD is set, i.e. on
            ' first use or after a branch change.
            ckSchTime.Checked = False : ckSchTime.Enabled = False
            cbEODFrom.Visible = True
            cbEODTo.Visible = True

            If _bRefreshEOD Then 'flag is set when branch changed
                _bRefreshEOD = False

                _dtEODDate.Clear()
                Dim szSQL As String = "", szBchSch As String = ""
                If gnBchid = 9999 Then
                    ' With gnBchid 9999 the batch list is read for the selected branch, since
                    ' batch numbers are per branch.
                    szBchSch = " AND bchid=" & sluBch.EditValue.ToString
                End If
                szSQL = " SELECT chrtrnBatch, chrtrnCreateTime FROM TChrTrn WHERE chrtrnType=6 " & szBchSch & " ORDER BY chrtrnBatch "
                mdSqlComm.mdSQLFillData(szSQL, _dtEODDate, Nothing)
            End If

            ' The lookups are set up only once; later reloads change _dtEODDate in place.
            If cbEODFrom.Properties.DataSource Is Nothing Then
                cbEODFrom.Properties.DataSource = _dtEODDate
                cbEODFrom.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                cbEODFrom.Properties.DisplayMember = "chrtrnCreateTime"
                cbEODFrom.Properties.ValueMember = "chrtrnBatch"
                cbEODFrom.Properties.ShowHeader = True
                cbEODFrom.Properties.NullText = ""

                cbEODFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                cbEODFrom.Properties.DisplayFormat.FormatString = gszDateTimeShortFormat

                ' The dropdown shows the batch's creation time and number; the chosen value is the
                ' batch number that DoSch_TransAll reads.
                cbEODFrom.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo With {.FieldName = "chrtrnCreateTime", .FormatType = DevExpress.Utils.FormatType.Custom, .FormatString = gszDateTimeShortFormat, .Caption = "Date"})
                cbEODFrom.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo With {.FieldName = "chrtrnBatch", .Caption = "Batch No"})
            End If

            If cbEODTo.Properties.DataSource Is Nothing Then
                cbEODTo.Properties.DataSource = _dtEODDate
                cbEODTo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                cbEODTo.Properties.DisplayMember = "chrtrnCreateTime"
                cbEODTo.Properties.ValueMember = "chrtrnBatch"
                cbEODTo.Properties.ShowHeader = True
                cbEODTo.Properties.NullText = ""

                cbEODTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                cbEODTo.Properties.DisplayFormat.FormatString = gszDateTimeShortFormat

                cbEODTo.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo With {.FieldName = "chrtrnCreateTime", .FormatType = DevExpress.Utils.FormatType.Custom, .FormatString = gszDateTimeShortFormat, .Caption = "Date"})
                cbEODTo.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo With {.FieldName = "chrtrnBatch", .Caption = "Batch No"})
            End If
        End If
    End Sub

    ''' <summary>
    ''' A branch change marks the EOD batch list as stale and reruns the date-type layout, which
    ''' reloads the list at once when EOD is selected, or later when EOD is chosen.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluBch.EditValueChanged
        _bRefreshEOD = True
        Call cbDateType_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the payment-type editor for the first selected transaction and reloads only that row
    ''' when it closes with OK.
    ''' </summary>
    Private Sub btEditPymType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEditPymType.Click
        Dim nTrnhdrid As Integer, dr As DataRow, dlg As dlgSalesPymEdit

        If gvList.SelectedRowsCount = 0 Then Exit Sub

        dr = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        nTrnhdrid = CInt(dr("trnhdrid"))

        dlg = New dlgSalesPymEdit
        dlg._nId = nTrnhdrid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DoSch_TransAll(dlg._nId)
        End If
    End Sub

End Class
