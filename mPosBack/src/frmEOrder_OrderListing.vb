' Lists e-order pre-orders for the current merchant, one row per order detail line, in a
' DevExpress grid, and feeds the same rows to printed reports and file exports. On load, InitList
' builds the fixed schema of _dtList and the grid columns, and InitVal sets the defaults.
' Searching refills _dtList from the VOdrTrnFull view, fills in type labels and converts times to
' local, then binds the grid on the first search only. Print, design and export all read _dtList,
' so they reflect the last search. The user's report-level bits decide which report and export
' controls are shown.
Imports DevExpress.XtraReports.UI

Public Class frmEOrder_OrderListing

    ''' <summary>
    ''' Created once in InitList and kept for the life of the form. Searches clear and refill it
    ''' rather than replacing it, so the grid binding and the report copies always see the current
    ''' search.
    ''' </summary>
    Private _dtList As DataTable

    Private _gcClass As clsGcClass

    Private Sub frmEOrder_OrderListing_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Disposes the helper only if one was set, and clears the field so a later close cannot
        ' dispose it twice.
        If (_gcClass IsNot Nothing) Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If

    End Sub

    Private Sub frmEOrder_OrderListing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' InitList creates _dtList, so it must run before any button handler that reads
        ' _dtList.Rows or Columns.
        InitList()
        InitVal()

        ' glUsrRptLevel is treated as bit flags: And gives a nonzero number only when the
        ' permission bit is set, which converts to True for Visible. A user with the design bit
        ' but not the manage bit sees only the Design button.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)

        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)

    End Sub

    ''' <summary>
    ''' Builds three tables in a fixed order: company data at index 0, a copy of the listing at
    ''' index 1, and a one-row ReportInfo table with the titles and the searched date range.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet = New DataSet
        Dim dr As DataRow
        Dim szSQL As String

        szSQL = ""

        ' Single quotes in the user name are doubled so the name stays inside its SQL string
        ' literal, for example O'Neil becomes 'O''Neil'.
        szSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbNewLine
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ' Adds a copy because a DataTable can belong to only one DataSet. Adding _dtList itself
        ' would make the second print or design call fail, and it would tie the grid's table to
        ' the report.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        dr = ds.Tables("ReportInfo").NewRow()
        dr("SummaryReportName") = "Pre Order Listing"
        dr("DetailReportName") = "Pre Order Listing"
        ' Shows the picker dates as chosen, so the text names dpTo as the last day even though the
        ' search itself runs up to the start of the following day.
        dr("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds
    End Function

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim clsRptDesigner As clsRptDesigner
        Dim ds As DataSet

        ' Checks the schema, not the rows, so a layout can be designed before any search, because
        ' InitList always defines the columns.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        clsRptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderOrderList, 0)
        ' A False result stops here, before any report data is built.
        If clsRptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If

        ds = ReportDataSet()
        clsRptDesigner.Run(ds)
    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim clsRptDesigner As clsRptDesigner
        Dim dt As DataSet
        Dim rpt As XtraReport

        ' Unlike design, printing needs at least one fetched row.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If

        clsRptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderOrderList, 0)
        If clsRptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If

        ' The stored layout is loaded first, then bound to a freshly built DataSet so the preview
        ' shows the rows of the current search.
        rpt = clsRptDesigner.LoadRpt()
        dt = ReportDataSet()
        rpt.DataSource = dt
        rpt.ShowPreview()
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        Dim frmRptMg As mPosBack.dlgRptSelect

        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeEorderOrderList)
        ' The manage dialog opens only when saved reports exist for this report type; otherwise
        ' the click does nothing, and the dialog's result is not used further.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            frmRptMg = New mPosBack.dlgRptSelect
            frmRptMg._XmlStoType = clsXmlSto.enumXmlStoType.TypeEorderOrderList
            frmRptMg._dsXmlSto = ds
            frmRptMg._Action = dlgRptSelect.enumAction.Manage
            If frmRptMg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    Sub InitList()
        'group footer show
        Me.gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways
        ' With auto width off, the many columns keep their own widths and the grid scrolls
        ' sideways instead of squeezing them.
        Me.gvList.OptionsView.ColumnAutoWidth = False

        '--- First Grid
        _dtList = New DataTable
        ' The schema is set up before any search so the grid columns and report fields exist while
        ' the table is empty. odrtrnhdrSchdTypeStr is not filtered on; LVRefreshHeader writes it
        ' after each fill.
        With _dtList.Columns
            .Add("odrtrnhdrSchdDate", Type.GetType("System.DateTime"))
            .Add("odrtrnhdrRcpStr", Type.GetType("System.String"))
            .Add("odrtrnhdrSchdType", Type.GetType("System.Int32"))
            .Add("odrtrnhdrSchdTypeStr", Type.GetType("System.String"))
            .Add("odrtrnhdrName", Type.GetType("System.String"))
            .Add("odrtrnhdrEmail", Type.GetType("System.String"))
            .Add("odrtrnhdrPhoneNo", Type.GetType("System.String"))
            .Add("odrtrnhdrMemo", Type.GetType("System.String"))


            .Add("odrtrnhdrCreateDate", Type.GetType("System.DateTime"))
            .Add("odrtrnhdrEndDate", Type.GetType("System.DateTime"))

            .Add("odrtrnhdrDeleteDate", Type.GetType("System.DateTime"))

            .Add("odrtrnhdrDeleteUser", Type.GetType("System.String"))


            'detail
            .Add("odrtrndtlIndex", Type.GetType("System.String"))
            .Add("odrtrndtlDesp1", Type.GetType("System.String"))
            .Add("odrtrndtlDesp2", Type.GetType("System.String"))
            .Add("odrtrndtlDesp3", Type.GetType("System.String"))
            .Add("odrtrndtlQty", Type.GetType("System.Double"))
            .Add("odrtrndtlPrice", Type.GetType("System.Decimal"))
            .Add("odrtrndtlPropAddAmt", Type.GetType("System.Decimal"))
            .Add("odrtrndtlPropMinusAmt", Type.GetType("System.Decimal"))
            .Add("odrtrndtlPropMinusPercent", Type.GetType("System.Double"))
            .Add("odrtrndtlSvcPercent", Type.GetType("System.Double"))
            .Add("odrtrndtlSvcAmt", Type.GetType("System.Decimal"))
            .Add("odrtrndtlTaxPercent", Type.GetType("System.Double"))
            .Add("odrtrndtlTaxAmt", Type.GetType("System.Decimal"))
            .Add("odrtrndtlLineAmt", Type.GetType("System.Decimal"))

        End With

        ' The raw schedule-type code and the end and delete fields are passed False in the third
        ' argument, unlike the other header columns.
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSchdDate", "Schedule Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrRcpStr", "Receipt No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSchdType", "odrtrnhdrSchdType", False, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSchdTypeStr", "Schedule Type", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrName", "Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrEmail", "Email", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrPhoneNo", "Phone No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrMemo", "Memo", True, False, "", DevExpress.Data.SummaryItemType.None, True)

        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrCreateDate", "Create Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrEndDate", "End Date", False, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDeleteDate", "Delete Date", False, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDeleteUser", "Delete User", False, False, "", DevExpress.Data.SummaryItemType.None, True)

        'detail
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlIndex", "Index", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlDesp1", "Item Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlDesp2", "Item 2 Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlDesp3", "Item 3 Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        ' "##0.#" shows at most one decimal and drops the point for whole numbers: 3 shows as "3"
        ' and 2.5 as "2.5".
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlQty", "Quantity", True, False, "##0.#", DevExpress.Data.SummaryItemType.Sum, True)
        ' The second format section sets how negatives look, so -1234.5 shows as "-1,234.50".
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlPrice", "Unit Price", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlPropAddAmt", "Prop Add Amt", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlPropMinusAmt", "Prop Minus Amt", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlPropMinusPercent", "Prop Minus Percent", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlSvcPercent", "Svc Percent", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.None, True)
        ' Sum is passed only for quantity, service amount, tax amount and line amount; the other
        ' numeric columns get no summary.
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlSvcAmt", "Svc Amt", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlTaxPercent", "Tax Percent", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlTaxAmt", "Tax Amt", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrndtlLineAmt", "Line Amt", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)


    End Sub

    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' Defaults to the current month: day 1 plus one month is day 1 of the next month, and
        ' minus one day is this month's last day (28 to 31).
        Dim dtDate As DateTime = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtDate
        dpTo.Value = dtDate.AddMonths(1).AddDays(-1)


        ' The ids 1 to 3 are the schedule-type codes that DoSch_TransAll puts in its IN list.
        ' CheckAll makes the first search cover all three types.
        cbSchdType.Properties.DataSource = InitSchdType()
        cbSchdType.Properties.ValueMember = "id"
        cbSchdType.Properties.DisplayMember = "name"
        cbSchdType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        cbSchdType.CheckAll()

        ' These texts must match the literals compared in btExport_Click; a format added here
        ' needs a matching branch there.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
    End Sub

    Private Function InitSchdType() As DataTable
        Dim tbCbo As DataTable = New DataTable
        Dim trow As DataRow

        ' Codes 0 and 4, which LVRefreshHeader can label, are not offered here, so no search built
        ' by this form selects them.
        tbCbo.Columns.Add("id", Type.GetType("System.Int32"))
        tbCbo.Columns.Add("name", Type.GetType("System.String"))

        trow = tbCbo.NewRow
        trow("id") = 1
        trow("name") = "Dine In"
        tbCbo.Rows.Add(trow)
        trow = tbCbo.NewRow
        trow("id") = 2
        trow("name") = "Take Away"
        tbCbo.Rows.Add(trow)
        trow = tbCbo.NewRow
        trow("id") = 3
        trow("name") = "Delivery"
        tbCbo.Rows.Add(trow)

        tbCbo.AcceptChanges()
        Return (tbCbo)
    End Function

    Private Sub DoSch_TransAll()
        Dim szSQL As String = ""
        Dim szCriteria As String = ""

        ' Keeps the configured merchant's orders that need no payment or have a completed payment,
        ' and that are neither deleted nor ended. The merchant code has its quotes doubled like
        ' the user name.
        szCriteria &= " WHERE odrmchhdrCode='" & Replace(gszEOderMchtCode, "'", "''") & "' AND (odrtrnhdrPymAmt=0 OR paymentCompleteDate is not null) AND odrtrnhdrDeleteDate is null AND odrtrnhdrEndDate is null"
        ' The stored schedule time is shifted by 8 hours before it is compared. The upper bound is
        ' dpTo plus one day, so orders on the whole last day are included, and BETWEEN also
        ' matches a value exactly at that bound.
        szCriteria &= " AND " & _
                    " DATEADD(HOUR,8,odrtrnhdrSchdDate) BETWEEN " & mdSQLDateTime(dpFrom.Value, False) & " AND " & mdSQLDateTime(dpTo.Value.AddDays(1), False) & " "

        ' When nothing is checked, the filter falls back to types 1 to 3 instead of returning no
        ' rows.
        If cbSchdType.EditValue Is Nothing = True OrElse (cbSchdType.EditValue = "") = True Then
            If szCriteria <> "" Then szCriteria &= " AND "
            szCriteria &= "odrtrnhdrSchdType in (1,2,3)"
        Else
            If szCriteria <> "" Then szCriteria &= " AND "
            ' EditValue holds the checked ids as a comma-separated list, which drops straight into
            ' the IN clause.
            szCriteria += "odrtrnhdrSchdType in (" & cbSchdType.EditValue & ")"
        End If

        ' The sort keeps each order's detail lines together and in index order within the
        ' scheduled-date order.
        szSQL = "SELECT * FROM VOdrTrnFull " & szCriteria & " ORDER BY odrtrnhdrSchdDate, odrtrnhdrid, odrtrndtlIndex"

        Call mdWait(True)

        ' Clear removes the rows but keeps the columns and the grid binding.
        _dtList.Clear()
        Try
            ' Uses the separate e-order connection; Using closes it even when FillData throws.
            Using _sqlConn As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                _sqlConn.FillData(szSQL, _dtList, Nothing)
            End Using
        Catch ex As Exception
            clsCommon.LogException("frmEOrder_OrderListing.DoSch_TransAll ", ex)
            ' On failure the error is logged and the jump skips the refresh and binding but still
            ' turns the wait indicator off, leaving _dtList empty.
            GoTo Skip
        End Try


        Call LVRefreshHeader()

        ' Binds only on the first search; later searches refill the same bound table.
        If gcList.DataSource Is Nothing = True Then
            gcList.DataSource = _dtList
        End If
