' Shows SMS send records for a chosen date range in a grid, and lets the user print, design or
' manage reports and export the list, with the report buttons and export controls shown according
' to the user's report rights. InitList, called on Load, builds the schema of _dtList and the grid
' columns, then InitVal sets the default range. The search button fills _dtList from TSMSSend,
' fills in the status text, and binds the grid the first time. The report, print and export
' actions all read the rows that the last search left in _dtList.
Imports DevExpress.XtraReports.UI

Public Class frmSmsList

    Private _dtList As DataTable

    Private _gcClass As clsGcClass
    Dim _szConString As String

    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Releases _gcClass if it is still held when the form closes, and clears the reference so
        ' it is not disposed twice.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitList()

        ' Each button is shown only when its bit is set in glUsrRptLevel, so a user can hold any
        ' mix of the rights.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)

        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
    End Sub

    ''' <summary>
    ''' Builds the dataset that report layouts bind to: the company row with the server time and
    ''' user name, a copy of the list, and one ReportInfo row with the titles and the searched
    ''' range. Layouts find these tables by name.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsRet As DataSet = New DataSet
        Dim szSQL As String
        Dim drNew As DataRow

        'TCompany table
        szSQL = ""
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & mdSQLMkStr(glUsrName) & "' as UserLogon from TCompany ; " & vbCrLf
        mdSQLFillData(szSQL, dsRet, Nothing)
        ' Relies on mdSQLFillData leaving the company query as the first table.
        dsRet.Tables(0).TableName = "TCompany"

        'ItemTransactionList table
        dsRet.Tables.Add(_dtList.Copy)
        dsRet.Tables(1).TableName = "ItemTransactionList"

        'ReportInfo table
        dsRet.Tables.Add("ReportInfo")
        dsRet.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsRet.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsRet.Tables("ReportInfo").Columns.Add("SearchingDate")

        drNew = dsRet.Tables("ReportInfo").NewRow()
        drNew.Item("SummaryReportName") = "SMS Transaction Report"
        drNew.Item("DetailReportName") = "SMS Transaction Report"
        ' Uses the pickers' values at the time of the call, which can differ from the range of the
        ' last search.
        drNew.Item("SearchingDate") = "From " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        dsRet.Tables("ReportInfo").Rows.Add(drNew)

        Return dsRet
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim frm As clsRptDesigner
        ' Checks columns, not rows. InitList always adds seven columns, so design opens even
        ' before any search has run.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        frm = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TpyeRptSMSList, 0)
        If frm.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub
        frm.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim frm As clsRptDesigner
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        ' Printing needs at least one row, unlike design.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        frm = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TpyeRptSMSList, 0)
        If frm.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        rpt = frm.LoadRpt
        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim frm As dlgRptSelect
        Dim dsXmlSto As dsXmlSto

        ' Manage opens only when at least one stored SMS list report exists.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TpyeRptSMSList)
        If dsXmlSto.Tables("TXmlSto").Rows.Count <= 0 Then Exit Sub

        frm = New dlgRptSelect
        frm._XmlStoType = clsXmlSto.enumXmlStoType.TpyeRptSMSList
        frm._dsXmlSto = dsXmlSto
        frm._Action = dlgRptSelect.enumAction.Manage
        If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
    End Sub


    ''' <summary>
    ''' Defines the table layout that the TSMSSend query fills. SMSStatusStr is not loaded from the
    ''' database and is filled later by LVRefreshHeader.
    ''' </summary>
    Public Sub InitList()
        _dtList = New DataTable

        _dtList.Columns.Add("SMSCreateDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("SMSPhoneNumber", Type.GetType("System.String"))
        _dtList.Columns.Add("SMSCstName", Type.GetType("System.String"))

        _dtList.Columns.Add("SMSStatus", Type.GetType("System.Int32"))
        _dtList.Columns.Add("SMSStatusStr", Type.GetType("System.String"))

        _dtList.Columns.Add("SMSErrMsg", Type.GetType("System.String"))

        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))


        ' Only these columns appear in the grid. SMSStatus, SMSErrMsg and, on most branches, bchid
        ' stay in the table without being shown.
        clsDevEx.GridViewAddColumn(gvList, "SMSCreateDate", "Create Date", True, False, gszDateTimeShortFormat, DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "SMSPhoneNumber", "Phone Number", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "SMSCstName", "Customer Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        clsDevEx.GridViewAddColumn(gvList, "SMSStatusStr", "Status", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        ' The Branch ID column is added only when gnBchid equals 9999.
        If gnBchid = 9999 Then
            clsDevEx.GridViewAddColumn(gvList, "bchid", "Branch ID", True, False, "", DevExpress.Data.SummaryItemType.None, True)
        End If

        InitVal()
    End Sub
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom : dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom : dpTo.CustomFormat = "dd/MM/yyyy"

        ' The range defaults to the whole current month. Any day in February of a leap year gives
        ' the 1st to the 29th, because the end is the first of the next month minus one day.
        Dim dtFirst As Date = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtFirst
        dpTo.Value = dtFirst.AddMonths(1).AddDays(-1)

        ' Only these five texts are handled by btExport_Click.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        txtCreditBalance.Text = clsCommon.DoCheckSmsBal()

    End Sub


    Private Sub DoSch_TransAll()


        Dim szSql As String
        Dim szSqlCriteria As String

        szSql = "select * from TSMSSend where {0} Order by SMSCreateDate desc"

        ' Rows are limited to the current SMS key and the picked date range, newest first.
        szSqlCriteria = "SMSKey=N'" & mdSQLMkStr(gszSMSKeyCode) & "'"

        szSqlCriteria = szSqlCriteria & " AND SMSCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)

        szSql = String.Format(szSql, szSqlCriteria)
        mdWait(True)
        ' The table is emptied before the fill, so a failed query leaves the grid empty.
        _dtList.Clear()
        Try
            Dim ConStr As String
            ' Connects with its own connection string instead of the default connection used by
            ' ReportDataSet.
            ConStr = String.Format("Server={0};Database={1};User ID=sa;Password={2}", "db.example,56990", "mPosMain", mdConst.mdGetSQLSaPw(mdConst.enumSQLConnType.Cloud))
            Using dbTr As New clsSQLConn(ConStr)
                dbTr.FillData(szSql, _dtList, Nothing)
            End Using
        Catch ex As Exception
            clsCommon.LogException("frmSmsList.DoSch.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            ' Skips the status refresh, binding and balance check, but still turns off the wait
            ' state.
            GoTo Done
        End Try
        LVRefreshHeader()
        ' The grid is bound only once. Later searches refill the same table, so the binding stays
        ' valid.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        ' Refreshes the SMS credit balance after each successful search.
        txtCreditBalance.Text = clsCommon.DoCheckSmsBal()
Done:
        mdWait(False)
    End Sub
    Private Sub LVRefreshHeader()
        Dim dr As DataRow

        For Each dr In _dtList.Rows
            ' Status 0 is shown as "Success". Any other status shows the stored error message.
            If dr.Item("SMSStatus") = 0 Then
                dr.Item("SMSStatusStr") = "Success"
            Else
                dr.Item("SMSStatusStr") = dr.Item("SMSErrMsg")
            End If

        Next
        ' Marks the edited status text as unchanged, so the rows do not count as pending changes.
        _dtList.AcceptChanges()
    End Sub
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim FileName As String
        ' Nothing is exported when the list is empty.
        If _dtList.Rows.Count = 0 Then Exit Sub
        ' Exports the grid's view, so only the columns shown in the grid reach the file. If the
        ' combo text matches none of the five formats, nothing happens.
        Dim SaveFD As New SaveFileDialog
        If cbExport.Text = "CSV" Then
            SaveFD.RestoreDirectory = False
            SaveFD.DefaultExt = "*.csv"
            SaveFD.Filter = "CSV File|*.csv"
            If SaveFD.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            FileName = SaveFD.FileName
            gcList.ExportToCsv(FileName)
        ElseIf cbExport.Text = "PDF" Then
            SaveFD.RestoreDirectory = False
            SaveFD.DefaultExt = "*.PDF"
            SaveFD.Filter = "PDF File|*.PDF"
            If SaveFD.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            FileName = SaveFD.FileName
            gcList.ExportToPdf(FileName)
        ElseIf cbExport.Text = "Text" Then
            SaveFD.RestoreDirectory = False
            SaveFD.DefaultExt = "*.TXT"
            SaveFD.Filter = "TXT File|*.TXT"
            If SaveFD.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            FileName = SaveFD.FileName
            gcList.ExportToText(FileName)
        ElseIf cbExport.Text = "XLS" Then
            SaveFD.RestoreDirectory = False
            SaveFD.DefaultExt = "*.XLS"
            SaveFD.Filter = "XLS File|*.XLS"
            If SaveFD.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            FileName = SaveFD.FileName
            gcList.ExportToXls(FileName)
        ElseIf cbExport.Text = "XLSX" Then
            SaveFD.RestoreDirectory = False
            SaveFD.DefaultExt = "*.XLSX"
            SaveFD.Filter = "XLSX File|*.XLSX"
            If SaveFD.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            FileName = SaveFD.FileName
            gcList.ExportToXlsx(FileName)
        End If

    End Sub


End Class
