' A list screen for the current branch's TPmtSchdRef records. It fills the shared DataTable
' _dtList from SQL and shows it in a read-only DevExpress grid, and it turns the numeric buy and
' free type codes into text columns. Add, edit, search and delete go through DispDetail or remove
' rows directly. Report design, print and export all read the same _dtList. InitList must run
' before any handler touches _dtList, which the Load handler ensures, and the user's report-level
' bits decide which report and export controls appear.
Imports DevExpress.XtraReports.UI

Public Class frmPmtSchdSetupList
    ''' <summary>
    ''' Built in InitList with only the two display columns. pmtschdrefid, pmtschdrefBuyType and
    ''' pmtschdrefFreeType are read later but not added here, so they must come from the filled
    ''' query data.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass

    ''' <summary>
    ''' Buy codes know only 5 and 4, while free codes know 5 to 8, and any other code gives an empty
    ''' string. For example, code 6 gives "" when bIsBuyType is True and "Discount(RM)" when it is
    ''' False.
    ''' </summary>
    Private Function GetPromotionType(ByVal id As Integer, ByVal bIsBuyType As Boolean) As String
        If bIsBuyType Then
            Select Case id
                Case 5
                    Return "Quantity"
                Case 4
                    Return "Price"
                Case Else
                    Return ""
            End Select
        Else
            Select Case id
                Case 5
                    Return "Quantity"
                Case 6
                    Return "Discount(RM)"
                Case 7
                    Return "Discount(%)"
                Case 8
                    Return "Fixed Price"
                Case Else
                    Return ""
            End Select
        End If
    End Function

    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the field after Dispose keeps a second close event from disposing the helper
        ' twice.
        If Not _gcClass Is Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The culture is applied first, then InitList must build _dtList and the grid columns
        ' before any button can use them.
        Call mdTools.mdChgCulture(Me, GetType(frmPmtSchdSetupList))

        Call InitList()
        Call InitVal()

        ' Each And tests one bit of glUsrRptLevel. A level without the export bit hides the label,
        ' combo and button together.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' This checks columns rather than rows, so a layout can be designed against an empty list
        ' as long as the table has its schema.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim rptD As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptPmtSchdSetupList, 0)

        ' The user picks a stored layout, and a False result, such as a cancelled selection, ends
        ' the action.
        If rptD.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Return
        ' The data set is named "StockItemsList", the same name the print path uses, so a layout
        ' designed here binds the same way when it is printed.
        rptD.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, ""))
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click

        ' Unlike design, printing needs at least one row.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim rptD As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptPmtSchdSetupList, 0)

        If rptD.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Return

        Dim rpt As DevExpress.XtraReports.UI.XtraReport = rptD.LoadRpt()
        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, "")


        rpt.ShowPreview()

    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptPmtSchdSetupList)
        ' The manage dialog opens only when at least one stored layout exists for this report
        ' type. Otherwise the click does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptPmtSchdSetupList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
        End If
    End Sub

    Public Sub InitList()
        ' Replacing the table drops any rows that were loaded before.
        _dtList = New DataTable()

        _dtList.Columns.Add("pmtschdrefBuyTypeStr", System.Type.GetType("System.String"))
        _dtList.Columns.Add("pmtschdrefFreeTypeStr", System.Type.GetType("System.String"))

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Grid columns are bound by field name to the two text columns that LVRefreshHeader fills.
        col = gvList.Columns.AddField("pmtschdrefBuyTypeStr")
        col.FieldName = "pmtschdrefBuyTypeStr"
        col.Caption = mdTools.mdGetLangString(Me.Name, "BuyType", "")
        col.Visible = True

        col = gvList.Columns.AddField("pmtschdrefFreeTypeStr")
        col.FieldName = "pmtschdrefFreeTypeStr"
        col.Caption = mdTools.mdGetLangString(Me.Name, "FreeType", "")
        col.Visible = True

        ' The helper is tied to gcList, the form name and TPmtSchdRef, and it is disposed in the
        ' FormClosing handler.
        _gcClass = New clsGcClass(gcList, Me.Name, _
                                  "TPmtSchdRef", _
                                  "", "")

        ' The grid stays read-only, so changes are made through dlgPmtSchdSetup and then reloaded.
        gvList.OptionsBehavior.Editable = False
    End Sub

    Private Sub InitVal()
        ' These texts must match the exact strings compared in btExport_Click, or no export branch
        ' runs.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    ''' <summary>
    ''' An id of 0 reloads every record of branch gnBchid. Any other id refreshes just that record.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        Dim sSQL As String

        sSQL = " SELECT * FROM TPmtSchdRef  "
        If id <> 0 Then
            sSQL = sSQL & "where pmtschdrefid=" & CStr(id) & _
                  " and bchid=" & CStr(gnBchid)
        Else
            ' The full reload clears the table first so that filling does not stack a second copy
            ' of every row.
            _dtList.Clear()
            sSQL = sSQL & "where bchid=" & CStr(gnBchid)

            If txtSchVal.Text.Trim <> "" Then
            End If
        End If

        Dim i As Integer
        If id <> 0 Then
            ' On a single-record refresh, the old row with that id is removed first. For example,
            ' after editing record 12, row 12 is dropped and the one-row result is filled back in
            ' without leaving a duplicate.
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i).Item("pmtschdrefid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
        Call mdSQLComm.mdSQLFillData(sSQL, _dtList, Nothing)

        ' The text columns are recomputed for every row, not only the refreshed one.
        Call LVRefreshHeader()
        ' The grid is bound only on the first call. Later calls change the same table in place,
        ' and the grid already shows it.
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList
    End Sub

    Private Sub LVRefreshHeader()
        For i As Integer = 0 To _dtList.Rows.Count - 1
            _dtList.Rows(i).Item("pmtschdrefBuyTypeStr") = GetPromotionType(_dtList.Rows(i).Item("pmtschdrefBuyType"), True)
            _dtList.Rows(i).Item("pmtschdrefFreeTypeStr") = GetPromotionType(_dtList.Rows(i).Item("pmtschdrefFreeType"), False)
        Next
    End Sub

    Private Sub btSch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSch.Click
        Call DispDetail(0)
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgPmtSchdSetup

        ' An id of 0 opens the dialog for a new record. After OK, the dialog's _nId is read back
        ' so the new row can be fetched.
        dlg._nId = 0
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail(dlg._nId)
        End If

    End Sub
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click
        Dim dlg As dlgPmtSchdSetup
        Dim row As DataRow

        If gvList.SelectedRowsCount = 0 Then Exit Sub
        ' Only the first selected row is edited.
        row = gvList.GetDataRow(gvList.GetSelectedRows()(0))

        dlg = New dlgPmtSchdSetup
        dlg._nId = row("pmtschdrefid")
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail(dlg._nId)
        End If
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dt As New DataTable
        Dim row As DataRow
        Dim id As Integer

        ' Only the first selected row is deleted.
        row = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        id = row("pmtschdrefid")

        Dim res As Object
        Dim sSQL As String

        ' The batch counts TPmtSchdHdr rows that point to this record. If any exist, it selects
        ' the localized message and RETURNs before the DELETE, so the result is that string.
        ' Otherwise the record is deleted and SELECT 1 returns 1.
        sSQL = " DECLARE @Count int " & vbCrLf
        sSQL = sSQL & " SET @Count=(SELECT COUNT(*) FROM TPmtSchdHdr WHERE pmtschdrefid=" & CStr(id) & ") " & vbCrLf

        sSQL = sSQL & " IF @Count>0 BEGIN SELECT N'" & _
                    mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PromotionInUseCannotDelete", "")) & "' RETURN END " & vbCrLf

        sSQL = sSQL & " DELETE FROM TPmtSchdRef where pmtschdrefid=" & CStr(id) & vbCrLf
        mdDBUtil.mdDBUpdateChangeTable(sSQL, "TPmtSchdRef", "")

        sSQL = sSQL & " SELECT 1 " & vbCrLf

        res = mdSQLComm.mdSQLTransEndRet(sSQL)
        ' Only an Integer above zero counts as success and removes the grid row, and any other
        ' result is shown to the user as text.
        If TypeOf (res) Is Integer AndAlso res > 0 Then
            _dtList.Rows.Remove(row)
        Else
            MsgBox(res)
        End If

    End Sub


    Private Sub btExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btExport.Click

        ' An empty list exports nothing. A combo text that matches no branch below also does
        ' nothing.
        If _dtList.Rows.Count = 0 Then Return

        Dim sf As New SaveFileDialog

        If cbExport.Text = "CSV" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.csv"
            sf.Filter = "CSV File|*.csv"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return

            Dim exportPath As String = sf.FileName

            ' The export is taken from the grid control, so it follows the grid's columns rather
            ' than every column in _dtList.
            gcList.ExportToCsv(exportPath)

        ElseIf cbExport.Text = "PDF" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.PDF"
            sf.Filter = "PDF File|*.PDF"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return

            Dim exportPath As String = sf.FileName

            gcList.ExportToPdf(exportPath)

        ElseIf cbExport.Text = "Text" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.TXT"
            sf.Filter = "TXT File|*.TXT"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return

            Dim exportPath As String = sf.FileName

            gcList.ExportToText(exportPath)

        ElseIf cbExport.Text = "XLS" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.XLS"
            sf.Filter = "XLS File|*.XLS"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return

            Dim exportPath As String = sf.FileName

            gcList.ExportToXls(exportPath)

        ElseIf cbExport.Text = "XLSX" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.XLSX"
            sf.Filter = "XLSX File|*.XLSX"
            If sf.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return

            Dim exportPath As String = sf.FileName

            gcList.ExportToXlsx(exportPath)
        End If

    End Sub

End Class
