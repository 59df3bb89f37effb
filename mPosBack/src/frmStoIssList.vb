' Lists stock issue and receive documents in a grid and lets the user search, open, add, print,
' design and export them. On load the form fills the branch lookups and the return-type list, then
' InitList prepares _dtList and the grid. DispDetail fills _dtList from VStoIssHdr using the
' filter controls, binds it to gcList while the grid has no data source, and LVRefreshHeader
' writes the Issued/Received text. Adding or viewing a document opens dlgStoBchStockTrans and, on
' OK, reloads just that document by its reference number. ReportDataSet repeats the filters for
' the detail query and packs them with a copy of _dtList and per-return-type totals for the report
' buttons.
Imports System.IO
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Columns

Public Class frmStoIssList
    ''' <summary>
    ''' Header rows shown in gcList. InitList creates it with only the stoisshdrTypeStr column,
    ''' DispDetail fills it from VStoIssHdr, and ReportDataSet copies it into the report data set as
    ''' StockItemsList, so its columns decide what the totals can sum.
    ''' </summary>
    Dim _dtList As DataTable
    Private _gcClass As clsGcClass

    Public _dtSpr As New DataTable
    Private Sub frmSalesReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The Nothing check and the reset keep a repeated FormClosing from disposing the same
        ' object twice.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ds As New DataSet, dr As DataRow

        mdChgCulture(Me, GetType(frmStoIssList))

        Dim sql As String
        ' Active branches for the current bchid feed both branch lookups. The same table is bound
        ' to sluBch and sluBchFrom, so the (All) row added next appears in both.
        sql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where " & _
            " bchid=" & gnBchid & " and bchinfoActive=1" & _
            " order by bchinfoid ; "

        mdSQLFillData(sql, ds, Nothing)

        ' A first row with id -1 means no branch filter. DispDetail and ReportDataSet skip the
        ' branch condition whenever a lookup's value is -1.
        dr = ds.Tables(0).NewRow
        dr("bchinfoid") = -1
        dr("bchinfoCode") = "(All)"
        dr("bchinfoName") = "(All)"
        ds.Tables(0).Rows.InsertAt(dr, 0)

        sluBch.Properties.DataSource = ds.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoCode"
        sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        ' The branch picker starts on the user's own gnBchid, while the source-branch picker below
        ' starts on -1, the (All) row.
        sluBch.EditValue = gnBchid
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

        sluBchFrom.Properties.DataSource = ds.Tables(0)
        sluBchFrom.Properties.ValueMember = "bchinfoid"
        sluBchFrom.Properties.DisplayMember = "bchinfoCode"
        clsDevEx.SearchlookupeditAddColumn(sluBchFromView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchFromView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
        sluBchFrom.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        sluBchFrom.EditValue = -1

        ' The user can pick a branch only when gnBchid is 9999. Otherwise the picker is hidden and
        ' both queries restrict bchid to gnBchid, whatever sluBch holds.
        If gnBchid <> 9999 Then
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' The queries add a stoisshdrType condition only when cbView's text is exactly Issued or
        ' Received; any other text shows both kinds.
        cbView.SelectedIndex = 0

        Dim nIdx As Integer
        Dim arr() As String
        ' The position of each entry matters, because the filters send SelectedIndex - 1 as
        ' stoisshdrRetunType. In the longer list Good Return (index 2) filters on type 1 and Goods
        ' Transfer (index 6) on type 5, while ALL at index 0 adds no condition.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            ReDim arr(4)
            arr(0) = "ALL"
            arr(1) = "Non"
            arr(2) = "Good Return"
            arr(3) = "Damage Lens"
            arr(4) = "Damage Frames"
        Else
            ReDim arr(6)
            arr(0) = "ALL"
            arr(1) = "Non"
            arr(2) = "Good Return"
            arr(3) = "Damage"
            arr(4) = "Bad Quality"
            arr(5) = "Inter-branch Transfer"
            arr(6) = "Goods Transfer"
        End If

        For nIdx = 0 To arr.Length - 1
            cbReturnType.Items.Add(arr(nIdx))
        Next
        cbReturnType.SelectedIndex = 0

        ' btAddReturn stays visible only for the key code tested here; btAddIssue is not affected.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
        Else
            btAddReturn.Visible = False
        End If

        Call InitList()

        ' Each control is shown when its bit is set in glUsrRptLevel. The And yields a nonzero
        ' number for a set bit, which converts to True for Visible.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)

    End Sub

    ''' <summary>
    ''' Builds the data set a stored report runs against: a company row with server time and user
    ''' name, detail lines from VStoIssDtl under the same filters as DispDetail, a copy of the grid
    ''' list, and one ReportInfo row of totals. The detail lines are queried afresh, but
    ''' StockItemsList and the totals come from _dtList as last searched. If the filter controls
    ''' changed since the last search, the two can differ.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim Ds As New DataSet
        Dim dr As DataRow
        Dim strSQL As String = ""
        Dim strCond As String = ""

        ' The exclusive upper bound is the day after dpTo, so transfers dated on the To day are included in
        ' full. For example, To = 05/03/2024 gives an upper bound of 06/03/2024.
        strCond = strCond & "where stoisshdrDocDate >= " & mdSQLDateTime(dpFrom.Value, False) & " AND stoisshdrDocDate < " & mdSQLDateTime(dpTo.Value.AddDays(1), False)
        If cbView.Text = "Issued" Then
            strCond += " AND stoisshdrType=1 "
        ElseIf cbView.Text = "Received" Then
            strCond += " AND stoisshdrType=0 "
        End If

        If sluBchFrom.EditValue <> -1 Then
            strCond += " AND stoisshdrBchid=" & sluBchFrom.EditValue
        End If

        If cbReturnType.SelectedIndex > 0 Then
            strCond = strCond + " AND stoisshdrRetunType=" & (cbReturnType.SelectedIndex - 1).ToString
        End If

        If gnBchid = 9999 Then
            If sluBch.EditValue <> -1 Then
                strCond += " AND bchid=" & sluBch.EditValue
            End If
        Else
            strCond = strCond + " AND bchid=" + gnBchid.ToString
        End If

        If txtSchVal.Text.Trim <> "" Then
            strCond = strCond + " AND (stoisshdrRefNo LIKE '" + mdSQLMakeSearchString(txtSchVal.Text.Trim) + "' OR "
            strCond = strCond + " stoisshdrRefDocNo LIKE '" + mdSQLMakeSearchString(txtSchVal.Text.Trim) + "' OR "
            strCond = strCond + " stoisshdrRefInvNo LIKE '" + mdSQLMakeSearchString(txtSchVal.Text.Trim) + "') "
        End If

        ' The user name has its quotes doubled, so a name containing an apostrophe stays a single
        ' SQL literal.
        strSQL = strSQL + " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        ' Both statements go in one batch. The renames below rely on the result coming back as two
        ' tables in order, with index 0 for TCompany and index 1 for the detail lines.
        strSQL = strSQL + " SELECT *, CASE WHEN stoisshdrType=0 THEN 'Received' ELSE 'Issued' END AS stoisshdrTypeStr FROM  VStoIssDtl " + strCond & vbCrLf
        mdSQLFillData(strSQL, Ds, Nothing)

        Ds.Tables(0).TableName = "TCompany"
        Ds.Tables(1).TableName = "VStoIssDtl"

        ' A copy is added, so removing cost columns later leaves the grid's own _dtList untouched.
        Ds.Tables.Add(_dtList.Copy())
        Ds.Tables(2).TableName = "StockItemsList"

        Ds.Tables.Add("ReportInfo")
        Ds.Tables("ReportInfo").Columns.Add("SumQtyReturnType0", System.Type.GetType("System.Decimal"))
        Ds.Tables("ReportInfo").Columns.Add("SumQtyReturnType1", System.Type.GetType("System.Decimal"))
        Ds.Tables("ReportInfo").Columns.Add("SumQtyReturnType2", System.Type.GetType("System.Decimal"))
        Ds.Tables("ReportInfo").Columns.Add("SumQtyReturnType3", System.Type.GetType("System.Decimal"))

        Ds.Tables("ReportInfo").Columns.Add("SumAmtReturnType0", System.Type.GetType("System.Decimal"))
        Ds.Tables("ReportInfo").Columns.Add("SumAmtReturnType1", System.Type.GetType("System.Decimal"))
        Ds.Tables("ReportInfo").Columns.Add("SumAmtReturnType2", System.Type.GetType("System.Decimal"))
        Ds.Tables("ReportInfo").Columns.Add("SumAmtReturnType3", System.Type.GetType("System.Decimal"))

        dr = Ds.Tables("ReportInfo").NewRow

        ' Compute sums StockItemsList rows for return types 0 to 3 only; types 4 and up get no
        ' total. A type with no rows gives DBNull rather than 0. For example, two rows of type 1
        ' with quantities 3 and 5 give SumQtyReturnType1 = 8.
        dr("SumQtyReturnType0") = Ds.Tables(2).Compute("SUM(stoisshdrQty)", "stoisshdrRetunType=0")
        dr("SumQtyReturnType1") = Ds.Tables(2).Compute("SUM(stoisshdrQty)", "stoisshdrRetunType=1")
        dr("SumQtyReturnType2") = Ds.Tables(2).Compute("SUM(stoisshdrQty)", "stoisshdrRetunType=2")
        dr("SumQtyReturnType3") = Ds.Tables(2).Compute("SUM(stoisshdrQty)", "stoisshdrRetunType=3")

        dr("SumAmtReturnType0") = Ds.Tables(2).Compute("SUM(stoisshdrAmt)", "stoisshdrRetunType=0")
        dr("SumAmtReturnType1") = Ds.Tables(2).Compute("SUM(stoisshdrAmt)", "stoisshdrRetunType=1")
        dr("SumAmtReturnType2") = Ds.Tables(2).Compute("SUM(stoisshdrAmt)", "stoisshdrRetunType=2")
        dr("SumAmtReturnType3") = Ds.Tables(2).Compute("SUM(stoisshdrAmt)", "stoisshdrRetunType=3")

        Ds.Tables("ReportInfo").Rows.Add(dr)

        ' Users without LevelCanViewPurchaseCost get every amount column dropped from the detail,
        ' list and totals tables, so the report receives no amount values for them. Any error
        ' while removing columns is ignored.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) Then
            'do nothing..
        Else
            Try
                If Ds.Tables(1).Columns.Contains("stoissdtlUnitAmt") Then
                    Ds.Tables(1).Columns.Remove("stoissdtlUnitAmt")
                End If
                If Ds.Tables(1).Columns.Contains("stoissdtlLineAmt") Then
                    Ds.Tables(1).Columns.Remove("stoissdtlLineAmt")
                End If
                If Ds.Tables(1).Columns.Contains("stoisshdrAmt") Then
                    Ds.Tables(1).Columns.Remove("stoisshdrAmt")
                End If
                If Ds.Tables(2).Columns.Contains("stoisshdrAmt") Then
                    Ds.Tables(2).Columns.Remove("stoisshdrAmt")
                End If
                If Ds.Tables("ReportInfo").Columns.Contains("SumAmtReturnType0") Then
                    Ds.Tables("ReportInfo").Columns.Remove("SumAmtReturnType0")
                End If
                If Ds.Tables("ReportInfo").Columns.Contains("SumAmtReturnType1") Then
                    Ds.Tables("ReportInfo").Columns.Remove("SumAmtReturnType1")
                End If
                If Ds.Tables("ReportInfo").Columns.Contains("SumAmtReturnType2") Then
                    Ds.Tables("ReportInfo").Columns.Remove("SumAmtReturnType2")
                End If
                If Ds.Tables("ReportInfo").Columns.Contains("SumAmtReturnType3") Then
                    Ds.Tables("ReportInfo").Columns.Remove("SumAmtReturnType3")
                End If

            Catch ex As Exception
            End Try
        End If

        Return Ds

    End Function

    Private Sub btReportDesign_Click(sender As Object, e As EventArgs) Handles btReportDesign.Click
        Dim RptDlg As clsRptDesigner
        Dim Ds As DataSet

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The stored report is chosen first, so ReportDataSet runs only after SelectReportid has
        ' returned True.
        RptDlg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockIssueList, 0)
        If Not RptDlg.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        Ds = ReportDataSet()

        Call RptDlg.Run(Ds)

    End Sub

    Private Sub btReportPrint_Click(sender As Object, e As EventArgs) Handles btReportPrint.Click

        Dim RptDlg As clsRptDesigner
        Dim Rpt As XtraReport
        Dim Ds As DataSet

        ' Printing needs at least one searched row, because StockItemsList and the totals are
        ' built from _dtList.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        RptDlg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockIssueList, 0)
        If Not RptDlg.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        ' LoadRpt returns the layout picked above. The data set is assigned before ShowPreview, so
        ' the preview renders with the current filters.
        Rpt = RptDlg.LoadRpt

        Ds = ReportDataSet()

        Rpt.DataSource = Ds

        Rpt.ShowPreview()

    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if attached with AddHandler. It sends
    ''' the print job to the first entry of InstalledPrinters and needs at least one installed
    ''' printer.
    ''' </summary>
    Private Sub printingSystem_StartPrint(sender As Object, e As PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        Dim dlg As dlgRptSelect
        Dim Ds As dsXmlSto

        ' Management is offered only when stored reports of this type exist; with none, the click
        ' does nothing. The dialog's result is checked, but nothing follows in either case.
        Ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockIssueList)
        If Ds.Tables("TXmlSto").Rows.Count > 0 Then
            dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockIssueList
            dlg._dsXmlSto = Ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

    End Sub


    ''' <summary>
    ''' Prepares the grid before any search. stoisshdrTypeStr is created up front, so
    ''' LVRefreshHeader has a column to write the Issued/Received text into after each fill. The
    ''' grid column for that field is added by hand.
    ''' </summary>
    Sub InitList()
        Dim bsfCol As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable
        _dtList.Columns.Add("stoisshdrTypeStr", Type.GetType("System.String"))

        bsfCol = gvList.Columns.AddField("stoisshdrTypeStr")
        bsfCol.FieldName = "stoisshdrTypeStr"
        bsfCol.Caption = "Type"
        bsfCol.Visible = True

        _gcClass = New clsGcClass(gcList, Me.Name, "VStoIssHdr", "", "")

        ' The grid is read-only, so documents change only through dlgStoBchStockTrans, opened from
        ' btView or by a double-click.
        gvList.OptionsBehavior.Editable = False

        Call InitVal()

    End Sub

    Private Sub gvList_RowUpdated(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvList.RowUpdated

    End Sub

    Private Sub GridView1_InitNewRow(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles gvList.InitNewRow

    End Sub
    ''' <summary>
    ''' These item texts must match the strings compared in btExport_Click exactly, or the export
    ''' does nothing.
    ''' </summary>
    Private Sub InitVal()


        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        ' Day-first format affects only the display; the queries use dpFrom.Value and dpTo.Value
        ' directly.
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

    End Sub

    ''' <summary>
    ''' Loads VStoIssHdr rows into _dtList in one of two modes. With an empty id it clears the list
    ''' and reloads every document matching the filter controls. With a reference document number it
    ''' fetches just that document, whatever the dates, branch or search text, and swaps it into the
    ''' existing list. A document dated outside the current range therefore still shows until the
    ''' next search.
    ''' </summary>
    Private Sub DispDetail(ByVal id As String)
        Dim sql As String, nIdx As Integer

        sql = " SELECT * FROM  VStoIssHdr  "
        If id <> "" Then
            ' Quotes in the reference number are doubled so it stays one SQL literal.
            sql = sql + "where stoisshdrRefDocNo='" & Replace(id, "'", "''") & "'"
        Else

            _dtList.Clear()

            ' These conditions repeat the ones in ReportDataSet. A change to one filter has to be
            ' made in both, or the report's detail lines stop matching the grid.
            sql = sql + "where stoisshdrDocDate >= " & mdSQLDateTime(dpFrom.Value, False) & " AND stoisshdrDocDate < " & mdSQLDateTime(dpTo.Value.AddDays(1), False)
            If cbView.Text = "Issued" Then
                sql = sql + " AND stoisshdrType=1 "
            ElseIf cbView.Text = "Received" Then
                sql = sql + " AND stoisshdrType=0 "
            End If

            If sluBchFrom.EditValue <> -1 Then
                sql += " AND stoisshdrBchid=" & sluBchFrom.EditValue
            End If

            If cbReturnType.SelectedIndex > 0 Then
                sql = sql + " AND stoisshdrRetunType=" & (cbReturnType.SelectedIndex - 1).ToString
            End If

            If gnBchid = 9999 Then
                If sluBch.EditValue <> -1 Then
                    sql += " AND bchid=" & sluBch.EditValue
                End If
            Else
                sql = sql + " AND bchid=" + gnBchid.ToString
            End If

            If txtSchVal.Text.Trim <> "" Then
                sql = sql + " AND (stoisshdrRefNo LIKE '" + mdSQLMakeSearchString(txtSchVal.Text.Trim) + "' OR "
                sql = sql + " stoisshdrRefDocNo LIKE '" + mdSQLMakeSearchString(txtSchVal.Text.Trim) + "' OR "
                sql = sql + " stoisshdrRefInvNo LIKE '" + mdSQLMakeSearchString(txtSchVal.Text.Trim) + "') "
            End If


        End If

        ' Only the first row with this reference number is removed before the fill adds the fresh
        ' copy, so an edited document replaces its old row instead of appearing twice.
        If id <> "" Then
            For nIdx = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(nIdx)("stoisshdrRefDocNo") = id Then
                    _dtList.Rows.RemoveAt(nIdx)
                    Exit For
                End If
            Next
        End If

        ' LVRefreshHeader must run after every fill, since newly added rows arrive without text in
        ' stoisshdrTypeStr.
        mdSQLFillData(sql, _dtList, Nothing)
        LVRefreshHeader()

        ' The table is bound once. Later fills change the same DataTable, so the grid updates
        ' without rebinding.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

    End Sub
    ''' <summary>
    ''' Writes Received for type 0 and Issued for type 1 on every row. Rows of any other type keep
    ''' the text they already had, which is empty for newly filled rows.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim nIdx As Integer

        For nIdx = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(nIdx)("stoisshdrType") = 0 Then
                _dtList.Rows(nIdx)("stoisshdrTypeStr") = "Received"
            ElseIf _dtList.Rows(nIdx)("stoisshdrType") = 1 Then
                _dtList.Rows(nIdx)("stoisshdrTypeStr") = "Issued"
            End If
        Next

    End Sub

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        Call DispDetail("")
    End Sub

    ''' <summary>
    ''' An empty reference number with _bRcv False opens the dialog for a new issue. After OK,
    ''' DispDetail gets the number the dialog holds; if it is still empty, the whole filtered list
    ''' is reloaded.
    ''' </summary>
    Private Sub btAddIssue_Click(sender As Object, e As EventArgs) Handles btAddIssue.Click
        Dim dlg As New dlgStoBchStockTrans

        dlg._stoisshdrRefDocNo = ""
        dlg._bRcv = False
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(dlg._stoisshdrRefDocNo)
        End If

    End Sub

    ''' <summary>
    ''' Works like btAddIssue_Click, but with _bRcv True, which opens the dialog in receiving mode.
    ''' </summary>
    Private Sub btAddReturn_Click(sender As Object, e As EventArgs) Handles btAddReturn.Click
        Dim dlg As New dlgStoBchStockTrans

        dlg._stoisshdrRefDocNo = ""
        dlg._bRcv = True
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(dlg._stoisshdrRefDocNo)
        End If

    End Sub

    ''' <summary>
    ''' Opens the first selected document. Type 0 sets receiving mode and type 1 issue mode; any
    ''' other type leaves _bRcv at the new dialog's starting value. The row's bchid is passed as
    ''' _nRefBchid, and on OK only that document is reloaded.
    ''' </summary>
    Private Sub btView_Click(sender As Object, e As EventArgs) Handles btView.Click
        Dim nRowIdx As Integer, dr As DataRow
        Dim sId As String
        Dim dlg As dlgStoBchStockTrans
        Dim dt As New DataTable

        If gvList.SelectedRowsCount = 0 Then Exit Sub

        dr = gvList.GetDataRow(gvList.GetSelectedRows(0))

        sId = dr("stoisshdrRefDocNo")

        dlg = New dlgStoBchStockTrans
        If dr("stoisshdrType") = 0 Then
            dlg._bRcv = True
        ElseIf dr("stoisshdrType") = 1 Then
            dlg._bRcv = False
        End If

        dlg._stoisshdrRefDocNo = sId
        dlg._nRefBchid = dr("bchid")
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(dlg._stoisshdrRefDocNo)
        End If

    End Sub

    ''' <summary>
    ''' Exports from the grid control rather than from _dtList, so the file is produced from the
    ''' grid's view. Nothing happens when the list is empty, when the user cancels the save dialog,
    ''' or when cbExport holds text other than the five formats.
    ''' </summary>
    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        Dim nRowIdx As Integer

        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dlg As New SaveFileDialog()

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"

            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim sFile As String = dlg.FileName
            gcList.ExportToCsv(sFile)

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"

            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim sFile As String = dlg.FileName
            gcList.ExportToPdf(sFile)

        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"

            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim sFile As String = dlg.FileName
            gcList.ExportToText(sFile)

        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"

            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim sFile As String = dlg.FileName
            gcList.ExportToXls(sFile)

        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"

            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim sFile As String = dlg.FileName
            gcList.ExportToXlsx(sFile)

        End If

    End Sub
    ''' <summary>
    ''' A left double-click takes the same path as the View button, so both open the first selected
    ''' row.
    ''' </summary>
    Private Sub gvList_RowClick(sender As Object, e As RowClickEventArgs) Handles gvList.RowClick

        If e.Clicks = 2 And e.Button = System.Windows.Forms.MouseButtons.Left Then
            btView.PerformClick()
        End If

    End Sub

End Class
