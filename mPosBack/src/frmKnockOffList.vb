' Lists knock-off documents from the VTrnKnkOff view, filtered by branch, search text and date
' range, in a read-only grid, and opens dlgKnockoffInv to add or view one. The Load handler calls
' InitList, which creates the shared _dtList table that DispDetail fills and that print, design
' and export all read. A full search (DispDetail(0)) also records its WHERE text in _szCondition
' and its dates in _dateFrom/_dateTo, and ReportDataSet later reuses them. So the reports reflect
' the last search that was run, not whatever the filter controls show now.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports System.IO

Public Class frmKnockOffList

    ''' <summary>
    ''' Backing table for the grid; it has no columns until the first search fills it, which is what
    ''' the print and design guards test.
    ''' </summary>
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass
    Public _nknockoffid As Integer = 0
    ''' <summary>
    ''' Dates of the last full search; they only feed the SearchingDate caption of the report, and
    ''' stay at Today until a search runs.
    ''' </summary>
    Dim _dateFrom As Date = Today
    Dim _dateTo As Date = Today
    ''' <summary>
    ''' WHERE body, without the keyword, of the last full search; ReportDataSet uses it to filter
    ''' VTrnKnkOffMapPym, and while it is empty that view is read unfiltered.
    ''' </summary>
    Dim _szCondition As String = ""


    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(frmKnockOffList))


        ' Head-quarter users get a branch picker with an "(All)" entry; other users see no picker,
        ' and DispDetail filters on their own gnBchid instead.
        If gnBchid = 9999 Then        'Head Quarter
            Dim dsQuery As New DataSet
            Dim szSQL As String = _
                 " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where " _
              & " bchid=" & gnBchid _
              & " and bchinfoActive=1; "
            Call mdSqlComm.mdSQLFillData(szSQL, dsQuery, Nothing)

            Dim row As DataRow
            ' The "(All)" row has id -1 and no code, and it is inserted at position 0 so that it
            ' is listed first; EditValue -1 below preselects it.
            row = dsQuery.Tables(0).NewRow()
            row("bchinfoid") = -1
            row("bchinfoName") = "(All)"
            dsQuery.Tables(0).Rows.InsertAt(row, 0)

            sluBch.Properties.DataSource = dsQuery.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoName"

            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, _
                                                    "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), _
                                                     True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, _
                                                    "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), _
                                                    True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            sluBch.EditValue = -1

        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        Call InitList()
        ' Each flag is masked out of the user's report level; a nonzero result converts to True,
        ' so a button shows only when the level contains that bit.
        btReportManage.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport
        btReportDesign.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport
        lbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        cbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        btExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
    End Sub
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' Refuses to open the designer before any search, because the report dataset copies
        ' _dtList and would carry no columns to design against.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim cRptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptKnockOffList, 0)

        If Not cRptDes.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        Call cRptDes.Run(ReportDataSet)

    End Sub
    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim cRptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptKnockOffList, 0)

        If Not cRptDes.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        ' The stored layout is bound to a freshly built dataset, so the linked-payment table is
        ' re-read from the database at print time.
        Dim rpt As XtraReport = cRptDes.LoadRpt
        rpt.DataSource = ReportDataSet()
        DevExpress.XtraReports.UI.XtraReportExtensions.ShowPreview(rpt)

    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, _
            ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = _
            System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        ' The manage dialog opens only when at least one stored layout of this report type exists;
        ' with none, the click does nothing.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptKnockOffList)
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dl As New dlgRptSelect

            dl._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptKnockOffList
            dl._dsXmlSto = dsXmlSto
            dl._Action = dlgRptSelect.enumAction.Manage


            If dl.ShowDialog(Me) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds four tables, TCompany, VTrnKnkOffMapPym, VTrnKnkOff and ReportInfo, in that order;
    ''' the first two are renamed by index, so the order of the two SELECTs in the batch must match.
    ''' Single quotes in the user name are doubled so that a name such as O'Neil stays a valid SQL
    ''' literal.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim szSQL As String
        Dim ds As New DataSet
        Dim szWhere As String = ""

        If _szCondition <> "" Then
            szWhere = " WHERE " & _szCondition
        End If

        szSQL = ""
        szSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        szSQL &= " SELECT *  from VTrnKnkOffMapPym " & szWhere & vbCrLf

        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "VTrnKnkOffMapPym"

        ' A copy is added, so later grid refreshes do not alter a dataset a report already holds.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(2).TableName = "VTrnKnkOff"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        Dim row As DataRow
        row = ds.Tables("ReportInfo").NewRow
        row("SummaryReportName") = "Summary Knock Off Report "
        row("DetailReportName") = "Details Knock Off Report "
        ' Uses the dates saved at the last search rather than the current pickers, formatted
        ' day/month/year.
        row("SearchingDate") = _
              "From Date " & Format(_dateFrom, "dd/MM/yyyy") & _
              " To " & Format(_dateTo, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(row)

        ReportDataSet = ds

    End Function

    ''' <summary>
    ''' Creates a fresh, empty table and the grid helper; the table is attached to the grid only
    ''' later, by the first DispDetail call.
    ''' </summary>
    Public Sub InitList()
        _dtList = New DataTable
        _gcClass = New clsGcClass(gcList, Me.Name, "VTrnKnkOff", "", "")
        ' The grid is read-only, so records can be changed only through dlgKnockoffInv.
        gvList.OptionsBehavior.Editable = False
        Call InitVal()
    End Sub

    Private Sub InitVal()
        Dim _dtTemp As Date
        ' The From picker defaults to the first day of the current month at midnight; the To
        ' picker keeps its own default.
        _dtTemp = New Date(Today.Year, Today.Month, 1, 0, 0, 0)
        dpFrom.Value = _dtTemp
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' With typing disabled, cbExport can hold only these five strings, which btExport_Click
        ' compares exactly.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

    End Sub

    ''' <summary>
    ''' With a nonzero id it refreshes one record: it queries only that id, removes any matching row
    ''' and lets the fill add the new one, leaving the saved search state and the other rows
    ''' untouched. With id 0 it builds the full filter, saves it for the reports, clears the table
    ''' and reloads it.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        Dim szSQL As String
        Dim szSearch As String
        Dim szCondition As String = ""
        Dim index As Integer

        If id <> 0 Then
            If szCondition <> "" Then
                szCondition &= " AND "
            End If
            szCondition &= "trnknkoffid=" & id
        Else

            If gnBchid = 9999 Then
                ' -1 is the "(All)" entry, so no branch filter is added.
                If sluBch.EditValue <> -1 Then
                    If szCondition <> "" Then
                        szCondition &= " AND "
                    End If
                    szCondition += "bchid=" & sluBch.EditValue
                End If

            Else
                If szCondition <> "" Then
                    szCondition &= " AND "
                End If
                szCondition &= "bchid=" & gnBchid
            End If

            If Trim(cbSch.EditValue) <> "" Then
                If szCondition <> "" Then
                    szCondition &= " AND "
                End If
                szSearch = cbSch.EditValue
                ' The search text matches either the customer display name or the document number,
                ' and new texts are kept in the dropdown as a history.
                szCondition &= " (cstDispName LIKE N'" & mdSQLMakeSearchString(szSearch) & "' OR"

                szCondition &= " trnknkoffDocNo LIKE N'" & mdSQLMakeSearchString(szSearch) & "') "

                If cbSch.Properties.Items.Contains(szSearch) = False Then
                    cbSch.Properties.Items.Add(szSearch)
                End If

            End If

            If szCondition <> "" Then
                szCondition &= " AND "
            End If
            ' The upper bound is one day after the To date, so documents stamped later in the To
            ' day still fall inside; with To on day 10, the bound becomes day 11.
            szCondition &= "trnknkoffDocDate between " _
                   & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) _
                   & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False)

            _dateFrom = dpFrom.Value
            _dateTo = dpTo.Value

            _szCondition = szCondition

            ' Clearing keeps the same table object, so the grid binding survives and rows from the
            ' previous search disappear.
            _dtList.Clear()

        End If

        If szCondition <> "" Then
            szCondition = " WHERE " & szCondition
        End If

        szSQL = " SELECT * FROM  VTrnKnkOff " & szCondition

        If id <> 0 Then
            ' Removing the old copy first stops a refreshed record from appearing twice; for a new
            ' record nothing matches and the fill simply appends it.
            For index = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(index).Item("trnknkoffid") = id Then
                    _dtList.Rows.RemoveAt(index)
                    Exit For
                End If
            Next
        End If

        mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)

        ' The grid is bound only once; later fills change the same table in place.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        gvList.Columns("trnknkoffDocNo").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Call DispDetail(0)
    End Sub

    ''' <summary>
    ''' The dialog starts with id 0; on OK it leaves the saved record's id in _nknkoffid, which is
    ''' loaded on its own without rerunning the search.
    ''' </summary>
    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click

        Dim dlg As New dlgKnockoffInv

        dlg._nknkoffid = 0
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Call DispDetail(dlg._nknkoffid)
        End If

    End Sub

    ''' <summary>
    ''' Opens the first selected row; after OK the full search is rerun from the current filter
    ''' controls, which also updates the saved report condition.
    ''' </summary>
    Private Sub btView_Click(sender As System.Object, e As System.EventArgs) Handles btView.Click
        Dim logTbl As New DataTable
        Dim selRow As DataRow
        Dim dlg As dlgKnockoffInv

        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If
        selRow = gvList.GetDataRow(gvList.GetSelectedRows(0))


        dlg = New dlgKnockoffInv
        dlg._nknkoffid = selRow("trnknkoffid")
        dlg._nBchid = selRow("bchid")
        dlg._nKnkOffType = selRow("trnknkoffType")


        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Call DispDetail(0)
        End If

    End Sub

    ''' <summary>
    ''' Exports the grid as displayed, not the raw table; if cbExport is empty or holds some other
    ''' text, no branch matches and nothing happens.
    ''' </summary>
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim dlg As New SaveFileDialog
        If cbExport.Text = "CSV" Then

            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            ' The save dialog is owned by this form's Owner; cancelling ends the export without
            ' writing anything.
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim nmFl As String = dlg.FileName
            gcList.ExportToCsv(nmFl)

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim nmFl As String = dlg.FileName
            gcList.ExportToPdf(nmFl)

        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim nmFl As String = dlg.FileName
            gcList.ExportToText(nmFl)

        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim nmFl As String = dlg.FileName
            gcList.ExportToXls(nmFl)

        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim nmFl As String = dlg.FileName
            gcList.ExportToXlsx(nmFl)
        End If
    End Sub


End Class
