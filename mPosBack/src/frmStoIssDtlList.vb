' Shows a searchable list of stock issue and receive detail lines, filtered by date range,
' direction, source branch, branch, stock item and reference text, and offers printing, report
' design, report management and file export over it. Load fills the branch and item lookups, then
' InitList builds the shared _dtList table and the grid columns before any search runs. The search
' button calls DispDetail, which builds a query, fills _dtList and has LVRefreshHeader write the
' readable type text. ReportDataSet packages _dtList with company data and the chosen dates for
' the print and design buttons, while export writes the grid as displayed.
#Region "Imports"
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.SearchLookUpEdit
Imports DevExpress.XtraEditors.Controls.SpinEdit
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.GridControl
Imports DevExpress.XtraEditors.Container
Imports DevExpress.XtraEditors.Filtering
Imports DevExpress.XtraEditors.FilterControl
Imports DevExpress.XtraReports.UI
#End Region

Public Class frmStoIssDtlList
#Region "Var"
    ''' <summary>
    ''' Single table behind the grid, the reports and the export; it is created once in InitList and
    ''' refilled in place by DispDetail rather than replaced.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Public _dtSpr As New DataTable
#End Region

#Region "Form Load/Closing"
    ''' <summary>
    ''' Releases the grid helper created in InitList and clears the field so it is not disposed
    ''' twice.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _gcClass Is Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        mdChgCulture(Me, GetType(frmStoIssDtlList))

        Dim dr As DataRow
        Dim ds As DataSet
        Dim strSQL As String

        ds = New DataSet

        ' Two queries in one batch fill two tables in order, so Tables(0) holds the branches and
        ' Tables(1) the active stock items for the current branch.
        strSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; " & vbCrLf
        strSQL &= " Select stoitmid,stoitmCode,stoitmName from TStoItmAcc where  bchid=" & gnBchid & " and stoitmActive=1 order by stoitmName ; " & vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)

        ' Prepends an "(All)" row with id -1, and DispDetail treats -1 as "no filter"; both branch
        ' lookups share this table, so both offer it.
        dr = ds.Tables(0).NewRow
        dr("bchinfoid") = -1
        dr("bchinfoCode") = "(All)"
        dr("bchinfoName") = "(All)"
        ds.Tables(0).Rows.InsertAt(dr, 0)

        'bchid
        sluBch.Properties.DataSource = ds.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoCode"
        sluBch.Properties.TextEditStyle = TextEditStyles.Standard
        ' The branch lookup starts on the current branch, while the source-branch lookup below
        ' starts on -1 so searches are unfiltered by source until the user picks one.
        sluBch.EditValue = gnBchid

        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

        'bchfrom
        sluBchFrom.Properties.DataSource = ds.Tables(0)
        sluBchFrom.Properties.ValueMember = "bchinfoid"
        sluBchFrom.Properties.DisplayMember = "bchinfoCode"
        sluBchFrom.Properties.TextEditStyle = TextEditStyles.Standard
        sluBchFrom.EditValue = -1

        clsDevEx.SearchlookupeditAddColumn(sluBchFromView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchFromView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

        'stoitm
        sluStoitm.Properties.DataSource = ds.Tables(1)
        sluStoitm.Properties.ValueMember = "stoitmid"
        sluStoitm.Properties.DisplayMember = "stoitmName"
        sluStoitm.Properties.TextEditStyle = TextEditStyles.Standard

        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmName", mdGetLangString("Global", "Name", ""), True, False)

        cbView.SelectedIndex = 0

        ' The branch picker is only shown when gnBchid is 9999; DispDetail mirrors this test and
        ' otherwise always restricts the query to gnBchid.
        If gnBchid <> 9999 Then
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitList()

        ' Each button follows one bit of the user's report level, so a level with only the export
        ' bit set shows the export controls but hides manage and design.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

    End Sub
#End Region

#Region "DataSet"
    ''' <summary>
    ''' Builds three tables: TCompany with the server time and the escaped user name added as
    ''' columns, ItemTransactionList, and ReportInfo with one row describing the searched dates; the
    ''' fixed table names are what layouts designed against this data set refer to.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet
        Dim dr As DataRow

        Dim strSQL As String

        ds = New DataSet

        strSQL = ""
        ' Single quotes in the user name are doubled so the name stays one SQL string literal.
        strSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ' A copy is added so the report data set never takes ownership of or alters the table
        ' bound to the grid.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        dr = ds.Tables("ReportInfo").NewRow
        ' The text uses the picker dates as entered, e.g. "From Date 01/03/2024 To 05/03/2024",
        ' even when the grid holds rows from another search.
        dr("SearchingDate") = "From Date " & Strings.Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Strings.Format(dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds

    End Function
#End Region

#Region "Report"
    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim fReportdesign As clsRptDesigner

        ' Checks columns rather than rows, so design can open even when the last search returned
        ' no rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        fReportdesign = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockIssueDetailList, 0)

        ' Stops when the user cancels the report selection.
        If Not fReportdesign.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub

        fReportdesign.Run(ReportDataSet)

    End Sub
    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim frptReportap As clsRptDesigner
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        ' Printing needs at least one fetched row.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        frptReportap = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockIssueDetailList, 0)

        If Not frptReportap.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub

        rpt = frptReportap.LoadRpt
        ' A fresh data set is built for each print, so the preview reflects the grid's current
        ' contents.
        rpt.DataSource = ReportDataSet()

        rpt.ShowPreview()
    End Sub
    ''' <summary>
    ''' Points the print job at the first installed printer.
    ''' </summary>
    Private Sub printingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub
    
    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        Dim fReportdesign As dlgRptSelect

        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockIssueDetailList)
        ' With no stored reports of this type there is nothing to manage, so the dialog is not
        ' shown.
        If ds.Tables("TXmlSto").Rows.Count = 0 Then Exit Sub

        fReportdesign = New dlgRptSelect
        fReportdesign._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockIssueDetailList
        fReportdesign._dsXmlSto = ds
        fReportdesign._Action = dlgRptSelect.enumAction.Manage
        Try
            ' The Finally block disposes the dialog whether it returns Cancel or not.
            If fReportdesign.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Finally
            fReportdesign.Dispose()
        End Try

    End Sub
#End Region

#Region "Grid"
    ''' <summary>
    ''' Starts _dtList with only the computed type-text column, which LVRefreshHeader fills after
    ''' each query, and binds the grid column "Type" to it.
    ''' </summary>
    Private Sub InitList()

        _dtList = New DataTable
        _dtList.Columns.Add("stoisshdrTypeStr", System.Type.GetType("System.String"))

        Dim col As GridColumn

        'Type
        col = gvList.Columns.AddField("stoisshdrTypeStr")
        col.FieldName = "stoisshdrTypeStr" : col.Caption = "Type" : col.Visible = True

        _gcClass = New clsGcClass(gcList, Name, "VStoIssDtl", "", "")

        ' Group footers stay visible and the grid is read-only, since every row comes from a
        ' query.
        gvList.OptionsView.GroupFooterShowMode = GroupFooterShowMode.VisibleAlways
        gvList.OptionsBehavior.Editable = False

        ' Footer totals: line amount in currency with two decimals, quantity as a plain number.
        clsSQLColumn.SetSumColumnFooter(gvList, "stoissdtlLineAmt", "{0:c2}")
        clsSQLColumn.SetSumColumnFooter(gvList, "stoissdtlQty", "{0}")

        ' Export formats are loaded here; the strings must match the branches in btExport_Click
        ' exactly.
        InitVal()

    End Sub
    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

    End Sub

    ''' <summary>
    ''' With an empty id, clears the table and runs a full filtered search; with a document number,
    ''' reloads only the rows for that document and leaves the others in place.
    ''' </summary>
    Private Sub DispDetail(ByVal id As String)
        Dim strSQL As String
        Dim n As Integer

        strSQL = " SELECT * FROM VStoIssDtl "
        If id <> "" Then
            strSQL &= "where stoisshdrRefDocNo='" & Replace(id, "'", "''") & "'"

        Else
            _dtList.Clear()
            ' The upper bound is the day after dpTo and is exclusive, so with dpTo on 05/03 rows
            ' dated anywhere on 05/03 still pass.
            strSQL &= "where stoisshdrDocDate >= " & mdSQLDateTime(dpFrom.Value, False) & " AND stoisshdrDocDate < " & mdSQLDateTime(dpTo.Value.AddDays(1), False)

            ' Any other view text adds no type condition, so both directions are listed.
            If cbView.Text = "Issued" Then
                strSQL &= " AND stoisshdrType=1 "
            ElseIf cbView.Text = "Received" Then
                strSQL &= " AND stoisshdrType=0 "
            End If

            'bchfrom
            If sluBchFrom.EditValue <> -1 Then
                strSQL &= " AND stoisshdrBchid=" & sluBchFrom.EditValue
            End If

            ' Mirrors the Load check: only when gnBchid is 9999 may the user choose a branch, and
            ' -1 there means all branches.
            If gnBchid = 9999 Then
                If sluBch.EditValue <> -1 Then
                    strSQL &= " AND bchid=" & sluBch.EditValue
                End If
            Else
                strSQL &= " AND bchid=" & gnBchid
            End If

            'stockitem
            If sluStoitm.EditValue IsNot Nothing Then
                strSQL &= " AND stoitmid=" & sluStoitm.EditValue
            End If

            ' The parentheses keep the three OR'd reference matches together, so a hit in any one
            ' of them still has to meet every earlier filter.
            If txtSchVal.Text.Trim <> "" Then
                strSQL &= " AND (stoisshdrRefNo LIKE '" & mdSQLMakeSearchString(txtSchVal.Text.Trim) & "' OR "
                strSQL &= " stoisshdrRefDocNo LIKE '" & mdSQLMakeSearchString(txtSchVal.Text.Trim) & "' OR "
                strSQL &= " stoisshdrRefInvNo LIKE '" & mdSQLMakeSearchString(txtSchVal.Text.Trim) & "') "
            End If

        End If

        ' Removes every existing row with this document number, so the refill below does not
        ' leave a second copy of them.
        If id <> "" Then
            For n = _dtList.Rows.Count - 1 To 0 Step -1
                If _dtList.Rows(n).Item("stoisshdrRefDocNo") = id Then
                    _dtList.Rows.RemoveAt(n)
                End If
            Next
        End If

        ' Fills into the existing table, so the earlier Clear (search) or row removal (single
        ' document) decides whether rows are replaced or added.
        mdSQLFillData(strSQL, _dtList, Nothing)

        LVRefreshHeader()

        ' Binding happens only once; later fills show through the same table instance.
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList

    End Sub

    ''' <summary>
    ''' Writes "Received" for type 0 and "Issued" for type 1; other type values keep whatever text
    ''' the row already had.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim dr As DataRow
        Dim n As Integer

        For n = 0 To _dtList.Rows.Count - 1
            dr = _dtList.Rows(n)

            If dr.Item("stoisshdrType") = 0 Then
                dr.Item("stoisshdrTypeStr") = "Received"

            ElseIf dr.Item("stoisshdrType") = 1 Then
                dr.Item("stoisshdrTypeStr") = "Issued"

            End If


        Next

        ' Marks the filled and edited rows as unchanged, so the text written above does not leave
        ' them flagged as modified.
        _dtList.AcceptChanges()

    End Sub
#End Region

#Region "Button"
    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DispDetail("")
    End Sub

    ''' <summary>
    ''' Exports what the grid displays, not the raw table, in the format chosen in cbExport.
    ''' </summary>
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim fd As New SaveFileDialog
        Dim strfile As String

        ' Nothing is written when the last search returned no rows.
        If _dtList.Rows.Count = 0 Then Exit Sub

        ' Each branch shows a save dialog and exits on Cancel; a format text matching no branch
        ' does nothing.
        If cbExport.Text = "CSV" Then
            fd.RestoreDirectory = False
            fd.DefaultExt = "*.csv"
            fd.Filter = "CSV File|*.csv"
            If fd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            strfile = fd.FileName
            gcList.ExportToCsv(strfile)

        ElseIf cbExport.Text = "PDF" Then
            fd.RestoreDirectory = False
            fd.DefaultExt = "*.PDF"
            fd.Filter = "PDF File|*.PDF"

            If fd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            strfile = fd.FileName
            gcList.ExportToPdf(strfile)

        ElseIf cbExport.Text = "Text" Then
            fd.RestoreDirectory = False
            fd.DefaultExt = "*.TXT"
            fd.Filter = "TXT File|*.TXT"
            If fd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            strfile = fd.FileName
            gcList.ExportToText(strfile)

        ElseIf cbExport.Text = "XLS" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.XLS"
            fd.Filter = "XLS File|*.XLS"
            If fd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            strfile = fd.FileName
            gcList.ExportToXls(strfile)

        ElseIf cbExport.Text = "XLSX" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.XLSX"
            fd.Filter = "XLSX File|*.XLSX"
            If fd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            strfile = fd.FileName
            gcList.ExportToXlsx(strfile)

        End If

    End Sub

#End Region

End Class
