' Lists branch purchase receive, return and expense headers from VGRBuffHdr for a date range and
' optional branch, and lets the user add, view, export and print them. A search fills the shared
' table _dtList, which is bound to the grid once; a line-type text column is then filled in code.
' Dialogs that add or edit a record refresh only that record in the list instead of re-running the
' search. Printing and designing build a separate DataSet, using a copy of _dtList plus a one-row
' ReportInfo table built from the search dates kept at search time.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System
Imports DevExpress.XtraReports.UI
Public Class frmStoBranchesPurchaseInOut

    ''' <summary>
    ''' Backing table for the grid. InitList creates it with only the computed type column, and
    ''' DispDetail fills the database columns into it.
    ''' </summary>
    Dim _dtList As DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' The dates and condition are saved only by a full search (DispDetail(0)), so report headers
    ''' show the last search even if the pickers have changed since.
    ''' </summary>
    Dim _dateFrom As Date = Today, _dateTo As Date = Today, _szLineType As String = "", _szCondition As String = ""

    ''' <summary>
    ''' Releases the grid helper that InitList creates. The null check stops a second close or a
    ''' failed load from disposing it twice.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Picker setup, grid setup and button visibility must all happen here, before any search can
    ''' run.
    ''' </summary>
    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(frmStoBranchesPurchaseInOut))
        ' Only when gnBchid equals 9999 can the user choose a branch; otherwise both the label and
        ' the picker are hidden, and DispDetail adds no branch filter.
        If gnBchid = 9999 Then
            Dim sqlSelect As String, ds As DataSet, newrow As DataRow
            ds = New DataSet
            sqlSelect = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoid<>9999 and bchinfoActive=1 order by bchinfoid ; "
            Call mdSqlComm.mdSQLFillData(sqlSelect, ds, Nothing)
            ' An "(All)" row with id -1 goes at the top and is preselected; DispDetail treats -1
            ' as no branch filter.
            newrow = ds.Tables(0).NewRow()
            newrow("bchinfoid") = -1
            newrow("bchinfoCode") = "(All)"
            newrow("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(newrow, 0)
            Me.sluBch.Properties.DataSource = ds.Tables(0)
            Me.sluBch.Properties.ValueMember = "bchinfoid"
            Me.sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            sluBch.EditValue = -1
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        Call InitList()

        ' Each report permission is one bit in glUsrRptLevel; a button shows only when its bit is
        ' set, and the three export controls share one bit.
        btReportManage.Visible = ((mdConst.glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((mdConst.glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        Me.lbExport.Visible = ((mdConst.glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        Me.cbExport.Visible = ((mdConst.glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        Me.btExport.Visible = ((mdConst.glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
    End Sub

    ''' <summary>
    ''' Builds the DataSet that report layouts bind to. Tables are renamed after the fill so layouts
    ''' can find them by name, and the grid data goes in as a copy so report processing does not
    ''' touch the bound table.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet, sqlstr As String, sqlCondition As String
        ds = New DataSet
        sqlstr = ""
        sqlCondition = ""
        If _szCondition <> "" Then
            sqlCondition = " WHERE " & _szCondition
        End If

        sqlstr = ""
        Call mdSqlComm.mdSQLFillData(sqlstr, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"

        ds.Tables(1).TableName = "VGdRcvFull"
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(2).TableName = "VGdRcvHdr"

        'add new table for filtering
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        Dim row As DataRow = ds.Tables("ReportInfo").NewRow()
        Dim str As String = ""
        ' A non-empty line type is added to both titles in parentheses, for example "Summary
        ' Purchase In/Out Report (Return)".
        If _szLineType <> "" Then
            str = "(" & _szLineType & ")"
        End If
        row("SummaryReportName") = "Summary Purchase In/Out Report " & str
        row("DetailReportName") = "Details Purchase In/Out Report " & str
        row("SearchingDate") = "From Date " & Format(_dateFrom, "dd/MM/yyyy") & " To " & Format(_dateTo, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(row)

        ' Users without the purchase-cost bit get the report without cost, price, GST and rounding
        ' columns. Each removal first checks Contains, so a column that is not present is skipped,
        ' and any other failure is ignored so the report still opens.
        If (mdConst.glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then
        Else
            'don't can see purchase-cost 
            Try
                If ds.Tables(1).Columns.Contains("gdRcvdtlUnitAmt") Then ds.Tables(1).Columns.Remove("gdRcvdtlUnitAmt")
                If ds.Tables(1).Columns.Contains("gdRcvdtlLineAmt") Then ds.Tables(1).Columns.Remove("gdRcvdtlLineAmt")
                If ds.Tables(1).Columns.Contains("gdRcvhdrAmt") Then ds.Tables(1).Columns.Remove("gdRcvhdrAmt")
                If ds.Tables(1).Columns.Contains("gdRcvhdrDiscountAmt") Then ds.Tables(1).Columns.Remove("gdRcvhdrDiscountAmt")
                If ds.Tables(1).Columns.Contains("stoitmMinPrice") Then ds.Tables(1).Columns.Remove("stoitmMinPrice")
                If ds.Tables(1).Columns.Contains("stoitmPrice") Then ds.Tables(1).Columns.Remove("stoitmPrice")

                If ds.Tables(1).Columns.Contains("gdRcvdtlOrgLineAmt") Then ds.Tables(1).Columns.Remove("gdRcvdtlOrgLineAmt")
                If ds.Tables(1).Columns.Contains("gdRcvdtlGSTLineAmt") Then ds.Tables(1).Columns.Remove("gdRcvdtlGSTLineAmt")
                If ds.Tables(1).Columns.Contains("gdRcvdtlGSTAmt") Then ds.Tables(1).Columns.Remove("gdRcvdtlGSTAmt")
                If ds.Tables(1).Columns.Contains("gdRcvhdrGSTAmt") Then ds.Tables(1).Columns.Remove("gdRcvhdrGSTAmt")
                If ds.Tables(1).Columns.Contains("gdRcvhdrRounding") Then ds.Tables(1).Columns.Remove("gdRcvhdrRounding")
                If ds.Tables(1).Columns.Contains("gdRcvhdrRoundAmt") Then ds.Tables(1).Columns.Remove("gdRcvhdrRoundAmt")

                If ds.Tables(2).Columns.Contains("gdRcvhdrAmt") Then ds.Tables(2).Columns.Remove("gdRcvhdrAmt")
                If ds.Tables(2).Columns.Contains("gdRcvhdrDiscountAmt") Then ds.Tables(2).Columns.Remove("gdRcvhdrDiscountAmt")
                If ds.Tables(2).Columns.Contains("gdRcvhdrGSTAmt") Then ds.Tables(2).Columns.Remove("gdRcvhdrGSTAmt")
                If ds.Tables(2).Columns.Contains("gdRcvhdrRounding") Then ds.Tables(2).Columns.Remove("gdRcvhdrRounding")
                If ds.Tables(2).Columns.Contains("gdRcvhdrRoundAmt") Then ds.Tables(2).Columns.Remove("gdRcvhdrRoundAmt")
                If ds.Tables(2).Columns.Contains("gdRcvhdrAmt") Then ds.Tables(2).Columns.Remove("gdRcvhdrAmt")
            Catch ex As Exception
            End Try
        End If
        Return ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' Checks columns rather than rows, so a layout can be designed even when the search
        ' returned nothing.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim _RptDesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStoBranchesPurchaseInOut, 0)

        ' Stops when the user cancels the layout selection dialog.
        If Not _RptDesign.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        _RptDesign.Run(ReportDataSet)

    End Sub


    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Printing needs at least one row; after a layout is chosen it is loaded and previewed
        ' against a freshly built report DataSet.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim _RptDesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStoBranchesPurchaseInOut, 0)
        If Not _RptDesign.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If
        Dim rpt As XtraReport = _RptDesign.LoadRpt()
        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()

    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto, dlgrpt As dlgRptSelect

        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStoBranchesPurchaseInOut)

        ' The manage dialog opens only if saved layouts of this report type already exist.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            dlgrpt = New dlgRptSelect()
            dlgrpt._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStoBranchesPurchaseInOut
            dlgrpt._dsXmlSto = ds
            dlgrpt._Action = dlgRptSelect.enumAction.Manage
            If dlgrpt.ShowDialog(Me) = DialogResult.Cancel Then
                Return
            End If
        End If


    End Sub

    ''' <summary>
    ''' The type column is added to the table and the grid before the grid helper is built, so it
    ''' exists in both.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable

        _dtList.Columns.Add("grbuffhdrLineTypeStr", Type.GetType("System.String"))

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        col = gvList.Columns.AddField("grbuffhdrLineTypeStr")
        col.FieldName = "grbuffhdrLineTypeStr"
        col.Caption = "Type"
        col.Visible = True

        _gcClass = New clsGcClass(gcList, Me.Name, "VGRBuffHdr", "", "")
        ' A currency sum footer is added only if the grid ends up with a grbuffhdrAmt column after
        ' clsGcClass setup.
        If gvList.Columns.ColumnByFieldName("grbuffhdrAmt") IsNot Nothing Then
            gvList.Columns("grbuffhdrAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "grbuffhdrAmt", "Total: {0:c2}")
        End If

        gvList.OptionsBehavior.Editable = False
        Call InitVal()

    End Sub

    ''' <summary>
    ''' Fills the export format list and sets the default range from the first of the current month
    ''' to today.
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
        dpFrom.Value = DateSerial(Now.Year, Now.Month, 1)
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        dpTo.Value = DateSerial(Now.Year, Now.Month, Now.Day)

    End Sub

    ''' <summary>
    ''' Refreshes the list. An id above zero re-reads one record (after an add or edit); zero runs a
    ''' full search from the pickers.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        Dim sql, sqlCondition As String, i As Integer
        mdUtil.mdWait(True)

        'sql, sqlCondition:  begin
        sqlCondition = ""
        If id > 0 Then
            ' The list is not cleared here, so the old copy of the record is removed and accepted
            ' first, and only that record is re-read into the existing rows.
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i)("grbuffhdrid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    _dtList.AcceptChanges()
                    Exit For
                End If
            Next
            sqlCondition &= " grbuffhdrid=" & id
        Else
            _dtList.Clear()
            _dateFrom = dpFrom.Value
            _dateTo = dpTo.Value
            ' With the branch picker in use and a real branch chosen (not -1), the search is
            ' limited to that bchid.
            If gnBchid = 9999 AndAlso sluBch.EditValue <> -1 Then
                If sqlCondition <> "" Then sqlCondition &= " AND "
                sqlCondition += " bchid=" & CInt(sluBch.EditValue) & ""
            End If
            If sqlCondition <> "" Then sqlCondition &= " AND "
            ' The upper bound is the To date plus one day, exclusive, so choosing the same day for
            ' From and To still returns that whole day.
            sqlCondition &= " grbuffhdrDateCreated >= " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND grbuffhdrDateCreated < " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False)
            _szCondition = sqlCondition
        End If
        If sqlCondition <> "" Then sqlCondition = " WHERE " & sqlCondition
        'sql, sqlCondition:  end

        sql = "SELECT * FROM VGRBuffHdr " & sqlCondition
        Call mdSqlComm.mdSQLFillData(sql, _dtList, Nothing)
        LVRefreshHeader()
        ' The grid is bound once; later fills change the same table, so the grid updates without
        ' rebinding.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Turns the numeric grbuffhdrLineType into display text. A value that matches none of the
    ''' three known types leaves the text column empty.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim row As DataRow
        Dim i As Integer
        For i = 0 To _dtList.Rows.Count - 1
            row = _dtList.Rows(i)
            If row("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineRecv Then
                row("grbuffhdrLineTypeStr") = "Receive"
            ElseIf row("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineReturn Then
                row("grbuffhdrLineTypeStr") = "Return"
            ElseIf row("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineExpenses Then
                row("grbuffhdrLineTypeStr") = "Expenses"
            End If
        Next
        ' Accepting changes stops these display-only edits from leaving the rows marked modified.
        _dtList.AcceptChanges()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail(0)
    End Sub

    ''' <summary>
    ''' Opens the receive dialog for a new record (id 0) for the current branch. On OK the dialog
    ''' sets _gdRcvHdrid, and only that record is then loaded into the list.
    ''' </summary>
    Private Sub btAddRecv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddRecv.Click
        Dim f As New dlgGdRcvInfo
        f._gdRcvHdrid = 0
        f._bchid = gnBchid
        f._bIsBchPur = True
        f._Type = mdConst.enumRcvhdrLineType.RcvhdrLineRecv
        If f.ShowDialog(Me) = DialogResult.OK Then
            DispDetail(f._gdRcvHdrid)
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Same as adding a receipt, but the dialog is opened in return mode.
    ''' </summary>
    Private Sub btAddReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddReturn.Click
        Dim f As New dlgGdRcvInfo
        f._gdRcvHdrid = 0
        f._bchid = gnBchid
        f._bIsBchPur = True
        f._Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn
        If f.ShowDialog(Me) = DialogResult.OK Then
            DispDetail(f._gdRcvHdrid)
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the first selected row, passing its own branch and line type, so records from any
    ''' branch listed under "(All)" open correctly.
    ''' </summary>
    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click

        If gvList.SelectedRowsCount = 0 Then Return
        Dim row As DataRow = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        Dim id As Integer = row("grbuffhdrid")
        Dim f As New dlgGdRcvInfo
        f._bchid = row("bchid")
        f._Type = row("grbuffhdrLineType")
        f._bIsBchPur = True
        f._gdRcvHdrid = id
        If f.ShowDialog(Me) = DialogResult.OK Then
            DispDetail(f._gdRcvHdrid)
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Exports the grid control, not _dtList, in the format chosen in cbExport. Nothing happens if
    ''' the list is empty, if no format is chosen, or if the save dialog is cancelled.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        If _dtList.Rows.Count = 0 Then Return

        Dim save As New SaveFileDialog()

        If cbExport.Text = "CSV" Then
            save.RestoreDirectory = False
            save.DefaultExt = "*.csv"
            save.Filter = ("CSV File|*.csv")
            If save.ShowDialog(Me.Owner) = CType(System.Windows.Forms.DialogResult.Cancel, DialogResult) Then Return
            Dim filepath As String = save.FileName
            gcList.ExportToCsv(filepath)

        ElseIf cbExport.Text = "PDF" Then
            save.RestoreDirectory = False
            save.DefaultExt = "*.PDF"
            save.Filter = ("PDF File|*.PDF")
            If save.ShowDialog(Me.Owner) = CType(System.Windows.Forms.DialogResult.Cancel, DialogResult) Then Return
            Dim filepath As String = save.FileName
            gcList.ExportToPdf(filepath)

        ElseIf cbExport.Text = "Text" Then
            save.RestoreDirectory = False
            save.DefaultExt = "*.TXT"
            save.Filter = ("TXT File|*.TXT")
            If save.ShowDialog(Me.Owner) = CType(System.Windows.Forms.DialogResult.Cancel, DialogResult) Then Return
            Dim filepath As String = save.FileName
            gcList.ExportToText(filepath)

        ElseIf cbExport.Text = "XLS" Then
            save.RestoreDirectory = False
            save.DefaultExt = "*.XLS"
            save.Filter = ("XLS File|*.XLS")
            If save.ShowDialog(Me.Owner) = CType(System.Windows.Forms.DialogResult.Cancel, DialogResult) Then Return
            Dim filepath As String = save.FileName
            gcList.ExportToXls(filepath)

        ElseIf cbExport.Text = "XLSX" Then
            save.RestoreDirectory = False
            save.DefaultExt = "*.XLSX"
            save.Filter = ("XLSX File|*.XLSX")
            If save.ShowDialog(Me.Owner) = CType(System.Windows.Forms.DialogResult.Cancel, DialogResult) Then Return
            Dim filepath As String = save.FileName
            gcList.ExportToXlsx(filepath)
        End If
    End Sub

    ''' <summary>
    ''' A double left-click on a row acts like pressing View.
    ''' </summary>
    Private Sub gvList_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvList.RowClick
        If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then
            btView.PerformClick()
        End If
    End Sub

End Class
