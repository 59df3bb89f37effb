''' <summary>
''' Lists the log (VLog: order items deleted or changed, tables deleted, voids, drawer openings,
''' ...) of a date range, each day starting at the day-shift time, as the other report lists do.
''' The head office (gnBchid 9999) sees every branch.
''' </summary>
Public Class frmRptLogList
    Private _dtList As DataTable

    Private Sub frmRptLogList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmRptLogList))
        ' By default the search covers the current month, from its 1st to its last day.
        dpFrom.Value = DateSerial(Now.Year, Now.Month, 1)
        dpTo.Value = dpFrom.Value.AddMonths(1).AddDays(-1)
        cbExport.Properties.Items.AddRange(New String() {"CSV", "PDF", "Text", "XLS", "XLSX"})
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        ' The export controls show only when the user's report level includes the export bit.
        Dim bExport As Boolean = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        lbExport.Visible = bExport : cbExport.Visible = bExport : btExport.Visible = bExport

        clsDevEx.GridViewAddColumn(gvList, "LogTime", mdTools.mdGetLangString(Me.Name, "Time", "Time"), True, False, gszDateTimeShortSecondFormat)
        clsDevEx.GridViewAddColumn(gvList, "LogType", mdTools.mdGetLangString(Me.Name, "Type", "Type"), True)
        clsDevEx.GridViewAddColumn(gvList, "LogUsrName", mdTools.mdGetLangString(Me.Name, "User", "User"), True)
        clsDevEx.GridViewAddColumn(gvList, "LogDevName", mdTools.mdGetLangString(Me.Name, "Device", "Device"), True)
        clsDevEx.GridViewAddColumn(gvList, "LogMsg", mdTools.mdGetLangString(Me.Name, "Message", "Message"), True)
        clsDevEx.GridViewAddColumn(gvList, "LogAmount", mdTools.mdGetLangString(Me.Name, "Amount", "Amount"), True, False, "n2", DevExpress.Data.SummaryItemType.Sum)
        ' The raw branch id is shown, visible only at the head office.
        clsDevEx.GridViewAddColumn(gvList, "bchid", mdTools.mdGetLangString(Me.Name, "BranchId", "Branch"), gnBchid = 9999)
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Dim szSch As String = Trim(CStr(cbSch.EditValue))
        mdUtil.mdWait(True)
        Try
            ' The range runs from the first date at the day-shift time up to, but not including,
            ' the day after the last date at that time. A branch id of -1 lifts the branch filter
            ' at the head office. An empty search skips the text test, and otherwise the text is
            ' matched anywhere in the message, user or type.
            _dtList = mdSqlComm.mdSQLFillParam(" SELECT LogTime, LogType, LogUsrName, LogDevName, LogMsg, LogAmount, bchid FROM VLog " & _
                                               " WHERE LogTime>=@p0 AND LogTime<@p1 AND (@p2=-1 OR bchid=@p2) " & _
                                               " AND (@p3=N'' OR LogMsg LIKE @p4 OR LogUsrName LIKE @p4 OR LogType LIKE @p4) ORDER BY LogTime ", _
                                               dpFrom.Value.Date.Add(gdtTimeDayShift.TimeOfDay), dpTo.Value.Date.AddDays(1).Add(gdtTimeDayShift.TimeOfDay), _
                                               If(gnBchid = 9999, -1, gnBchid), szSch, "%" & szSch & "%").Tables(0)
            ' Unlike the financial list, the rows are bound as read, with no column filled in
            ' afterwards.
            gcList.DataSource = _dtList
        Finally
            ' Runs even if the query fails, so the wait state never sticks. The exception still
            ' propagates.
            mdUtil.mdWait(False)
        End Try
        ' A search text joins the history only after a search that did not throw, and never twice.
        If szSch <> "" AndAlso Not cbSch.Properties.Items.Contains(szSch) Then cbSch.Properties.Items.Add(szSch)
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Export does nothing until a search has returned at least one row.
        If _dtList Is Nothing OrElse _dtList.Rows.Count = 0 Then Exit Sub
        clsDevEx.ExportGrid(Me, gcList, cbExport.Text)
    End Sub
End Class
