' Lists stock adjustment headers for a chosen date range and, when gnBchid is 9999, for a chosen
' branch or all branches; it also opens the adjustment dialog, exports the grid and supplies data
' to the report designer and previewer. Load fills the branch picker, then InitList creates the
' empty shared table `_dtList` and the grid helper. The search button calls DispDetail with an
' empty id, which saves the range and branch and refills `_dtList`. The dialogs return a document
' number that DispDetail reloads as a single row. ReportDataSet builds its data from the saved
' range and branch, not from the pickers.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Grid

Public Class frmStoAdjustList
    ''' <summary>
    ''' Shared by DispDetail (filled and cleared there), the grid (bound to it once), the export and
    ''' report buttons (which check it first) and ReportDataSet (which copies it).
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Both start as today and change only when DispDetail runs a full search, so report queries
    ''' and headings cover the range of the list on screen.
    ''' </summary>
    Dim _dateFrom As DateTime = Today
    Dim _dateTo As DateTime = Today
    ''' <summary>
    ''' The branch picker value that the last search used.
    ''' </summary>
    Dim _bchEditValue As Object = Nothing
    ''' <summary>
    ''' Releases the grid helper made in InitList; the null check lets the handler run safely when
    ''' InitList never ran.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If IsNothing(_gcClass) = False Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If

    End Sub
    ''' <summary>
    ''' The branch picker is set up before InitList. The report and export buttons are shown only if
    ''' the matching bit flag is set in glUsrRptLevel.
    ''' </summary>
    Private Sub frmStockItemsReport_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(frmStoAdjustList))
        If gnBchid = 9999 Then


            Dim dsRet As New DataSet
            Dim dr As DataRow

            ' Reads the active branch-info rows whose bchid equals gnBchid, which is 9999 on this
            ' path.
            Dim strSql As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSqlComm.mdSQLFillData(strSql, dsRet, Nothing)

            ' Adds an "(All)" row with id -1 at position 0. DispDetail and ReportDataSet treat -1
            ' as no branch filter.
            dr = dsRet.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"

            dsRet.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = dsRet.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            sluBch.EditValue = gnBchid
        Else
            ' Any other branch hides the picker, and every query filters on gnBchid instead.
            lbBch.Visible = False
            sluBch.Visible = False
        End If
        InitList()

        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)

        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub
    ''' <summary>
    ''' Returns four tables named for the report layout: TCompany, VStoAdtDtl, VStoAdtHdr (a copy of
    ''' the list) and ReportInfo (titles and date heading).
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet

        Dim strSQL As String = ""
        Dim strSQLwhere As String = ""
        Dim strSQLtmpWhere As String = ""
        Dim dr As DataRow

        ' The end bound is exclusive and one day later, so every time on the last day is included.
        ' Example: `_dateTo` of 5 Mar gives "< 6 Mar".
        strSQLwhere = strSQLwhere & "Where stoadthdrDocDate >= " & mdDBUtil.mdSQLDateTime(_dateFrom, False) & " AND stoadthdrDocDate < " & mdDBUtil.mdSQLDateTime(_dateTo.AddDays(1), False)

        If gnBchid = 9999 Then
            ' The branch filter is applied while copying the view into the temp table, and the
            ' date filter when reading from it. A saved value of -1 or Nothing copies every
            ' branch.
            If Not _bchEditValue Is Nothing AndAlso _bchEditValue <> -1 Then
                strSQLtmpWhere = strSQLtmpWhere + (" WHERE bchid=" & _bchEditValue)

            End If
        Else
            strSQLtmpWhere = strSQLtmpWhere & " WHERE bchid=" & gnBchid
        End If

        ' Drops any temp table with this name left on the connection, so the SELECT INTO that
        ' follows does not fail.
        strSQL = strSQL & " IF OBJECT_ID('tempdb..#tmpStocAdj', 'U') IS NOT NULL DROP TABLE #tmpStocAdj; " & vbCrLf


        ' Single quotes in the user name are doubled so the name can sit inside a SQL string
        ' literal.
        strSQL = strSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        strSQL = strSQL & " SELECT * into #tmpStocAdj from VStoAdtDtl " & strSQLtmpWhere & vbCrLf
        strSQL = strSQL & " SELECT * from #tmpStocAdj " & strSQLwhere & vbCrLf
        strSQL = strSQL & " DROP TABLE #tmpStocAdj " & vbCrLf

        mdSqlComm.mdSQLFillData(strSQL, ds, Nothing)

        ' The table indexes follow the order of the statements. SELECT INTO returns no rows to the
        ' client, so the company row is table 0 and the filtered detail is table 1.
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "VStoAdtDtl"

        ' The copy gives the report its own rows, separate from the rows the grid is showing.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(2).TableName = "VStoAdtHdr"


        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        dr = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Summary Stock Adjustment Report"
        dr("DetailReportName") = "Details Stock Adjustment Report"
        ' The heading uses the saved search dates, written as dd/MM/yyyy.
        dr("SearchingDate") = "From Date " & Format(_dateFrom, "dd/MM/yyyy") & " To " & Format(_dateTo, "dd/MM/yyyy")

        ds.Tables("ReportInfo").Rows.Add(dr)


        Return ds
    End Function
   
    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        ' A table with no columns means no search has filled it yet. After a search that returns
        ' no rows, the columns exist, so the design step still goes ahead.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim oDesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockAdjustment, 0)
        ' Stops if the user cancels choosing a stored report.
        If oDesign.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Return

        oDesign.Run(ReportDataSet)

    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim oDesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockAdjustment, 0)
        If oDesign.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Return
        ' The chosen layout gets fresh data from ReportDataSet and opens in preview.
        Dim rpt As XtraReport = oDesign.LoadRpt()

        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()

    End Sub

    ''' <summary>
    ''' Sends printing to the first printer in the installed-printers list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(sender As Object, _
                                          e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = _
            System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    ''' <summary>
    ''' The manage dialog opens only when stored report definitions of this type exist; otherwise
    ''' the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockAdjustment)

        If ds.Tables("TXmlSto").Rows.Count > 0 Then

            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockAdjustment
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub


        End If

    End Sub

    ''' <summary>
    ''' The new table has no columns until the first fill. The grid is made read-only, and its data
    ''' source is bound later by DispDetail.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable

        _gcClass = New clsGcClass(gcList, Me.Name, "VStoAdtHdr", "", "")

        gvList.OptionsBehavior.Editable = False
        InitVal()

    End Sub


    Private Sub gvList_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvList.RowUpdated


    End Sub

    Private Sub GridView1_InitNewRow(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles gvList.InitNewRow
        
    End Sub

    ''' <summary>
    ''' A right-click on a row focuses that row before showing the context menu. Clicks outside rows
    ''' show no menu from here.
    ''' </summary>
    Private Sub gvList_ShowGridMenu(sender As Object, e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles gvList.ShowGridMenu
        Dim pView As GridView = DirectCast(sender, GridView)
        Dim pInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo

        pInfo = pView.CalcHitInfo(e.Point)
        If pInfo.InRow Then
            pView.FocusedRowHandle = pInfo.RowHandle
            cmsGrid.Show(pView.GridControl, e.Point)
        End If
    End Sub
    

    ''' <summary>
    ''' The export names added here must match the strings compared in btExport_Click exactly.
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
    ''' With an empty id, runs a full search and replaces the list. With a document number,
    ''' refreshes only that document's row and keeps the other rows.
    ''' </summary>
    Private Sub DispDetail(ByVal id As String)

        Dim str As String
        Dim ix As Integer
        Dim sWhere As String = ""

        If gnBchid = 9999 Then
            If Not sluBch.EditValue Is Nothing Then
                If sluBch.EditValue <> -1 Then
                    ' sWhere is still empty at this point, so no AND is added. The same pattern is
                    ' used before every condition below.
                    If sWhere <> "" Then sWhere = sWhere + " AND "
                    ' -1 is the "(All)" row, so no branch condition is added for it.
                    sWhere = sWhere + ("bchid=" & sluBch.EditValue)
                End If
            End If
           
        Else
            If sWhere <> "" Then sWhere = sWhere + " AND "
            sWhere = sWhere + "bchid=" & gnBchid
        End If

        If id <> "" Then
            If sWhere <> "" Then sWhere = sWhere + " AND "
            ' Quotes in the document number are doubled before it goes inside the SQL literal.
            sWhere = sWhere + "stoadthdrRefDocNo='" & Replace(id, "'", "''") & "'"
        Else
            ' The range and branch of this search are kept so that report data and its heading follow the list
            ' on screen, not whatever the pickers show later.
            _bchEditValue = sluBch.EditValue
            _dateFrom = dpFrom.Value
            _dateTo = dpTo.Value

            ' Clearing first means the fill below replaces the earlier search instead of adding to
            ' it.
            _dtList.Clear()
            If sWhere <> "" Then sWhere = sWhere + " AND "
            ' Uses the picker values just saved to the fields above, with the same exclusive
            ' next-day end bound as ReportDataSet.
            sWhere = sWhere + "stoadthdrDocDate >= " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND stoadthdrDocDate < " & mdDBUtil.mdSQLDateTime(CDate(dpTo.Value).AddDays(1), False)
        End If

        If sWhere <> "" Then sWhere = "WHERE " + sWhere

        str = " SELECT * " _
            & " FROM  VStoAdtHdr " & sWhere

        If id <> "" Then
            ' Removes the first existing row with this document number so the fill adds back a
            ' single current copy. A new document matches nothing here and is simply appended.
            For ix = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(ix)("stoadthdrRefDocNo") = id Then
                    _dtList.Rows.RemoveAt(ix)
                    Exit For
                End If
            Next
        End If

        mdSqlComm.mdSQLFillData(str, _dtList, Nothing)
        ' Binding happens only once. Later fills change the same table the grid already shows, so
        ' they appear without rebinding.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DispDetail("")

    End Sub

    ''' <summary>
    ''' Opens the dialog with an empty document number. On OK, the number the dialog sets is loaded
    ''' into the list as a single row.
    ''' </summary>
    Private Sub btAddRecv_Click(sender As System.Object, e As System.EventArgs) Handles btAddRecv.Click
        Dim oRecvInfo As New dlgStoAdjInfo

        oRecvInfo.Text = "Stock Adjustment"
        oRecvInfo._stoadthdrRefDocNo = ""

        If oRecvInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(oRecvInfo._stoadthdrRefDocNo)
        End If
    End Sub

    Private Sub btView_Click(sender As System.Object, e As System.EventArgs) Handles btView.Click
        ' Opens the first selected row's document, passing its number and branch. Closing the
        ' dialog does not reload the list.
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        Dim drinfo As DataRow = gvList.GetDataRow(gvList.GetSelectedRows(0))

        Dim id As String = drinfo("stoadthdrRefDocNo")

        Dim oRecvInfo As New dlgStoAdjInfo

        oRecvInfo._stoadthdrRefDocNo = id
        oRecvInfo._nRefBchid = drinfo("bchid")
        If oRecvInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

        End If
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        ' Returns at once when the list has no rows. Each format branch writes the grid as
        ' displayed, not `_dtList`.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim SaveFileDialog1 As New SaveFileDialog
        ' If cbExport matches none of the five names, including when it is empty, no branch runs
        ' and nothing is exported.
        If cbExport.Text = "CSV" Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.csv"
            SaveFileDialog1.Filter = "CSV File|*.csv"
            If SaveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim fileN As String = SaveFileDialog1.FileName
            gcList.ExportToCsv(fileN)

        ElseIf cbExport.Text = "PDF" Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.PDF"
            SaveFileDialog1.Filter = "PDF File|*.PDF"
            If SaveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim fileN As String = SaveFileDialog1.FileName
            gcList.ExportToPdf(fileN)

        ElseIf cbExport.Text = "Text" Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.TXT"
            SaveFileDialog1.Filter = "TXT File|*.TXT"
            If SaveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim fileN As String = SaveFileDialog1.FileName
            gcList.ExportToText(fileN)

        ElseIf cbExport.Text = "XLS" Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.XLS"
            SaveFileDialog1.Filter = "XLS File|*.XLS"
            If SaveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim fileN As String = SaveFileDialog1.FileName
            gcList.ExportToXls(fileN)

        ElseIf cbExport.Text = "XLSX" Then
            SaveFileDialog1.RestoreDirectory = False
            SaveFileDialog1.DefaultExt = "*.XLSX"
            SaveFileDialog1.Filter = "XLSX File|*.XLSX"
            If SaveFileDialog1.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim fileN As String = SaveFileDialog1.FileName
            gcList.ExportToXlsx(fileN)

        End If
    End Sub

    ''' <summary>
    ''' Opens the dialog in copy mode based on the selected document. On OK, the document number the
    ''' dialog returns is loaded and added to the list.
    ''' </summary>
    Private Sub MnItmNewCopy_Click(sender As System.Object, e As System.EventArgs) Handles MnItmNewCopy.Click
        If gvList.SelectedRowsCount = 0 Then Exit Sub
        Dim drinfo As DataRow = gvList.GetDataRow(gvList.GetSelectedRows(0))

        Dim id As String = drinfo("stoadthdrRefDocNo")

        Dim oRecvInfo As New dlgStoAdjInfo
        oRecvInfo._bNewCopy = True
        oRecvInfo._stoadthdrRefDocNo = id
        oRecvInfo._nRefBchid = drinfo("bchid")
        If oRecvInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(oRecvInfo._stoadthdrRefDocNo)

        End If
    End Sub

    ''' <summary>
    ''' A left double-click on a row does the same as the View button.
    ''' </summary>
    Private Sub gvList_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvList.RowClick
        If (e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left) Then
            btView.PerformClick()
        End If


    End Sub
End Class
