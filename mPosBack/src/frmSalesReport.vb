' Builds a searchable list of transaction headers with sum footers, and lets the user print,
' design, export or open single entries from it. The form runs in one of two modes picked by
' _nViewType before it loads: Sales, with void and type filters, or CN, with credit-note buttons.
' Load fills the lookups and creates the empty list table through InitList and InitVal, then each
' search in DoSch_TransAll builds a WHERE clause from the filter controls and refills _dtList,
' which the grid and the report dataset both read. RefreshLV must run after every fill so the
' price-group text column holds names rather than blanks.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraReports.UI

Public Class frmSalesReport
    Enum enumViewType
        Sales
        CN
    End Enum
    ''' <summary>
    ''' Set by the caller before the form is shown, because Load hides buttons and filters according
    ''' to this value.
    ''' </summary>
    Public _nViewType As enumViewType = enumViewType.Sales

    ''' <summary>
    ''' Starts as an empty table with no columns and only gets columns from the first fill, so a
    ''' column count of zero means no search has run yet.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Created in InitList and disposed when the form closes.
    ''' </summary>
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Price-group names from one "|"-separated string, indexed by each row's cstPriceGroup; stays
    ''' Nothing when multi-pricing is off or no setting row exists.
    ''' </summary>
    Private _szPriceGrpName() As String = Nothing

    ''' <summary>
    ''' Releases the grid helper once, and sets the field to Nothing so a second close event does
    ''' not dispose it again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        ' A branch picker is offered only when gnBchid equals 9999; in every other case the picker
        ' is hidden and searches are always limited to gnBchid.
        If gnBchid = 9999 Then
            'load branch
            Dim dsTemp As New DataSet
            Dim szSQL As String = ""
            szSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where " _
                    & " bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "

            mdSQLFillData(szSQL, dsTemp, Nothing)
            ' The "(All)" row with id -1 goes to index 0 so it heads the list, and DoSch_TransAll
            ' treats -1 as "no branch filter".
            Dim dr = dsTemp.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"
            dsTemp.Tables(0).Rows.InsertAt(dr, 0)
            sluBch.Properties.DataSource = dsTemp.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", "Code", True)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", "Name", True)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' InitList also calls InitVal, so the payment lookup, dates and export choices are ready
        ' before the mode-specific setup below changes what is shown.
        InitList()

        If _nViewType = enumViewType.Sales Then
            btNewCn.Visible = False
            btView.Visible = False
            ' The receipt button moves into the slot of the hidden credit-note button so the
            ' button row has no gap.
            btPrintRcp.Left = btNewCn.Left
            cbView.SelectedIndex = 0
            ' Index 2 is the choice that adds no trnhdrType filter in DoSch_TransAll; without the
            ' invoicing module the selector is hidden and held at index 0.
            cbType.SelectedIndex = 2

            If (gModuleType And enumModuleType.Invoicing) = 0 Then
                cbType.Visible = False
                lbType.Visible = False
                cbType.SelectedIndex = 0
            End If
        Else
            btPrintRcp.Visible = False
            lbType.Visible = False
            cbType.Visible = False
            lbView.Visible = False
            cbView.Visible = False
            ' The search button takes the place of the hidden type label.
            btSch.Left = lbType.Left
        End If

        If gModuleType And enumModuleType.MultiPricing Then
            GetPricingGroupName()
        End If

        ' Each flag test gives a nonzero number when the user holds that right, and VB turns it
        ' into True for Visible.
        btReportManage.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport
        btReportDesign.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport
        lbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        cbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        btExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
    End Sub

    ''' <summary>
    ''' Reads setting row comid=1 for the branch and splits it on "|"; for example "A|B|C" gives
    ''' three names, so a row with cstPriceGroup 1 shows "B".
    ''' </summary>
    Private Sub GetPricingGroupName()
        Dim dsTmp As New DataSet
        Dim szSQL As String

        szSQL = "" _
            & " Select comString from TSyncCommon where bchid=" & gnBchid _
            & " AND comid=" & 1

        mdSQLFillData(szSQL, dsTmp, Nothing)

        If dsTmp.Tables(0).Rows.Count > 0 Then
            Dim szPrcGrpname As String = dsTmp.Tables(0)(0)(0).ToString
            _szPriceGrpName = szPrcGrpname.Split("|")
        End If

    End Sub

    ''' <summary>
    ''' Builds a new dataset for the report engine with three tables: TCompany plus the current time
    ''' and user name, TransactionList, and ReportInfo. Layouts designed against this dataset refer
    ''' to these table names.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsTemp As New DataSet, drTmp As DataRow
        Dim szSQL As String

        szSQL = ""
        ' Any single quote in the user name is doubled so the name stays one SQL string literal.
        szSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(szSQL, dsTemp, Nothing)

        dsTemp.Tables(0).TableName = "TCompany"

        ' A copy is added because a DataTable can belong to only one DataSet, and the grid keeps
        ' using _dtList.
        dsTemp.Tables.Add(_dtList.Copy)
        dsTemp.Tables(1).TableName = "TransactionList"

        dsTemp.Tables.Add("ReportInfo")
        dsTemp.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsTemp.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsTemp.Tables("ReportInfo").Columns.Add("SearchingDate")
        dsTemp.Tables("ReportInfo").Columns.Add("HeaderType")
        drTmp = dsTemp.Tables("ReportInfo").NewRow

        ' The titles follow the void filter text; any other text, including the "All" choice, gets
        ' the "(All)" titles.
        If cbView.Text = "Non-Void" Then
            drTmp("SummaryReportName") = "Summary Sales Report (Non-Void)"
            drTmp("DetailReportName") = "Details Sales Report (Non-Void)"
        ElseIf cbView.Text = "Void" Then
            drTmp("SummaryReportName") = "Summary Sales Report (Void Only)"
            drTmp("DetailReportName") = "Details Sales Report (Void Only)"
        Else
            drTmp("SummaryReportName") = "Summary Sales Report (All)"
            drTmp("DetailReportName") = "Details Sales Report (All)"
        End If

        drTmp("HeaderType") = cbType.Text
        ' Shows only the picker dates, even when a time range was applied to the search.
        drTmp("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")

        dsTemp.Tables("ReportInfo").Rows.Add(drTmp)

        Return dsTemp
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' No columns means no search has run yet, so there is no schema the designer could bind
        ' to.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, 0)
        ' Stops here if the user cancels the layout choice.
        If rptDes.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        rptDes.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, 0)
        If rptDes.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        Dim rpt As XtraReport = rptDes.LoadRpt()

        ' The dataset is rebuilt at print time, so the report shows the grid rows and filter
        ' settings as they are now.
        rpt.DataSource = ReportDataSet()

        rpt.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends output to the first installed printer in the system list.
        e.PrintDocument.PrinterSettings.PrinterName = Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptTrnHdrList)

        ' The manage dialog opens only if at least one stored layout of this type exists;
        ' otherwise the click does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect

            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptTrnHdrList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The computed columns are added to the grid before the grid helper is built. Sum footers are
    ''' then set only for columns the grid really has, so a missing field is skipped rather than
    ''' causing an error.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable

        'TotalAmtNoGST
        With gvList.Columns.AddField("TotalAmtNoGST")
            .FieldName = "TotalAmtNoGST"
            .Caption = "Total Amount(Exclude GST)"
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            ' "{0:c2}" shows currency with two decimals, which matches the other footer sums.
            .DisplayFormat.FormatString = "{0:c2}"
            .Visible = True
        End With

        ' The same module test decides whether RefreshLV fills this column.
        If gModuleType And enumModuleType.MultiPricing Then
            With gvList.Columns.AddField("cstPriceGroupStr")
                .FieldName = "cstPriceGroupStr"
                .Caption = "Customer Price Group"
                .Visible = True
            End With
        End If

        _gcClass = New clsGcClass(gcList, Me.Name, "VTrnHdr", "", "")

        If gvList.Columns.ColumnByFieldName("trnhdrTotalAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrTotalAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("TotalAmtNoGST") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "TotalAmtNoGST", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrRoundAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrPymRecvAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPymRecvAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrPymChgAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPymChgAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrGrossAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrGrossAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrCost") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrCost", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrMinusAmtBeforeTax") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrMinusAmtBeforeTax", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrMinusAmtAfterTax") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrMinusAmtAfterTax", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrPointPrice") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPointPrice", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrTaxFee") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrTaxFee", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrServiceFee") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrServiceFee", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrRounding") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrRounding", "{0:c2}")
        End If

        InitVal()
    End Sub


    ''' <summary>
    ''' Fills the payment-method lookup with a leading "(All)" row whose id is -1, and sets the
    ''' default date range to the current month with the time filter off.
    ''' </summary>
    Private Sub InitVal()
        Dim szSQL As String, dt As DataTable, dr As DataRow, dtNow As Date

        szSQL = " Select pymtypeid, pymtypeName from TPymType where bchid=" & gnBchid _
                & " order by pymtypeName ; "

        dt = New DataTable

        mdSQLFillData(szSQL, dt, Nothing)

        dr = dt.NewRow
        dr("pymtypeid") = -1
        dr("pymtypeName") = "(All)"
        dt.Rows.InsertAt(dr, 0)

        sluPymMth.Properties.DataSource = dt
        sluPymMth.Properties.ValueMember = "pymtypeid"
        sluPymMth.Properties.DisplayMember = "pymtypeName"
        clsDevEx.SearchlookupeditAddColumn(sluPymMthView, "pymtypeName", "Name", True)
        sluPymMth.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        sluPymMth.EditValue = -1

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' The range runs from day 1 to the last day; for a 30-day month, day 1 plus one month
        ' minus one day gives day 30.
        dtNow = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtNow
        dpTo.Value = dtNow.AddMonths(1).AddDays(-1)

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        ' The time editors stay disabled until the checkbox is ticked, and
        ' ckSchTime_CheckedChanged keeps them in step with it.
        ckSchTime.Checked = False
        tmFrom.Enabled = False
        tmTo.Enabled = False
    End Sub

    ''' <summary>
    ''' With trnhdrid 0 it runs a full search from the filter controls. With any other id it reloads
    ''' only that header for the current branch and ignores the filters, so a row changed in a
    ''' dialog can be refreshed without losing the rest of the list.
    ''' </summary>
    Private Sub DoSch_TransAll(ByVal trnhdrid As Integer)
        Dim col As Hashtable, arr As List(Of String), SQLitem As String
        Dim szSQL As String, strWhere As String = ""
        Dim tFrom As Date, tTo As Date, i As Integer

        ' strWhere is always empty here, so the AND check never adds text on this path.
        If trnhdrid <> 0 Then
            If strWhere <> "" Then
                strWhere &= " AND "
            End If

            strWhere &= " trnhdrid=" & trnhdrid _
                        & " AND bchid=" & gnBchid
        Else
            If ckSchTime.Checked Then
                ' The date comes from the picker and the hour and minute from the time editor,
                ' with seconds set to zero.
                tFrom = New Date(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, 0)
                tTo = New Date(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, 0)

                strWhere &= " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(tFrom, tTo, True, False)
            Else
                strWhere &= " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
            End If

            ' -1 is the "(All)" row inserted in InitVal, so it adds no payment filter.
            If sluPymMth.EditValue IsNot Nothing Then
                If sluPymMth.EditValue <> -1 Then
                    If strWhere <> "" Then
                        strWhere &= " AND "
                    End If
                    strWhere += " trnhdrPymType=" & sluPymMth.EditValue
                End If
            End If

            ' The date condition is always written above, so the type and void clauses can safely
            ' begin with AND.
            If _nViewType = enumViewType.Sales Then

                ' The index picks one of two pairs of type codes (1 with 7, or 4 with 8); the view
                ' text then narrows to the first code with no void date, the second code with a
                ' void date, or either code.
                If cbType.SelectedIndex = 0 Then
                    If cbView.Text = "Non-Void" Then
                        strWhere &= " AND trnhdrType=" & 1
                        strWhere &= " AND trnhdrVoidDate IS NULL "
                    ElseIf cbView.Text = "Void" Then
                        strWhere &= " AND trnhdrType=" & 7
                        strWhere &= " AND trnhdrVoidDate IS NOT NULL "
                    Else
                        strWhere &= " AND (trnhdrType=" & 1
                        strWhere &= " OR trnhdrType=" & 7 & ") "
                    End If
                ElseIf cbType.SelectedIndex = 1 Then
                    If cbView.Text = "Non-Void" Then
                        strWhere &= " AND trnhdrType=" & 4
                        strWhere &= " AND trnhdrVoidDate IS NULL "
                    ElseIf cbView.Text = "Void" Then
                        strWhere &= " AND trnhdrType=" & 8
                        strWhere &= " AND trnhdrVoidDate IS NOT NULL "
                    Else
                        strWhere &= " AND (trnhdrType=" & 4
                        strWhere &= " OR trnhdrType=" & 8 & ") "
                    End If
                Else
                    If cbView.Text = "Non-Void" Then
                        strWhere &= " AND trnhdrVoidDate IS NULL "
                    ElseIf cbView.Text = "Void" Then
                        strWhere &= " AND trnhdrVoidDate IS NOT NULL "
                    End If
                End If
            Else
                ' CN mode always limits to type 8 with no void date and ignores the view and type
                ' selectors, which are hidden in this mode.
                strWhere &= " AND trnhdrType=" & 8
                strWhere &= " AND trnhdrVoidDate IS NULL "
            End If


            If gnBchid = 9999 Then
                ' The branch picker is read only in the 9999 case, where -1 ("(All)") leaves every
                ' branch in the results.
                If sluBch.EditValue <> -1 Then
                    If strWhere <> "" Then
                        strWhere &= " AND "
                    End If
                    strWhere += "bchid=" & sluBch.EditValue
                End If
            Else
                If strWhere <> "" Then
                    strWhere &= " AND "
                End If
                strWhere += "bchid=" & gnBchid
            End If
        End If

        '*********************************************************************
        col = New Hashtable
        arr = New List(Of String)
        ' Gets the columns set up for this form on VTrnHdr: the hashtable keys, followed by the
        ' list entries.
        clsSQLColumn.GetField("VTrnHdr", col, Me.Name, arr, Nothing)

        SQLitem = ""
        For i = 0 To col.Count - 1
            If SQLitem <> "" Then SQLitem &= ", "
            ' Joins the names with ", ", so keys a and b with list entry c give " a,  b,  c".
            SQLitem += " " & col.Keys(i) & ""
        Next
        For i = 0 To arr.Count - 1
            If SQLitem <> "" Then SQLitem &= ", "
            SQLitem &= " " & arr(i) & ""
        Next

        ' TotalAmtNoGST is worked out in SQL as total minus tax fee. cstPriceGroupStr starts as an
        ' empty string and RefreshLV fills it in.
        szSQL = "select " & SQLitem & ", trnhdrTotalAmt-trnhdrTaxFee as TotalAmtNoGST, '' as cstPriceGroupStr from VTrnHdr where {0} Order by trnhdrCreateDate desc"
        szSQL = String.Format(szSQL, strWhere)
        '*********************************************************************

        mdWait(True)

        If trnhdrid <> 0 Then
            ' Only the first row with this id is removed, so the fill below adds the fresh copy in
            ' its place rather than a second copy.
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i)("trnhdrid") = trnhdrid Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If
            Next i
        Else
            ' Clear keeps the columns and the table object, so the grid binding made on the first
            ' search stays valid.
            _dtList.Clear()
        End If

        mdSQLFillData(szSQL, _dtList, Nothing)
        RefreshLV()

        ' The grid is bound once; later fills change the same table in place.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        mdWait(False)
    End Sub

    ''' <summary>
    ''' Loops over every row, so a single-row refresh also writes the names again for all other
    ''' rows. The name is empty when the row has no group or no names were loaded.
    ''' </summary>
    Private Sub RefreshLV()
        If gModuleType And enumModuleType.MultiPricing Then
            For i As Integer = 0 To _dtList.Rows.Count - 1
                If _dtList(i)("cstPriceGroup") Is DBNull.Value OrElse _szPriceGrpName Is Nothing Then
                    _dtList(i)("cstPriceGroupStr") = ""
                Else
                    _dtList(i)("cstPriceGroupStr") = _szPriceGrpName(_dtList(i)("cstPriceGroup"))
                End If
            Next
        End If
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll(0)
    End Sub

    Private Sub btPrintRcp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintRcp.Click
        Dim dr As DataRow
        Dim nTrnSalesId As Integer
        Dim nBchID As Integer

        ' Uses only the first selected row, and takes its branch id from the row so a cross-branch
        ' list prints each receipt with its own branch.
        If gvList.SelectedRowsCount = 0 Then Exit Sub
        dr = gvList.GetDataRow(gvList.GetSelectedRows(0))
        nTrnSalesId = dr("trnhdrid")
        nBchID = dr("bchid")

        clsPrintShare.PrintRcp(Me, nTrnSalesId, glUsrName, "", mdConst.enumReceiptPaperType.A4PaperShowPreview, nBchID, False)
    End Sub


    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Nothing is exported from an empty list, and a format not matched below does nothing.
        If _dtList.Rows.Count = 0 Then Exit Sub

        ' Each branch sets the extension and filter for its format, exits if the user cancels, and
        ' then writes the grid as it is shown.
        Dim dlg As New SaveFileDialog

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim strFilePath As String = dlg.FileName
            gcList.ExportToCsv(strFilePath)
        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim strFilePath As String = dlg.FileName
            gcList.ExportToPdf(strFilePath)
        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim strFilePath As String = dlg.FileName
            gcList.ExportToText(strFilePath)
        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim strFilePath As String = dlg.FileName
            gcList.ExportToXls(strFilePath)
        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim strFilePath As String = dlg.FileName
            gcList.ExportToXlsx(strFilePath)
        End If
    End Sub
    Private Sub ckSchTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSchTime.CheckedChanged
        tmFrom.Enabled = ckSchTime.Checked
        tmTo.Enabled = ckSchTime.Checked
    End Sub

    ''' <summary>
    ''' Opens the credit-note dialog with id 0. On OK the id the dialog leaves is used to reload
    ''' just that row; if it is still 0, a full search runs.
    ''' </summary>
    Private Sub btNewCn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewCn.Click
        Dim dlg As New dlgSalesCreditNote

        dlg.Text = "Invoice - Credit Note"
        dlg._nViewType = dlgSalesInvoice.ViewType.Customer
        dlg._trnhdrid = 0
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DoSch_TransAll(dlg._trnhdrid)
        End If
        dlg.Dispose()
    End Sub

    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        Dim dr As DataRow
        Dim nTrnSalesId As Integer

        If gvList.SelectedRowsCount = 0 Then Exit Sub
        ' The first selected row gives the id the dialog opens with, and a confirmed edit reloads
        ' only that row.
        dr = gvList.GetDataRow(gvList.GetSelectedRows(0))
        nTrnSalesId = dr("trnhdrid")

        Dim dlg As New dlgSalesCreditNote

        dlg.Text = "Invoice - Credit Note"
        dlg._nViewType = dlgSalesInvoice.ViewType.Customer
        dlg._trnhdrid = nTrnSalesId
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DoSch_TransAll(dlg._trnhdrid)
        End If
        dlg.Dispose()
    End Sub
End Class
