' Lists stock adjustment detail rows for a chosen date range, optionally narrowed by branch and by
' a search text, and lets the user export the grid or print, design and manage report layouts for
' the result. On load the branch picker is set up (only for branch 9999) and InitList prepares an
' empty `_dtList` and the grid. Each search runs DispDetail, which builds a WHERE clause, refills
' `_dtList` and binds it to the grid on the first fill. The report buttons call ReportDataSet,
' which packages a copy of `_dtList` with company data and a header row. Export writes whatever
' the grid currently shows.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Public Class frmStoAdjustDetailList
    ''' <summary>
    ''' Created empty by InitList and then cleared and refilled by DispDetail, so the grid keeps the
    ''' same bound table; it has no columns until the first search.
    ''' </summary>
    Dim _dtList As DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Default to today and are overwritten with the picker values at each search, so report
    ''' headers show the last searched range rather than what the pickers show now.
    ''' </summary>
    Dim _dateFrom As DateTime = Today
    Dim _dateTo As DateTime = Today

    ''' <summary>
    ''' Releases the grid helper built in InitList; the Nothing check avoids a second dispose.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(frmStoAdjustDetailList))

        ' Only branch 9999 gets a branch picker; every other branch hides it, and DispDetail then
        ' always filters by its own `gnBchid`.
        If gnBchid = 9999 Then
            Dim _dr As DataRow
            Dim _ds As New DataSet
            Dim strSQL As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(strSQL, _ds, Nothing)

            ' The inserted row with id -1 is put first and acts as "no branch filter"; DispDetail
            ' skips the bchid clause when this value is selected.
            _dr = _ds.Tables(0).NewRow
            _dr("bchinfoid") = -1
            _dr("bchinfoCode") = "(All)"
            _dr("bchinfoName") = "(All)"
            _ds.Tables(0).Rows.InsertAt(_dr, 0)
            sluBch.Properties.DataSource = _ds.Tables(0)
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

        '----------Call Program Function----------
        InitList()

        ' Each button shows only when its permission bit is set in `glUsrRptLevel`: the bitwise
        ' And gives a nonzero value, and CBool turns that into True.
        btReportManage.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = CBool(glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
    End Sub

    ''' <summary>
    ''' Builds three tables for the report engine: TCompany with the server time and the logged-on
    ''' user name, VStoAdtFull as a copy of the list, and ReportInfo with one header row. Doubling
    ''' the single quotes keeps a user name such as O'Neil inside its SQL literal.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim _ds As New DataSet
        Dim strSQL As String = ""
        strSQL += " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbNewLine

        mdSQLFillData(strSQL, _ds, Nothing)

        _ds.Tables(0).TableName = "TCompany"
        ' A copy is added because a DataTable can belong to only one DataSet; adding `_dtList`
        ' itself would tie it to this set and fail on the next report call.
        _ds.Tables.Add(_dtList.Copy)
        _ds.Tables(_ds.Tables.Count - 1).TableName = "VStoAdtFull"

        _ds.Tables.Add("ReportInfo")
        _ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        _ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        _ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        Dim _dr As DataRow = _ds.Tables("ReportInfo").NewRow

        _dr("SummaryReportName") = "Summary Stock Adjustment Report"
        _dr("DetailReportName") = "Details Stock Adjustment Report"
        ' Formats the dates from the last search as dd/MM/yyyy, giving the text "From Date
        ' dd/MM/yyyy To dd/MM/yyyy".
        _dr("SearchingDate") = "From Date " & Format(_dateFrom, "dd/MM/yyyy") & " To " & Format(_dateTo, "dd/MM/yyyy")
        _ds.Tables("ReportInfo").Rows.Add(_dr)

        Return _ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' A column count of zero means no search has run since InitList; a search that returns no
        ' rows still has columns and passes this check.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim _xrpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockAdjustmentDetail, 0)
        ' The user picks a stored layout; cancelling returns False and nothing runs.
        If _xrpt.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        _xrpt.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim _xrpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockAdjustmentDetail, 0)
        If _xrpt.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' Loads the chosen layout and binds it to a freshly built dataset, so the preview reflects
        ' the current list.
        Dim x As DevExpress.XtraReports.UI.XtraReport = _xrpt.LoadRpt
        x.DataSource = ReportDataSet()
        x.ShowPreview()
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        ' The management dialog opens only when at least one layout of this report type is stored.
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockAdjustmentDetail)
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim frm As New dlgRptSelect
            frm._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockAdjustmentDetail
            frm._dsXmlSto = ds
            frm._Action = dlgRptSelect.enumAction.Manage
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
        End If
    End Sub

    Sub InitList()
        _dtList = New DataTable
        _gcClass = New clsGcClass(gcList, Me.Name, "VStoAdtDtl", "", "")

        ' Footer sums are set only for columns the grid actually has: quantity with up to four
        ' decimals and line amount as currency with two decimals.
        If gvList.Columns.ColumnByFieldName("stoadtdtlQty") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "stoadtdtlQty", "{0:##0.####}")
        If gvList.Columns.ColumnByFieldName("stoadtdtlLineAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "stoadtdtlLineAmt", "{0:c2}")

        gvList.OptionsBehavior.Editable = False
        gvList.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways

        InitVal()
    End Sub

    ''' <summary>
    ''' These export names must match exactly the strings compared in btExport_Click. Disabling text
    ''' editing limits the user to these five values.
    ''' </summary>
    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause from the branch, the date range and the optional search text, then
    ''' reloads `_dtList` from VStoAdtDtl. The wait cursor is always cleared in Finally, even after
    ''' an error.
    ''' </summary>
    Private Sub DispDetail()
        '------------------------------
        Dim strSQL As String
        '------------------------------
        Dim strFil As String
        '------------------------------

        strFil = ""
        mdUtil.mdWait(True)

        Try
            '------------------------------
            If gnBchid = 9999 Then
                ' When the picker is empty or shows "(All)" (-1), no branch clause is added.
                If sluBch.EditValue IsNot Nothing AndAlso sluBch.EditValue <> -1 Then
                    If strFil <> "" Then
                        strFil &= " AND "
                    End If
                    strFil += "bchid=" & sluBch.EditValue
                End If
            Else
                If strFil <> "" Then
                    strFil &= " AND "
                End If
                strFil &= "bchid=" & gnBchid
            End If

            ' Captured here so ReportDataSet uses the range of the search that produced the rows.
            _dateFrom = dpFrom.Value
            _dateTo = dpTo.Value

            '----------
            _dtList.Clear()
            '----------
            If strFil <> "" Then strFil &= " AND "
            ' Adding one day lets rows dated on the To day match; e.g. From 01/03/2024 To
            ' 05/03/2024 gives a range ending before 06/03/2024. The date clause is always added, so
            ' the query always has a WHERE.
            strFil &= "stoadthdrDocDate >= " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND stoadthdrDocDate < " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False)
            '----------
            If txtSchVal.Text.Trim() <> "" Then
                If strFil <> "" Then
                    strFil &= " AND "
                End If
                ' The three LIKE tests are wrapped in parentheses so their ORs stay grouped and do
                ' not bypass the branch and date conditions joined by AND.
                strFil &= " (stoadthdrRefDocNo LIKE '" & mdSqlTSql.mdSQLMakeSearchString(txtSchVal.Text.Trim()) & "' OR "
                strFil &= " stoadthdrRefNo LIKE '" & mdSqlTSql.mdSQLMakeSearchString(txtSchVal.Text.Trim()) & "' OR "
                strFil &= " stoitmCode LIKE '" & mdSqlTSql.mdSQLMakeSearchString(txtSchVal.Text.Trim()) & "') "
            End If
            '----------
            If strFil <> "" Then
                ' Because the date clause is always present, this prefix is always applied.
                strFil = "WHERE " & strFil
            End If
            '----------
            strSQL = " SELECT * FROM VStoAdtDtl " & strFil
            Using sqlDB As New clsSQLConn(mdGetSQLConnectString)
                sqlDB.FillData(strSQL, _dtList, Nothing)
                ' The table is bound only once; later searches refill the same object, and the
                ' grid picks up the new rows through the existing binding.
                If gcList.DataSource Is Nothing Then
                    gcList.DataSource = _dtList
                End If
            End Using
        Catch ex As Exception
            ' Failures are logged and shown, and the list keeps whatever state the failed fill
            ' left it in.
            clsCommon.LogException("frmStoAdjustDetailList.DispDetail.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            mdUtil.mdWait(False)
        End Try
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim sFileName As String

        ' An empty result exports nothing and shows no message.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim SaveFileDialog As New SaveFileDialog

        ' Each format follows the same steps: ask for a path, stop on Cancel, then export the
        ' grid. If no format is selected, none of the branches match and nothing happens.
        If cbExport.Text = "CSV" Then
            SaveFileDialog.RestoreDirectory = False
            SaveFileDialog.DefaultExt = "*.csv"
            SaveFileDialog.Filter = "CSV File|*.csv"
            If SaveFileDialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFileName = SaveFileDialog.FileName
            gcList.ExportToCsv(sFileName)
        ElseIf cbExport.Text = "PDF" Then
            SaveFileDialog.RestoreDirectory = False
            SaveFileDialog.DefaultExt = "*.PDF"
            SaveFileDialog.Filter = "PDF File|*.PDF"
            If SaveFileDialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFileName = SaveFileDialog.FileName
            gcList.ExportToPdf(sFileName)
        ElseIf cbExport.Text = "Text" Then
            SaveFileDialog.RestoreDirectory = False
            SaveFileDialog.DefaultExt = "*.TXT"
            SaveFileDialog.Filter = "TXT File|*.TXT"
            If SaveFileDialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFileName = SaveFileDialog.FileName
            gcList.ExportToText(sFileName)
        ElseIf cbExport.Text = "XLS" Then
            SaveFileDialog.RestoreDirectory = False
            SaveFileDialog.DefaultExt = "*.XLS"
            SaveFileDialog.Filter = "XLS File|*.XLS"
            If SaveFileDialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFileName = SaveFileDialog.FileName
            gcList.ExportToXls(sFileName)
        ElseIf cbExport.Text = "XLSX" Then
            SaveFileDialog.RestoreDirectory = False
            SaveFileDialog.DefaultExt = "*.XLSX"
            SaveFileDialog.Filter = "XLSX File|*.XLSX"
            If SaveFileDialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFileName = SaveFileDialog.FileName
            gcList.ExportToXlsx(sFileName)
        End If
    End Sub

End Class
