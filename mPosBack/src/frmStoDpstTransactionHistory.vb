' Shows one customer's stock deposit transactions in a grid and lets the user print, design,
' manage or export them. On load, InitList builds the shared table _dtList and sets up the grid.
' Picking a customer stores its id in _nCstid and runs DoSch_TransAll, which refills _dtList from
' VStoDpstTrn. LVRefreshHeader then turns type codes into labels. The report buttons wrap a copy
' of _dtList with a company row and report titles in a DataSet, while export writes the grid
' itself to a file.
Imports DevExpress.XtraReports.UI

Public Class frmStoDpstTransactionHistory

    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Private _nCstid As Integer = 0

    ''' <summary>
    ''' Setting the field to Nothing after Dispose means a second close event will not dispose the
    ''' grid helper twice.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(frmStoDpstTransactionHistory))
        InitList()

        ' Each control is shown only when its flag bit is set in glUsrRptLevel, so a level with
        ' only the export bit shows the three export controls and hides manage and design.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
    End Sub

    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet
        Dim stSQL As String

        ds = New DataSet

        stSQL = ""
        ' Doubling single quotes keeps the user name one SQL literal, so ab'c becomes 'ab''c'.
        stSQL = stSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(stSQL, ds, Nothing)
        ' This assumes the fill produced exactly one table at index 0, since index 1 is taken
        ' next.
        ds.Tables(0).TableName = "TCompany"
        ' The list is copied because a DataTable can belong to only one DataSet, and adding
        ' _dtList itself would make the next call to this method fail.
        ds.Tables.Add(_dtList.Copy())
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        Dim dr As DataRow = ds.Tables("ReportInfo").NewRow
        dr.Item("SummaryReportName") = "Stock Deposit Transaction Report"
        dr.Item("DetailReportName") = "Stock Deposit Transaction Report"
        ' The date uses day/month/year order, fixed here rather than taken from the culture.
        dr.Item("SearchingDate") = "Stock Deposit Transaction Report" & " As At " & Format(Now, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds
    End Function

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        ' Design only needs columns, so a layout can be built over an empty result, while print
        ' below needs rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim RptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockDepositTransaction, 0)
        ' Returns when the user does not choose a report layout.
        If Not RptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) Then Return
        RptDesigner.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim RptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockDepositTransaction, 0)
        If Not RptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) Then Return
        Dim rpt As XtraReport = RptDesigner.LoadRpt()
        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends output to the first printer in the installed list.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockDepositTransaction)
        ' The manage dialog opens only when stored layouts of this type exist; otherwise the click
        ' does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockDepositTransaction
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If
        End If
    End Sub

    Public Sub InitList()
        _dtList = New DataTable
        _dtList.Columns.Add("TypeStr", Type.GetType("System.String"))
        Dim gc As DevExpress.XtraGrid.Columns.GridColumn
        ' Registers a grid column for TypeStr, whose text comes from LVRefreshHeader rather than
        ' from the query.
        gc = gvList.Columns.AddField("TypeStr")
        With gc
            .FieldName = "TypeStr"
            .Caption = mdGetLangString(Me.Name, "TypeStr", "")
            .Visible = True
        End With

        ' Uses the same view name, VStoDpstTrn, as the query in DoSch_TransAll.
        _gcClass = New clsGcClass(gcList, Me.Name, "VStoDpstTrn", "", "")
        'View Normal (Gridview)
        If gvList.Columns.ColumnByFieldName("stodpsttrnIn") IsNot Nothing Then
            ' Summaries are added only for columns that exist after the helper runs; "{0:n0}"
            ' shows a sum of 12345 as 12,345 under a comma-grouping culture.
            gvList.Columns("stodpsttrnIn").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "stodpsttrnIn", "{0:n0}")
        End If

        If gvList.Columns.ColumnByFieldName("stodpsttrnOut") IsNot Nothing Then
            gvList.Columns("stodpsttrnOut").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "stodpsttrnOut", "{0:n0}")
        End If

        ' Each call appends the five export formats to the combo again.
        InitVal()
    End Sub

    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' Limiting the combo to its list keeps cbExport.Text to one of the names checked in
        ' btExport_Click, or empty, in which case no export runs.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    Private Sub DoSch_TransAll()
        Dim htTmp As Hashtable
        Dim stLst As List(Of String)
        Dim stSQL As String
        Dim _ColList As String
        Dim stWh As String = ""

        ' An id of 0 means no customer is chosen, so old rows are cleared and no query runs.
        If _nCstid = 0 Then
            If _dtList.Rows.Count > 0 Then
                _dtList.Clear()
                Exit Sub
            End If
        Else
            stWh = stWh & " cstid=" & CStr(_nCstid)
            htTmp = New Hashtable
            stLst = New List(Of String)

            ' GetField fills htTmp keys and stLst with the column names to select.
            clsSQLColumn.GetField("VStoDpstTrn", htTmp, Me.Name, stLst, Nothing)
            Dim arKeys As New ArrayList(htTmp.Keys)
            _ColList = ""
            ' Hashtable keys come first, in enumeration order, then the stLst names, joined by
            ' commas; keys a, b and list c give " a,  b,  c".
            For s As Integer = 0 To htTmp.Count - 1
                If _ColList <> "" Then
                    _ColList = _ColList & ", "
                End If
                _ColList = _ColList + " " & arKeys(s) & ""
            Next
            For s As Integer = 0 To stLst.Count - 1
                If _ColList <> "" Then
                    _ColList = _ColList & ", "
                End If
                _ColList = _ColList + " " & stLst(s) & ""
            Next

            stSQL = "select " & _ColList

            stSQL = stSQL + " from VStoDpstTrn " & _
                        "where {0} Order by stodpsttrnCreateDate desc"
            ' For customer 42 the query ends "where  cstid=42 Order by stodpsttrnCreateDate desc",
            ' so the newest rows come first.
            stSQL = String.Format(stSQL, stWh)

            mdWait(True)
            ' Clear drops rows but keeps the columns and the grid binding, so the same table
            ' object is refilled.
            _dtList.Clear()

            mdSQLFillData(stSQL, _dtList, Nothing)
            LVRefreshHeader()
            ' The grid is bound only on the first search; later searches refill the bound table in
            ' place.
            If gcList.DataSource Is Nothing Then
                gcList.DataSource = _dtList
            End If
            mdWait(False)
        End If
    End Sub

    Private Sub LVRefreshHeader()
        For s As Integer = 0 To _dtList.Rows.Count - 1
            ' Maps each stodpsttrnType code to its label in TypeStr, and any other code gets empty
            ' text.
            If _dtList.Rows(s).Item("stodpsttrnType") = enumStoDpstTrnType.StockDeposit Then
                _dtList.Rows(s).Item("TypeStr") = "Deposit"
            ElseIf _dtList.Rows(s).Item("stodpsttrnType") = enumStoDpstTrnType.StockRelease Then
                _dtList.Rows(s).Item("TypeStr") = "Release"
            ElseIf _dtList.Rows(s).Item("stodpsttrnType") = enumStoDpstTrnType.StockDepositVoid Then
                _dtList.Rows(s).Item("TypeStr") = "Void Deposit"
            ElseIf _dtList.Rows(s).Item("stodpsttrnType") = enumStoDpstTrnType.StoclReleaseVoid Then
                _dtList.Rows(s).Item("TypeStr") = "Void Release"
            ElseIf _dtList.Rows(s).Item("stodpsttrnType") = enumStoDpstTrnType.StockDateExpired Then
                _dtList.Rows(s).Item("TypeStr") = "Date Expired"
            Else
                _dtList.Rows(s).Item("TypeStr") = ""
            End If
        Next
    End Sub

    Private Sub btCustomer_Click(sender As System.Object, e As System.EventArgs) Handles btCustomer.Click
        Dim dlg As New dlgCstListSel
        dlg._nViewType = enumTCstViewType.StoDpst
        ' The name, id and search change only when the dialog ends with OK; the dialog is disposed
        ' either way.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = dlg._szCstName
            _nCstid = dlg._id
            DoSch_TransAll()
        End If
        dlg.Dispose()
    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        ' Export does nothing, without any message, when there are no rows.
        If _dtList.Rows.Count = 0 Then Return

        Dim filedialog As New SaveFileDialog
        If cbExport.Text = "CSV" Then
            filedialog.RestoreDirectory = False
            filedialog.DefaultExt = "*.csv"
            filedialog.Filter = "CSV File|*.csv"
            If filedialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim filename As String = filedialog.FileName
            ' Exports the grid control, so the file follows the grid's visible columns, including
            ' TypeStr, rather than the raw table.
            gcList.ExportToCsv(filename)
        ElseIf cbExport.Text = "PDF" Then
            filedialog.RestoreDirectory = False
            filedialog.DefaultExt = "*.PDF"
            filedialog.Filter = "PDF File|*.PDF"
            If filedialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim filename As String = filedialog.FileName
            gcList.ExportToPdf(filename)
        ElseIf cbExport.Text = "Text" Then
            filedialog.RestoreDirectory = False
            filedialog.DefaultExt = "*.TXT"
            filedialog.Filter = "TXT File|*.TXT"
            If filedialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim filename As String = filedialog.FileName
            gcList.ExportToText(filename)
        ElseIf cbExport.Text = "XLS" Then
            filedialog.RestoreDirectory = False
            filedialog.DefaultExt = "*.XLS"
            filedialog.Filter = "XLS File|*.XLS"
            If filedialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim filename As String = filedialog.FileName
            gcList.ExportToXls(filename)
        ElseIf cbExport.Text = "XLSX" Then
            filedialog.RestoreDirectory = False
            filedialog.DefaultExt = "*.XLSX"
            filedialog.Filter = "XLSX File|*.XLSX"
            If filedialog.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim filename As String = filedialog.FileName
            gcList.ExportToXlsx(filename)
        End If
    End Sub
End Class
