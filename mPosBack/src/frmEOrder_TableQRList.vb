' Lists the e-order table QR codes returned by the API service in a grid, and lets the user add,
' view, activate, delete, export and print them. On load the form applies the culture and shows
' the report and export controls according to bits in glUsrRptLevel. InitList then builds _dtList
' and the grid columns, InitVal fills the export choices and enables the edit buttons, and
' DispDetail loads the rows. _dtList is the one table that everything shares: DispDetail refills
' it in place, the grid is bound to it once, and ReportDataSet copies it into report data. The
' add, activate and delete handlers each check the LevelCanDoEorderTableQRCode bit again before
' they act, and delete also asks for a password.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Public Class frmEOrder_TableQRList

#Region "Private Property"
    ''' <summary>
    ''' Grid source whose schema is fixed by InitList. It is cleared and refilled rather than
    ''' replaced, so the grid binding set in DispDetail stays valid across refreshes.
    ''' </summary>
    Private _dtList As DataTable
#End Region

#Region "Default Generated"

    ''' <summary>
    ''' InitList must run before DispDetail, because DispDetail merges into _dtList and binds it to
    ''' gcList.
    ''' </summary>
    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmEOrder_TableQRList))

        ' Each flag tests one bit of glUsrRptLevel. For example, if only the export bit is set,
        ' lbExport, cbExport and btExport show while the manage and design buttons stay hidden.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

        InitList()
        InitVal()
        If Not DispDetail() Then
            ' Posted: Mono's MDI window fails on a child that closes inside its own Load.
            Me.BeginInvoke(New MethodInvoker(AddressOf Close))
        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Builds the report source. Table 0 is TCompany plus the database's current time and the
    ''' logged-on user name as extra columns. Table 1 is a snapshot of the list. Report layouts bind
    ''' to the names TCompany and ItemTransactionList.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim strSQL As String = ""
        ' Single quotes in the user name are doubled so it stays one T-SQL string literal; for
        ' example, ab'c becomes ab''c.
        strSQL = strSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbNewLine
        Call mdSQLFillData(strSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"
        ' A copy is added because a DataTable can belong to only one DataSet. Adding _dtList
        ' itself would throw on the second report run.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"
        Return ds
    End Function

    Private Sub InitList()
        _dtList = New DataTable
        ' The names match the fields from GetTableQRList. The exception is EndDate, which
        ' DispDetail fills from odrtblEndDate.
        _dtList.Columns.Add("odrtblid", Type.GetType("System.Int64"))
        _dtList.Columns.Add("odrtblTblNo", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtblURL", Type.GetType("System.String"))
        _dtList.Columns.Add("odrtblCreateDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("EndDate", Type.GetType("System.DateTime"))

        clsDevEx.GridViewAddColumn(gvList, "odrtblid", "ID", False, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtblTblNo", "Table No", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtblURL", "URL", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "odrtblCreateDate", "Create Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "EndDate", "End Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
    End Sub

    ''' <summary>
    ''' These entries must match the exact strings that btExport_Click compares. HideTextEditor
    ''' makes the combo pick-only, so no other text can be typed.
    ''' </summary>
    Private Sub InitVal()
        'Init combo box
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        ' One permission bit enables or disables all three edit buttons together.
        If (glUsrLevel2 And enumUsrLevel2.LevelCanDoEorderTableQRCode) = 0 Then
            btSetActive.Enabled = False
            btAdd.Enabled = False
            btDelete.Enabled = False
        Else
            btSetActive.Enabled = True
            btAdd.Enabled = True
            btDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when GetTableQRList reports success and the rows are converted and merged.
    ''' On an exception it logs the error, shows the message and returns False, which makes Load
    ''' close the form.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim blnRet As Boolean = False

        Try
            Dim dt As New DataTable
            If clsApiSvc.GetTableQRList(dt) Then
                ' EndDate is a separate column because odrtblEndDate can be DBNull. Rows without
                ' an end date keep EndDate empty. ToLocalTime treats values of unspecified kind as
                ' UTC.
                dt.Columns.Add("EndDate", Type.GetType("System.DateTime"))
                For Each row As DataRow In dt.Rows
                    row("odrtblCreateDate") = CDate(row("odrtblCreateDate")).ToLocalTime
                    If row("odrtblEndDate") IsNot DBNull.Value Then
                        row("EndDate") = CDate(row("odrtblEndDate")).ToLocalTime
                    End If
                Next

                ' Clear keeps the bound table. Merge with MissingSchemaAction.Ignore drops columns
                ' that _dtList lacks, such as odrtblEndDate. With no primary key, the fetched rows
                ' are simply appended.
                _dtList.Clear()
                _dtList.Merge(dt, True, MissingSchemaAction.Ignore)

                ' Bound only on the first success; later refreshes change the same table, and the
                ' grid follows.
                If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList

                blnRet = True
            End If
        Catch ex As Exception
            LogException("frmEOrder_TableQRList.DispDetail.Error : ", ex)
            MsgBox(ex.Message, vbCritical)
        End Try

        Return blnRet
    End Function

#End Region

#Region "Control Event"


    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If
        Dim RptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderTableQRCodeList, 0)
        ' Stops when SelectReportid returns False; otherwise the designer runs with fresh report
        ' data.
        If Not RptDes.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub
        RptDes.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Printing refuses an empty list. Otherwise it loads the chosen layout, feeds it
        ' ReportDataSet and previews it.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If
        Dim RptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderTableQRCodeList, 0)
        If Not RptDes.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub
        Dim report As XtraReport = RptDes.LoadRpt()
        report.DataSource = ReportDataSet()
        report.ShowPreview()
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeEorderTableQRCodeList)
        ' The manage dialog opens only when stored layouts exist for this report type; with none,
        ' the click does nothing.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim frmX As New dlgRptSelect
            frmX._XmlStoType = clsXmlSto.enumXmlStoType.TypeEorderTableQRCodeList
            frmX._dsXmlSto = ds
            frmX._Action = dlgRptSelect.enumAction.Manage
            If frmX.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' An empty list exports nothing. If the combo text matches none of the five entries, no
        ' dialog appears either.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim saveD As New SaveFileDialog()
        If cbExport.Text = "CSV" Then

            saveD.RestoreDirectory = False
            saveD.DefaultExt = "*.csv"
            saveD.Filter = "CSV File|*.csv"

            ' Cancel leaves no file. Each branch exports from gcList, so the output follows the
            ' grid's columns and formatting rather than raw _dtList.
            If saveD.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim sFileName As String = saveD.FileName

            gcList.ExportToCsv(sFileName)

        ElseIf cbExport.Text = "PDF" Then

            saveD.RestoreDirectory = False
            saveD.DefaultExt = "*.PDF"
            saveD.Filter = "PDF File|*.PDF"

            If saveD.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim sFileName As String = saveD.FileName

            gcList.ExportToPdf(sFileName)
        ElseIf cbExport.Text = "Text" Then

            saveD.RestoreDirectory = False
            saveD.DefaultExt = "*.TXT"
            saveD.Filter = "TXT File|*.TXT"

            If saveD.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim sFileName As String = saveD.FileName

            gcList.ExportToText(sFileName)
        ElseIf cbExport.Text = "XLS" Then

            saveD.RestoreDirectory = False
            saveD.DefaultExt = "*.XLS"
            saveD.Filter = "XLS File|*.XLS"

            If saveD.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim sFileName As String = saveD.FileName

            gcList.ExportToXls(sFileName)
        ElseIf cbExport.Text = "XLSX" Then

            saveD.RestoreDirectory = False
            saveD.DefaultExt = "*.XLSX"
            saveD.Filter = "XLSX File|*.XLSX"

            If saveD.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim sFileName As String = saveD.FileName

            gcList.ExportToXlsx(sFileName)
        End If
    End Sub

    Private Sub btSetActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetActive.Click
        ' Checks the same bit that InitVal used for the button state, so the handler enforces it
        ' by itself.
        If (glUsrLevel2 And enumUsrLevel2.LevelCanDoEorderTableQRCode) = 0 Then
            MsgBox("No Permission", vbExclamation)
            Exit Sub
        End If

        If gvList.SelectedRowsCount = 0 Then Exit Sub
        ' Only the first selected row is used.
        Dim row As DataRow = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        If MsgBox("Are you sure to set this table as active? ", vbQuestion + vbYesNo) = vbNo Then Exit Sub
        Try
            ' The list is refreshed only when the API reports success. A False result changes
            ' nothing and shows no message.
            If clsApiSvc.SetActiveTableQRCode(CLng(row("odrtblid")), CStr(row("odrtblTblNo"))) Then
                DispDetail()
            End If
        Catch ex As Exception
            LogException("frmEOrder_TableQRList.SetActive.Error : ", ex)
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        If (glUsrLevel2 And enumUsrLevel2.LevelCanDoEorderTableQRCode) = 0 Then
            MsgBox("No Permission", vbExclamation)
            Exit Sub
        End If

        ' The dialog's result is not examined; the list is reloaded however it closes.
        Dim frm As New dlgEOrder_TblQRCode
        frm._nViewType = dlgEOrder_TblQRCode.enumViewType.Add
        frm.ShowDialog(Me)
        DispDetail()
    End Sub

    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        If gvList.SelectedRowsCount = 0 Then Exit Sub
        Dim row As DataRow = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        Dim frm As New dlgEOrder_TblQRCode
        frm._nViewType = dlgEOrder_TblQRCode.enumViewType.View
        ' View mode fills the dialog directly: the table number is locked, and the token box
        ' receives the stored URL.
        frm.txtTblNo.Text = CStr(row("odrtblTblNo"))
        frm.txtTblNo.Enabled = False
        frm.txtToken.Text = CStr(row("odrtblURL"))
        frm.ShowDialog(Me)
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        If (glUsrLevel2 And enumUsrLevel2.LevelCanDoEorderTableQRCode) = 0 Then
            MsgBox("No Permission", vbExclamation)
            Exit Sub
        End If

        If gvList.SelectedRowsCount = 0 Then Exit Sub
        Dim row As DataRow = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        If MsgBox("Are you sure to delete this table QRCode? ", vbQuestion + vbYesNo) = vbNo Then Exit Sub
        ' After confirmation, a password check for the same user level must pass. Cancel aborts
        ' before any API call.
        Dim fPwd As New dlgPasswordInput
        fPwd._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanDoEorderTableQRcode
        If fPwd.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub

        Try
            ' On success the grid is updated locally by deleting the selected row, instead of
            ' reloading through DispDetail.
            If clsApiSvc.DeleteTableQRCode(CLng(row("odrtblid"))) Then
                gvList.DeleteSelectedRows()
            End If
        Catch ex As Exception
            LogException("frmEOrder_TableQRList.Delete.Error : ", ex)
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    Private Sub gvList_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvList.RowClick
        ' A left double-click on a row opens it the same way as btView.
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso e.Clicks > 1 Then btView.PerformClick()
    End Sub
#End Region
End Class
