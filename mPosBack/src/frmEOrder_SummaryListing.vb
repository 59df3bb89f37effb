' Searches order headers in the e-order database by schedule date range, claim state and schedule
' type, and shows them in a grid with summed money columns. The same rows feed report design,
' print preview and file export. Load must run InitList first, because it creates _dtList, which
' every search, report and export reads; InitVal then sets the default filters. A search clears
' and refills _dtList in place, so the grid, bound once, sees new rows without rebinding. Row
' actions change the schedule date or delete the selected order, and they are enabled from the
' focused row's end and delete dates.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraReports.UI

Public Class frmEOrder_SummaryListing

    ''' <summary>
    ''' Order rows the grid shows. It is created only in InitList with a fixed schema and is
    ''' afterwards only cleared and refilled, never replaced, so the grid binding set in
    ''' DoSch_TransAll stays valid.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass

    ''' <summary>
    ''' Disposes _gcClass and sets it to Nothing, so a later pass through this handler finds Nothing
    ''' and does nothing.
    ''' </summary>
    Private Sub frmEOrder_OrderListing_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not (_gcClass Is Nothing) Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' InitList must come before InitVal and any button use, since it builds _dtList. Each report
    ''' control is shown only when the user's report-level bit mask holds the matching flag; e.g. a
    ''' level with only the export flag shows the export label, combo and button but hides manage
    ''' and design.
    ''' </summary>
    Private Sub frmEOrder_OrderListing_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitList()
        InitVal()

        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    ''' <summary>
    ''' Builds the data set that design and print hand to the report: TCompany from the database
    ''' with the server time and the logged-on user name added as columns, a copy of the grid rows
    ''' named ItemTransactionList, and ReportInfo with one row of titles and the searched date
    ''' range. Report layouts refer to these table and column names.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsData As New DataSet
        Dim sSQL As String = ""
        Dim dtTbl As DataTable
        Dim dtRow As DataRow

        ' Single quotes in the user name are doubled so the name stays one SQL string literal;
        ' e.g. a'b becomes a''b.
        sSQL += " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf

        mdSQLFillData(sSQL, dsData, Nothing)

        ' Tables(0) is the first result set the query returned; it is renamed here so reports can
        ' find it as TCompany.
        dsData.Tables(0).TableName = "TCompany"

        ' A copy is added because a DataTable can belong to only one DataSet. Adding _dtList
        ' itself would tie it to this set, and the next report call would then fail when it tried
        ' to add the table again.
        dsData.Tables.Add(_dtList.Copy())
        dsData.Tables(1).TableName = "ItemTransactionList"


        'create datatable
        dsData.Tables.Add("ReportInfo")
        dsData.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsData.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsData.Tables("ReportInfo").Columns.Add("SearchingDate")
        dtTbl = dsData.Tables("ReportInfo")

        'row 0
        dtRow = dtTbl.NewRow
        dtRow("SummaryReportName") = "Pre Order Listing"
        dtRow("DetailReportName") = "Pre Order Listing"
        ' Reads the pickers when the report is built, in dd/MM/yyyy form, giving text such as
        ' "From Date 01/02/yyyy To 28/02/yyyy".
        dtRow("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        dtTbl.Rows.Add(dtRow)

        Return dsData
    End Function

    ''' <summary>
    ''' Design needs only the schema, so this checks the column count rather than rows, and a layout
    ''' can be designed with an empty result. Nothing is loaded if the user cancels report
    ''' selection.
    ''' </summary>
    Private Sub btReportDesign_Click(sender As Object, e As EventArgs) Handles btReportDesign.Click
        Dim dlg As clsRptDesigner
        Dim dsData As DataSet

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        dlg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderSummaryList, 0)

        If dlg.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If

        dsData = Me.ReportDataSet
        dlg.Run(dsData)
    End Sub

    ''' <summary>
    ''' Needs at least one row. After the user picks a stored report, it loads that layout, binds it
    ''' to a fresh ReportDataSet and opens a preview; cancelling selection ends the click.
    ''' </summary>
    Private Sub btReportPrint_Click(sender As Object, e As EventArgs) Handles btReportPrint.Click
        Dim dlg As clsRptDesigner
        Dim XtraReport As DevExpress.XtraReports.UI.XtraReport
        Dim dsData As DataSet

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        dlg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderSummaryList, 0)

        If dlg.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If

        XtraReport = dlg.LoadRpt()
        dsData = Me.ReportDataSet
        XtraReport.DataSource = dsData
        XtraReport.ShowPreview()
    End Sub

    ''' <summary>
    ''' Opens the selection dialog in manage mode only when at least one stored report of this type
    ''' exists; with none, the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto


        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeEorderSummaryList)

        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeEorderSummaryList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the fixed column schema of _dtList and the matching grid columns. The grid's column
    ''' order follows these calls, not the table's order. The Str text columns are written by
    ''' LVRefreshHeader from the numeric code columns beside them.
    ''' </summary>
    Sub InitList()
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways
        gvList.OptionsView.ColumnAutoWidth = False

        _dtList = New DataTable
        _dtList.Columns.Add("odrtrnhdrid", Type.GetType("System.Int64"))
        _dtList.Columns.Add("odrtrnhdrCreateDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("odrtrnhdrRcpStr", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrSchdDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("odrtrnhdrSchdType", Type.GetType("System.Int32"))
        _dtList.Columns.Add("odrtrnhdrSchdTypeStr", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrGrossAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrTaxAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrSvcAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrTotalAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrRounding", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrDvCharges", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrRoundAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrPymAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("odrtrnhdrTableNo", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrName", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrEmail", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrPhoneNo", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrFullAddr", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrMemo", Type.GetType("System.String"))
        _dtList.Columns.Add("pymtypeName", Type.GetType("System.String"))
        _dtList.Columns.Add("paymentRefId", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrDvType", Type.GetType("System.Int32"))
        _dtList.Columns.Add("odrtrnhdrDvTypeStr", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrDvRefNo", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtrnhdrEndDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("odrtrnhdrIsRefund", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("odrtrnhdrDeleteDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("odrtrnhdrDeleteUser", Type.GetType("System.String"))

        ' The id and the two numeric code columns pass False as the fourth argument and keep their
        ' field names as captions; their readable form is in the Str columns.
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrid", "odrtrnhdrid", False, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrCreateDate", "Create Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrRcpStr", "Receipt No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSchdDate", "Schedule Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSchdType", "odrtrnhdrSchdType", False, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSchdTypeStr", "Schedule Type", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        ' Money columns use a two-decimal thousands format with its own negative section and
        ' request a Sum summary; e.g. 1234.5 shows as 1,234.50 and -1234.5 as -1,234.50.
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrGrossAmt", "Gross Amount", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrTaxAmt", "Tax Amount", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrSvcAmt", "Service Charges", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrTotalAmt", "Total Amount", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrRounding", "Rounding", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDvCharges", "Delivery Charges", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrRoundAmt", "Round Amount", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrPymAmt", "Paid Amount", True, False, "#,##0.00;-#,##0.00", DevExpress.Data.SummaryItemType.Sum, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrTableNo", "Table No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrName", "Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrEmail", "Email", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrPhoneNo", "Phone No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrFullAddr", "Address", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrMemo", "Memo", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "pymtypeName", "Payment Method", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "paymentRefId", "Payment Ref No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDvType", "odrtrnhdrDvType", False, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDvTypeStr", "Delivery Type", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDvRefNo", "Delivery Ref No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrIsRefund", "Is Refund", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrEndDate", "End Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDeleteDate", "Delete Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtrnhdrDeleteUser", "Delete User", True, False, "", DevExpress.Data.SummaryItemType.None, True)
    End Sub

    Private Sub InitVal()
        Dim dt As Date

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' The default range is the whole current month: from the 1st to the day before next
        ' month's 1st, e.g. the 1st to the 30th in a 30-day month.
        dt = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dt
        dpTo.Value = dt.AddMonths(1).AddDays(-1)

        ' ValueMember is the numeric id because DoSch_TransAll puts the checked ids straight into
        ' an SQL IN list. All types start checked, so the first search covers every type.
        cbSchdType.Properties.DataSource = InitSchdType()
        cbSchdType.Properties.ValueMember = "id"
        cbSchdType.Properties.DisplayMember = "name"
        cbSchdType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbSchdType.CheckAll()

        ' Item order matters: DoSch_TransAll treats index 0 as no end and no delete date, index 1
        ' as an end date but no delete date, and index 2 adds no claim filter.
        cbView.Items.AddRange(New Object() {"Non Claim", "Claimed", "ALL"})
        cbView.SelectedIndex = 0

        ' btExport_Click compares cbExport.Text with these exact strings, so the spellings must
        ' match its branches; with nothing chosen no branch runs.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    ''' <summary>
    ''' Ids 1 to 4 and their names match the text LVRefreshHeader writes for odrtrnhdrSchdType, so
    ''' the two must be changed together. AcceptChanges leaves the rows Unchanged rather than Added.
    ''' </summary>
    Private Function InitSchdType() As DataTable
        Dim dtTbl As DataTable
        Dim dtRow As DataRow

        dtTbl = New DataTable
        dtTbl.Columns.Add("id", Type.GetType("System.Int32"))
        dtTbl.Columns.Add("name", Type.GetType("System.String"))

        dtRow = dtTbl.NewRow
        dtRow("id") = 1
        dtRow("name") = "Dine In"
        dtTbl.Rows.Add(dtRow)

        dtRow = dtTbl.NewRow
        dtRow("id") = 2
        dtRow("name") = "Take Away"
        dtTbl.Rows.Add(dtRow)

        dtRow = dtTbl.NewRow
        dtRow("id") = 3
        dtRow("name") = "Delivery"
        dtTbl.Rows.Add(dtRow)

        dtRow = dtTbl.NewRow
        dtRow("id") = 4
        dtRow("name") = "Scan And Order"
        dtTbl.Rows.Add(dtRow)

        dtTbl.AcceptChanges()

        Return dtTbl
    End Function

    ''' <summary>
    ''' Builds the WHERE clause from the merchant code and the filters, refills _dtList, converts
    ''' codes and dates for display, and binds the grid on first use. Only settled orders are kept:
    ''' those with a zero payment amount or with a payment completion date.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim sSQL As String = ""
        Dim sCond As String = ""
        Dim SQLConn As clsSQLConn

        sCond &= " WHERE odrmchhdrCode='" & Replace(gszEOderMchtCode, "'", "''") & "' AND (odrtrnhdrPymAmt=0 OR paymentCompleteDate is not null)"

        ' The stored schedule date is moved forward eight hours before comparing. BETWEEN includes
        ' both ends, and the upper bound is one day after dpTo, so schedules on the dpTo day
        ' itself fall inside.
        sCond &= " AND " & _
                " DATEADD(HOUR,8,odrtrnhdrSchdDate) BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & _
                " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False) & _
                " "

        If cbView.SelectedIndex = 0 Then
            If sCond <> "" Then
                sCond = sCond & " AND "
            End If
            sCond = sCond & "odrtrnhdrDeleteDate is null AND odrtrnhdrEndDate is null"
        ElseIf cbView.SelectedIndex = 1 Then
            If sCond <> "" Then
                sCond = sCond & " AND "
            End If
            sCond = sCond & "odrtrnhdrDeleteDate is null AND odrtrnhdrEndDate is not null"
        End If

        ' When EditValue is Nothing or empty, which is the case with no type checked, no type
        ' filter is added, so unchecking every type returns all types. Otherwise the checked ids
        ' go into the IN list, e.g. "1, 3" gives odrtrnhdrSchdType in (1, 3).
        If Not cbSchdType.EditValue Is Nothing Then
            If cbSchdType.EditValue <> "" Then
                If sCond <> "" Then
                    sCond = sCond & " AND "
                End If

                sCond += "odrtrnhdrSchdType in (" & cbSchdType.EditValue & ")"
            End If
        End If

        ' The id follows the schedule date in ORDER BY so orders with the same date keep a fixed
        ' order.
        sSQL = "SELECT * FROM VOdrTrnHdrMapPym " & sCond & " ORDER BY odrtrnhdrSchdDate, odrtrnhdrid"
        ' The wait cursor is turned off only at LOADEXIT, which both the success and the error
        ' path reach. _dtList is cleared rather than recreated, so its schema and grid binding
        ' survive.
        mdUtil.mdWait(True)
        _dtList.Clear()

        Try
            SQLConn = New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))

            ' Using disposes the connection after the fill, even when FillData throws.
            Using SQLConn
                SQLConn.FillData(sSQL, _dtList, Nothing)
            End Using
        Catch ex As Exception
            ' A failed query is logged and skips the display refresh and binding. Because _dtList
            ' was already cleared, the grid is left empty.
            clsCommon.LogException("frmEOrder_SummaryListing.DoSch_TransAll ", ex)
            GoTo LOADEXIT
        End Try

        LVRefreshHeader()

        ' Bound once; later searches refill the same table the grid already shows.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        gvList.BestFitColumns()

LOADEXIT:
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Runs once per fill. It turns the schedule and delivery codes into text and converts the
    ''' create, end and delete dates to local time. A code outside the listed values leaves its text
    ''' column as the fill left it. AcceptChanges at the end keeps these display edits from counting
    ''' as pending changes.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim dtRow As DataRow
        Dim i As Integer
        Dim dou As Double

        For i = 0 To _dtList.Rows.Count - 1
            dtRow = _dtList.Rows(i)

            dou = mdVal(dtRow("odrtrnhdrSchdType"))
            If dou = 0 Then
                dtRow("odrtrnhdrSchdTypeStr") = "Non"
            ElseIf dou = 1 Then
                dtRow("odrtrnhdrSchdTypeStr") = "Dine In"
            ElseIf dou = 2 Then
                dtRow("odrtrnhdrSchdTypeStr") = "Take Away"
            ElseIf dou = 3 Then
                dtRow("odrtrnhdrSchdTypeStr") = "Delivery"
            ElseIf dou = 4 Then
                dtRow("odrtrnhdrSchdTypeStr") = "Scan And Order"
            End If

            dou = mdVal(dtRow("odrtrnhdrDvType"))
            If dou = 0 Then
                dtRow("odrtrnhdrDvTypeStr") = ""
            ElseIf dou = 1 Then
                dtRow("odrtrnhdrDvTypeStr") = "Teleport"
            End If

            ' The create date is converted without a DBNull check, so every row must have one; the
            ' end and delete dates are checked first. ToLocalTime treats a value of Unspecified
            ' kind as UTC, and a second pass over the same rows would shift the times again.
            dtRow("odrtrnhdrCreateDate") = CDate(dtRow("odrtrnhdrCreateDate")).ToLocalTime
            If dtRow("odrtrnhdrEndDate") IsNot DBNull.Value Then
                dtRow("odrtrnhdrEndDate") = CDate(dtRow("odrtrnhdrEndDate")).ToLocalTime
            End If

            If dtRow("odrtrnhdrDeleteDate") IsNot DBNull.Value Then
                dtRow("odrtrnhdrDeleteDate") = CDate(dtRow("odrtrnhdrDeleteDate")).ToLocalTime
            End If
        Next

        _dtList.AcceptChanges()
    End Sub

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Does nothing when there are no rows or no format is chosen. Each branch sets the dialog's
    ''' filter for its format and then exports the grid control, not _dtList, so the file follows
    ''' the grid's view.
    ''' </summary>
    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        Dim dlg As New SaveFileDialog
        Dim sExportFile As String

        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sExportFile = dlg.FileName
            gcList.ExportToCsv(sExportFile)
        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sExportFile = dlg.FileName
            gcList.ExportToPdf(sExportFile)
        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sExportFile = dlg.FileName
            gcList.ExportToText(sExportFile)
        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sExportFile = dlg.FileName
            gcList.ExportToXls(sExportFile)
        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sExportFile = dlg.FileName
            gcList.ExportToXlsx(sExportFile)
        End If
    End Sub


    ''' <summary>
    ''' Delete and schedule change are enabled only for a row with neither an end date nor a delete
    ''' date. Both are disabled first, so a row that fails the check, or a handle with no data row,
    ''' leaves them off. With zero rows the method returns before this, and the buttons keep their
    ''' last state.
    ''' </summary>
    Private Sub gvList_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvList.FocusedRowChanged
        Dim dtRow As DataRow


        If gvList.RowCount = 0 Then
            Exit Sub
        End If

        btChgSchd.Enabled = False
        btMarkDelete.Enabled = False

        dtRow = gvList.GetDataRow(e.FocusedRowHandle)
        If dtRow Is Nothing Then
            Exit Sub
        End If

        If dtRow("odrtrnhdrEndDate") Is DBNull.Value AndAlso dtRow("odrtrnhdrDeleteDate") Is DBNull.Value Then
            btMarkDelete.Enabled = True
            btChgSchd.Enabled = True
        End If
    End Sub

    Private Sub btChgSchd_Click(sender As Object, e As EventArgs) Handles btChgSchd.Click
        Dim dtRow As DataRow
        Dim dlg As dlgEOrder_ScheduleEdit

        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        ' Acts on the first selected row and passes only its id to the dialog.
        dtRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
        dlg = New dlgEOrder_ScheduleEdit
        dlg._lID = CLng(dtRow("odrtrnhdrid"))
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' Updates only the local grid row after OK; no AcceptChanges follows, so the row stays
        ' Modified.
        dtRow("odrtrnhdrSchdDate") = dlg._dateNewSchd
    End Sub

    ''' <summary>
    ''' Handles btMarkDelete. After a Yes, asks the API to set the order's delete date and removes
    ''' the selection from the grid only when the call returns True. An exception is shown in a
    ''' message box, and the row stays.
    ''' </summary>
    Private Sub btMarkClaimed_Click(sender As Object, e As EventArgs) Handles btMarkDelete.Click
        Dim dtRow As DataRow
        Dim sMsg As String = ""
        Dim enumType As enumEOrder_SetTransDate

        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        dtRow = gvList.GetDataRow(gvList.GetSelectedRows(0))

        enumType = enumEOrder_SetTransDate.DeleteDate
        sMsg = "Are you sure to Delete this order?"

        If MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Try
                If clsApiSvc.SetTrnHdrDate(CStr(dtRow("odrtrnhdrid")), enumType) Then
                    gvList.DeleteSelectedRows()
                End If
            Catch ex As Exception
                MsgBox("Error : " + ex.Message)
            End Try
        End If
    End Sub
End Class
