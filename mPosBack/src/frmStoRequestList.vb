' Lists stock request headers in a grid and lets the user search them, open or create requests,
' print or design reports, and export the grid. On load, InitList creates the shared _dtList and
' grid helper, and InitVal sets button captions, export formats and the default start date.
' Search, add and view all feed DispDetail, which builds SQL against VStoReqHdr and fills _dtList
' in place. Behaviour splits on gnBchid: 9999 (marked HQ in btAdd_Click) gets a branch filter,
' local queries and read-only viewing, while other branches see only their own rows fetched
' through the cloud fill. Report and export controls are shown or hidden from bit flags in
' glUsrRptLevel.
Imports System.Data.SqlClient
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI
Imports System.IO
Public Class frmStoRequestList

    ''' <summary>
    ''' Created empty in InitList and refilled by DispDetail. It becomes the grid's data source on
    ''' the first fill, and export and design both check it first.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Set up in InitList and released when the form closes.
    ''' </summary>
    Private _gcClass As clsGcClass = Nothing

    ''' <summary>
    ''' Recorded from the pickers on every full search (DispDetail with id 0), not on single-row
    ''' refreshes.
    ''' </summary>
    Private _dateSchFrom As Date
    Private _dateSchTo As Date

    Private _nBchid As Integer

    ''' <summary>
    ''' Disposes the grid helper and nulls the field, so a second close event skips the dispose.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rd As DataRow
        Dim ds As New DataSet
        mdTools.mdChgCulture(Me, GetType(frmStoRequestList))

        ' The branch picker exists only for branch 9999; other branches hide it, and DispDetail
        ' filters them by their own gnBchid.
        If gnBchid = 9999 Then
            Dim sSql As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "


            mdSQLFillData(sSql, ds)
            ' Adds a synthetic "(All)" row with id -1 at index 0. The default value -1 tells
            ' DispDetail to add no bchid condition.
            rd = ds.Tables(0).NewRow
            rd("bchinfoid") = -1
            rd("bchinfoCode") = "(All)"
            rd("bchinfoName") = "(All)"

            ds.Tables(0).Rows.InsertAt(rd, 0)
            With sluBch.Properties
                .DataSource = ds.Tables(0)
                .ValueMember = "bchinfoid"
                .DisplayMember = "bchinfoCode"
                .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            End With

            sluBch.EditValue = -1

            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitList()
        InitVal()

        ' Each flag is tested with a bitwise And, and any nonzero result becomes True. For
        ' example, a level holding only the export flag shows the three export controls but hides
        ' Manage and Design.
        btReportManage.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport
        btReportDesign.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport

        lbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        cbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        btExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport

    End Sub

    ''' <summary>
    ''' Provides the data source for both the design path and the print preview, so both receive the
    ''' same DataSet.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet

        Return ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' _dtList gains columns only after DispDetail has filled it, so Design is refused until a
        ' search has run.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockRequestList, 0)
        ' A False result from report selection ends here, before the designer runs.
        If rptDes.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        Else
            rptDes.Run(ReportDataSet)
        End If

    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockRequestList, 0)
        If rptDes.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        Else
            Dim rpt As XtraReport = rptDes.LoadRpt
            rpt.DataSource = ReportDataSet()
            rpt.ShowPreview()
        End If

    End Sub
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockRequestList)
        ' The manage dialog opens only if layouts are already stored for this report type;
        ' otherwise the click does nothing.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockRequestList
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

        End If

    End Sub


    Sub InitList()
        _dtList = New DataTable

        ' Ties the grid helper to gcList under this form's name and the VStoReqHdr view.
        _gcClass = New clsGcClass(gcList, Me.Name, "VStoReqHdr", "", "")


        ' The grid is read-only; all changes go through the request dialogs opened by Add and
        ' View.
        gvList.OptionsBehavior.Editable = False
    End Sub

    Private Sub InitVal()

        If gnBchid = 9999 Then
            btAdd.Text = "New Delivery"
            btView.Text = "View"

        Else
            btAdd.Text = "New Request"
            btView.Text = "View/Edit"

        End If
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        Dim dateCreated As Date = Now
        Dim oneYr As DateTime = dateCreated.AddYears(-1)
        ' The default start is day 1 of the current month one year back; for month M of year Y it
        ' is 1/M/(Y-1). dpTo keeps its default value.
        Dim dateFrom As DateTime = DateSerial(oneYr.Year, Now.Month, 1)
        dpFrom.Value = dateFrom
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

    End Sub

    ''' <summary>
    ''' With id 0 it clears _dtList and reruns the full filtered search. With id &gt; 0 it refetches
    ''' only that header, so a saved request refreshes without a full reload.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        Dim sSql As String = " SELECT * FROM VStoReqHdr "


        If id > 0 Then
            sSql += "WHERE storeqhdrid=" & id & ""
        Else
            _dateSchFrom = dpFrom.Value
            _dateSchTo = dpTo.Value

            _dtList.Clear()
            ' The date-range condition text comes from SQLGetDayShiftedTime, applied to the raw
            ' picker values.
            sSql += "WHERE storeqhdrDateCreated " & SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)

            If gnBchid = 9999 Then
                If sluBch.Visible Then
                    ' -1 is the "(All)" row added in Load, so no branch filter is applied.
                    If sluBch.EditValue <> -1 Then
                        sSql = sSql & " AND bchid=" & sluBch.EditValue
                    End If
                End If
            Else
                sSql = sSql & " AND bchid=" & gnBchid
            End If

            ' Completed and open requests are never listed together; the checkbox picks one state.
            If ckShowComplete.Checked Then
                sSql += " AND storeqhdrComplete=1"
            Else
                sSql += " AND storeqhdrComplete=0"
            End If
        End If

        If id > 0 Then
            ' Removes any existing copy of the row before the single-row fetch, so the refetched
            ' row does not appear twice. A newly created id finds no match and is simply added by
            ' the fill.
            For i As Integer = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i)("storeqhdrid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If

            Next
        End If

        ' HQ reads through mdSQLFillData and branches through mdSQLFillDataByCloud, both into the
        ' same table.
        If gnBchid = 9999 Then
            mdSQLFillData(sSql, _dtList)
        Else
            mdSQLFillDataByCloud(sSql, _dtList)
        End If

        ' The grid is bound only once; later fills change the same DataTable, and the grid
        ' reflects those changes.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail(0)
    End Sub

    Private Sub btAddReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        ' HQ issues deliveries through a dialog that returns no id, so a full search follows.
        ' Branches get the new id back in _nId and refresh just that row.
        If gnBchid = 9999 Then 'HQ
            Dim dlg As New dlgStoRequestIssue

            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail(0)
            End If
        Else
            Dim dlg As New dlgStoRequestInfo
            dlg._nId = 0
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail(dlg._nId)
            End If
        End If
    End Sub

    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        Dim rd As DataRow
        If gvList.SelectedRowsCount = 0 Then Exit Sub
        ' Only the first selected row is opened when several are selected.
        rd = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        Dim dlg As New dlgStoRequestInfo
        dlg._nId = rd("storeqhdrid")
        ' HQ may only view requests; branches can edit, and a confirmed edit refreshes that one
        ' row.
        dlg._bViewOnly = If(gnBchid = 9999, True, False)
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail(dlg._nId)
        End If
        dlg.Dispose()

    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Nothing is exported while the list is empty, including before the first search.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim strFileSave As SaveFileDialog = New SaveFileDialog


        ' cbExport.Text is compared with the exact strings added in InitVal. Any other text,
        ' including an empty selection, exports nothing. Each branch writes the grid as currently
        ' displayed.
        If cbExport.Text = "CSV" Then
            strFileSave.RestoreDirectory = False
            strFileSave.DefaultExt = "*.csv"
            strFileSave.Filter = "CSV File|*.csv"

            ' Cancelling the save dialog ends the export without writing a file.
            If (strFileSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim strFileExport As String = strFileSave.FileName

            gcList.ExportToCsv(strFileExport)


        ElseIf cbExport.Text = "PDF" Then
            strFileSave.RestoreDirectory = False
            strFileSave.DefaultExt = "*.PDF"
            strFileSave.Filter = "PDF File|*.PDF"

            If (strFileSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim strFileExport As String = strFileSave.FileName
            gcList.ExportToPdf(strFileExport)

        ElseIf cbExport.Text = "Text" Then
            strFileSave.RestoreDirectory = False
            strFileSave.DefaultExt = "*.TXT"
            strFileSave.Filter = "TXT File|*.TXT"

            If (strFileSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim strFileExport As String = strFileSave.FileName
            gcList.ExportToText(strFileExport)

        ElseIf cbExport.Text = "XLS" Then
            strFileSave.RestoreDirectory = False
            strFileSave.DefaultExt = "*.XLS"
            strFileSave.Filter = "XLS File|*.XLS"

            If (strFileSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim strFileExport As String = strFileSave.FileName
            gcList.ExportToXls(strFileExport)

        ElseIf cbExport.Text = "XLSX" Then
            strFileSave.RestoreDirectory = False
            strFileSave.DefaultExt = "*.XLSX"
            strFileSave.Filter = "XLSX File|*.XLSX"

            If (strFileSave.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim strFileExport As String = strFileSave.FileName
            gcList.ExportToXlsx(strFileExport)

        End If

    End Sub


End Class