Skip:
        Call mdWait(False)
    End Sub

    Private Sub LVRefreshHeader()
        Dim iList As Integer = _dtList.Rows.Count - 1
        Dim szRow As DataRow
        Dim i As Integer

        For i = 0 To iList
            szRow = _dtList.Rows(i)


            ' Codes outside 0 to 4 leave the label column as filled.
            Select Case mdVal(szRow("odrtrnhdrSchdType"))
                Case 0
                    szRow("odrtrnhdrSchdTypeStr") = "Non"
                Case 1
                    szRow("odrtrnhdrSchdTypeStr") = "Dine In"
                Case 2
                    szRow("odrtrnhdrSchdTypeStr") = "Take Away"
                Case 3
                    szRow("odrtrnhdrSchdTypeStr") = "Delivery"
                Case 4
                    szRow("odrtrnhdrSchdTypeStr") = "Scan And Order"
            End Select

            ' DateTime.ToLocalTime treats a value of unspecified kind as UTC, so stored times are
            ' shifted to the machine's zone. Each fetched row is converted once, because every
            ' search refetches.
            szRow("odrtrnhdrCreateDate") = CDate(szRow("odrtrnhdrCreateDate")).ToLocalTime

            ' End and delete dates may be null, so they are converted only when present.
            If szRow("odrtrnhdrEndDate") IsNot DBNull.Value Then szRow("odrtrnhdrEndDate") = CDate(szRow("odrtrnhdrEndDate")).ToLocalTime
            If szRow("odrtrnhdrDeleteDate") IsNot DBNull.Value Then szRow("odrtrnhdrDeleteDate") = CDate(szRow("odrtrnhdrDeleteDate")).ToLocalTime
        Next
        ' Marks the label and time edits as unchanged so the rows do not appear modified.
        _dtList.AcceptChanges()
    End Sub

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        ' Exports nothing, and says nothing, when the last search returned no rows.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim szSaveFileName As String
        ' One dialog serves every format; each branch sets its own extension and filter. A format
        ' text with no matching branch, such as an empty selection, does nothing.
        Dim osFile As SaveFileDialog = New SaveFileDialog()

        If cbExport.Text = "CSV" Then
            osFile.RestoreDirectory = False
            osFile.DefaultExt = "*.csv"
            osFile.Filter = "CSV File|*.csv"

            If osFile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szSaveFileName = osFile.FileName

            ' Exports from the grid control rather than from _dtList, so the output follows the
            ' grid's view.
            Me.gcList.ExportToCsv(szSaveFileName)

        ElseIf cbExport.Text = "PDF" Then
            osFile.RestoreDirectory = False
            osFile.DefaultExt = "*.PDF"
            osFile.Filter = "PDF File|*.PDF"

            If osFile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szSaveFileName = osFile.FileName

            Me.gcList.ExportToPdf(szSaveFileName)

        ElseIf cbExport.Text = "Text" Then
            osFile.RestoreDirectory = False
            osFile.DefaultExt = "*.TXT"
            osFile.Filter = "TXT File|*.TXT"

            If osFile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szSaveFileName = osFile.FileName

            Me.gcList.ExportToText(szSaveFileName)

        ElseIf cbExport.Text = "XLS" Then
            osFile.RestoreDirectory = False
            osFile.DefaultExt = "*.XLS"
            osFile.Filter = "XLS File|*.XLS"

            If osFile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szSaveFileName = osFile.FileName

            Me.gcList.ExportToXls(szSaveFileName)

        ElseIf cbExport.Text = "XLSX" Then
            osFile.RestoreDirectory = False
            osFile.DefaultExt = "*.XLSX"
            osFile.Filter = "XLSX File|*.XLSX"

            If osFile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szSaveFileName = osFile.FileName

            Me.gcList.ExportToXlsx(szSaveFileName)

        End If

    End Sub
End Class
