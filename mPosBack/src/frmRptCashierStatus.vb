' Lists cashier opening transactions with their matching closing transactions, shows them in a
' grid, and lets the user print or design a report over them or export the grid. The form's load
' handler builds the shared table _dtList through InitList. After that, each search in
' DoSch_TransAll clears and refills the table. The grid stays bound to the same table throughout.
' ReportDataSet copies the table into a report dataset for printing and design. Which buttons
' appear depends on the bits of glUsrRptLevel.
Imports DevExpress.XtraReports.UI

Public Class frmRptCashierStatus
    ''' <summary>
    ''' Holds the search results behind the grid and reports. Its columns are set by InitList, and
    ''' the button handlers assume it already exists, so the load handler must run before them.
    ''' </summary>
    Dim _dtList As DataTable

    ''' <summary>
    ''' Released when the form closes; the null check lets closing proceed when it was never set.
    ''' </summary>
    Dim _gcClass As clsGcClass

    ''' <summary>
    ''' Disposes _gcClass and clears the field, so a second close does not dispose it again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dr As DataRow
        Dim ds As DataSet
        Dim sSql As String

        ' The culture is applied before any lookup or grid setup so later captions follow it.
        mdTools.mdChgCulture(Me, GetType(frmRptCashierStatus))

        ' With gnBchid equal to 9999, the branch picker lists active TBchInfo rows plus an "(All)"
        ' entry; otherwise the picker and its label are hidden and searches filter on gnBchid
        ' itself.
        If gnBchid = 9999 Then
            ds = New DataSet
            sSql = " Select bchinfoid,bchinfoName,bchinfoCode" & _
                    " from TBchInfo where " & _
                    " bchid=" & gnBchid & " and bchinfoActive=1" & _
                    " order by bchinfoid ; "
            mdSQLFillData(sSql, ds, Nothing)
            ' The synthetic row uses id -1, inserted at the top and preselected; DoSch_TransAll
            ' treats an EditValue of -1 as no branch filter.
            dr = ds.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            sluBch.EditValue = -1
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' InitList must come before anything that touches _dtList. The change handler is then
        ' called directly so the enabled state of the date pickers and search box matches the
        ' checkbox's initial value.
        InitList()
        ckCurStatus_CheckedChanged(Nothing, Nothing)
        ' glUsrRptLevel is read as bit flags, each control showing only when its bit is set; a
        ' level holding just the export bit shows the three export controls and hides manage and
        ' design.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
    End Sub

    ''' <summary>
    ''' Builds the report data as three named tables: TCompany with the server time and the user
    ''' name added, ItemTransactionList copied from the grid table, and ReportInfo with a single row
    ''' of titles and the searched date range.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet
        Dim sSql As String
        Dim dr As DataRow

        ds = New DataSet
        sSql = ""

        ' Doubling apostrophes keeps the user name a valid SQL literal, so O'Neil becomes
        ' 'O''Neil'.
        sSql &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(sSql, ds, Nothing)
        ' Naming by index 0 relies on this query returning exactly one result set as the first
        ' table.
        ds.Tables(0).TableName = "TCompany"

        ' A copy is added because a DataTable can belong to only one DataSet, and it also keeps
        ' the report unaffected when a later search clears _dtList.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        dr = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Cashier Status Report"
        dr("DetailReportName") = "Cashier Status Report"
        ' The range text always comes from the pickers, even in current-status mode where the
        ' search ignores them.
        dr("SearchingDate") = "From Date " & Format(Me.dpFrom.Value, "dd/MM/yyyy") & " To " & Format(Me.dpTo.Value, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds
    End Function
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim r As clsRptDesigner

        ' Design checks the column count rather than the rows, so a layout can be designed before
        ' any search; the column count is always nonzero once InitList has run.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        r = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCashierStatus, 0)
        ' SelectReportid returns False when no layout is chosen, and nothing further happens.
        If Not r.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub

        r.Run(ReportDataSet())
    End Sub
    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim r As clsRptDesigner
        Dim Report As XtraReport

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        r = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCashierStatus, 0)
        If Not r.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub

        ' The stored layout is loaded and bound to a fresh dataset built from the current results
        ' before previewing.
        Report = r.LoadRpt
        Report.DataSource = ReportDataSet()

        Report.ShowPreview()
    End Sub
    ''' <summary>
    ''' When attached to a printing system's StartPrint event, sends the document to the first entry
    ''' in the installed printers list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0)
    End Sub
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        ' The manage dialog opens only if at least one stored layout of this report type exists;
        ' it is disposed in Finally whether it was cancelled or not.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptCashierStatus)
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim frmDlgRptSelect As dlgRptSelect

            frmDlgRptSelect = New dlgRptSelect
            frmDlgRptSelect._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCashierStatus
            frmDlgRptSelect._dsXmlSto = dsXmlSto
            frmDlgRptSelect._Action = dlgRptSelect.enumAction.Manage
            Try
                If frmDlgRptSelect.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            Finally
                frmDlgRptSelect.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Defines the grid table's columns with the same names the search query uses as aliases. Merge
    ''' matches columns by name, so renaming one side leaves that column empty. The query's extra
    ''' chrtrnBatch column is added to the table by Merge on the first search.
    ''' </summary>
    Sub InitList()
        Dim cc As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable
        _dtList.Columns.Add("MachineName", Type.GetType("System.String"))
        _dtList.Columns.Add("chrtrnOpeningUserName", Type.GetType("System.String"))
        _dtList.Columns.Add("chrtrnOpeningTime", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("chrtrnOpeningAmount", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("chrtrnClosingUserName", Type.GetType("System.String"))
        _dtList.Columns.Add("chrtrnClosingTime", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("chrtrnClosingAmount", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))

        ' Each grid column is bound by FieldName to the same-named table column; captions are
        ' looked up under this form's name with an empty default.
        cc = gvList.Columns.AddField("MachineName")
        cc.FieldName = "MachineName"
        cc.Caption = mdGetLangString(Me.Name, "MachineName", "")
        cc.Visible = True

        cc = gvList.Columns.AddField("chrtrnOpeningUserName")
        cc.FieldName = "chrtrnOpeningUserName"
        cc.Caption = mdGetLangString(Me.Name, "OpeningUserName", "")
        cc.Visible = True

        cc = gvList.Columns.AddField("chrtrnOpeningTime")
        cc.FieldName = "chrtrnOpeningTime"
        cc.Caption = mdGetLangString(Me.Name, "OpeningDate", "")
        cc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        cc.DisplayFormat.FormatString = gszDateTimeShortSecondFormat
        cc.Visible = True

        cc = gvList.Columns.AddField("chrtrnOpeningAmount")
        cc.FieldName = "chrtrnOpeningAmount"
        cc.Caption = mdGetLangString(Me.Name, "OpeningAmount", "")
        cc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' "{0:c2}" shows the amount as currency with two decimals in the current culture.
        cc.DisplayFormat.FormatString = "{0:c2}"
        cc.Visible = True

        cc = gvList.Columns.AddField("chrtrnClosingUserName")
        cc.FieldName = "chrtrnClosingUserName"
        cc.Caption = mdGetLangString(Me.Name, "ClosingUserName", "")
        cc.Visible = True

        cc = gvList.Columns.AddField("chrtrnClosingTime")
        cc.FieldName = "chrtrnClosingTime"
        cc.Caption = mdGetLangString(Me.Name, "ClosingDate", "")
        cc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        cc.DisplayFormat.FormatString = gszDateTimeShortSecondFormat
        cc.Visible = True

        cc = gvList.Columns.AddField("chrtrnClosingAmount")
        cc.FieldName = "chrtrnClosingAmount"
        cc.Caption = mdGetLangString(Me.Name, "ClosingAmount", "")
        cc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        cc.DisplayFormat.FormatString = "{0:c2}"
        cc.Visible = True

        cc = gvList.Columns.AddField("bchid")
        cc.FieldName = "bchid"
        cc.Caption = mdGetLangString(Me.Name, "BranchId", "")
        cc.Visible = True

        InitVal()
    End Sub
    Private Sub InitVal()
        Dim dtTime As Date

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        ' Both pickers default to the current month: from its first day to the first day of next
        ' month minus one day, so a 30-day month ends on the 30th.
        dtTime = DateSerial(Now.Year, Now.Month, 1)

        dpFrom.Value = dtTime
        dpTo.Value = dtTime.AddMonths(1).AddDays(-1)

        ' These item texts must match the strings that btExport_Click compares exactly.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub
    ''' <summary>
    ''' The query self-joins VChrTrn, pairing each type 1 row with the type 2 row sharing its batch,
    ''' machine and bchid. The left join keeps openings that have no closing, leaving their closing
    ''' columns null. The closing amount is negated. The {0} placeholder receives the extra
    ''' conditions built below.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim ok As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Dim sWhere As String
        Dim sSql2 As String
        Dim ss As String
        Dim c As clsSQLConn

        Dim xe As XElement
        Dim xn As XName
        Dim nsp As XNamespace
        nsp = XNamespace.Get("")
        xn = nsp.GetName("a")

        sWhere = ""
        xe = New XElement(xn)
        xe.Add(New XCData(vbLf & vbLf & _
                          "  SELECT" & vbTab & "a.MachineName, a.chrtrnUserName as chrtrnOpeningUserName, a.chrtrnCreateTime as chrtrnOpeningTime, a.chrtrnAmount as chrtrnOpeningAmount," & _
                          vbLf & _
                          vbTab & vbTab & vbTab & "b.chrtrnUserName as chrtrnClosingUserName, b.chrtrnCreateTime as chrtrnClosingTime, -1*b.chrtrnAmount as chrtrnClosingAmount," & _
                          vbLf & _
                          vbTab & vbTab & vbTab & "a.bchid, a.chrtrnBatch" & _
                          vbLf & _
                          "  FROM" & vbTab & vbTab & "VChrTrn as a left join VChrTrn as b ON a.chrtrnBatch = b.chrtrnBatch AND a.MachineName=b.MachineName AND a.bchid=b.bchid AND b.chrtrnType=2" & _
                          vbLf & _
                          "  WHERE" & vbTab & vbTab & "a.chrtrnType=1 {0}" & _
                          vbLf & _
                          "  order by chrtrnBatch desc" & _
                          vbLf & vbLf & " "))
        ' The CDATA node serves as a multi-line string literal; Value returns its text with the
        ' tabs and line feeds intact.
        sSql = xe.Value

        ' Current-status mode keeps only openings with no closing yet and ignores the dates and
        ' search text.
        If ckCurStatus.Checked Then
            sWhere &= " AND b.chrtrnCreateTime is null "

            If gnBchid = 9999 Then
                ' sWhere already holds the null check here, so AND is always added; with branch 3
                ' picked, sWhere becomes " AND b.chrtrnCreateTime is null  AND a.bchid=3".
                If sluBch.EditValue <> -1 Then
                    If sWhere <> "" Then
                        sWhere &= " AND "
                    End If
                    sWhere += "a.bchid=" & sluBch.EditValue
                End If
            Else
                If sWhere <> "" Then
                    sWhere &= " AND "
                End If
                sWhere += "a.bchid=" & gnBchid
            End If
        Else
            ' The helper's returned text must form a complete condition after the column name,
            ' built from the two picker dates.
            sWhere &= " AND a.chrtrnCreateTime " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)

            If gnBchid = 9999 Then
                If sluBch.EditValue <> -1 Then
                    If sWhere <> "" Then
                        sWhere &= " AND "
                    End If
                    sWhere += "a.bchid=" & sluBch.EditValue
                End If
            Else
                If sWhere <> "" Then
                    sWhere &= " AND "
                End If
                sWhere += "a.bchid=" & gnBchid
            End If

            ' A non-blank search term is matched against the machine name and both user names
            ' through mdSQLMakeSearchString, then added once to the combo list so it can be picked
            ' again.
            If Trim(cbSch.EditValue) <> "" Then
                If sWhere <> "" Then
                    sWhere &= " AND "
                End If
                ss = Trim(cbSch.EditValue)
                sWhere &= " (a.MachineName LIKE N'" & mdSQLMakeSearchString(ss) & "' OR"
                sWhere &= " a.chrtrnUserName LIKE N'" & mdSQLMakeSearchString(ss) & "' OR"
                sWhere &= " b.chrtrnUserName LIKE N'" & mdSQLMakeSearchString(ss) & "') "

                If Not cbSch.Properties.Items.Contains(ss) Then
                    cbSch.Properties.Items.Add(ss)
                End If
            End If
        End If


        ' sWhere replaces {0}; an empty sWhere leaves just "a.chrtrnType=1".
        sSql2 = String.Format(sSql, sWhere)

        mdUtil.mdWait(True)

        ' The table is cleared before loading so results replace earlier ones; with no primary
        ' key, Merge would otherwise append duplicates.
        _dtList.Clear()
        ds = New DataSet
        ok = False
        c = New clsSQLConn(mdConst.mdGetSQLConnectString)
        Try
            c._nCmdTimeOut = 0
            If c.IsConnOK(True) Then
                ok = c.FillData(sSql2, ds, Nothing)
            End If
        Finally
            If c IsNot Nothing Then c.Dispose()
        End Try
        ' If the connection check or FillData fails, _dtList stays empty and the grid shows no
        ' rows.
        If ok Then
            _dtList.Merge(ds.Tables(0), True)
        End If
        ' The grid is bound only on the first search; later searches refill the same table in
        ' place.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdUtil.mdWait(False)
    End Sub

    Private Sub LVRefreshHeader()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim sPath As String
        Dim dlg As SaveFileDialog

        ' Nothing happens when there are no rows. The selected format text picks the dialog filter
        ' and export method, and an empty or unmatched selection does nothing.
        If _dtList.Rows.Count = 0 Then Exit Sub

        dlg = New SaveFileDialog

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sPath = dlg.FileName
            gcList.ExportToCsv(sPath)

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sPath = dlg.FileName
            gcList.ExportToPdf(sPath)

        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sPath = dlg.FileName
            gcList.ExportToText(sPath)

        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sPath = dlg.FileName
            gcList.ExportToXls(sPath)

        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sPath = dlg.FileName
            gcList.ExportToXlsx(sPath)

        End If

    End Sub

    ''' <summary>
    ''' Enables only the inputs that DoSch_TransAll reads in each mode: the dates and search text
    ''' apply only when current status is unchecked.
    ''' </summary>
    Private Sub ckCurStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCurStatus.CheckedChanged
        If ckCurStatus.Checked Then
            dpFrom.Enabled = False
            dpTo.Enabled = False
            cbSch.Enabled = False
        Else
            dpFrom.Enabled = True
            dpTo.Enabled = True
            cbSch.Enabled = True
        End If
    End Sub
End Class
