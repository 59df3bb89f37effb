''' <summary>
''' Lists the cashier's money movements of a date range (VChrTrn): opening and closing cash, expenses,
''' bank-ins, additional cash, end of day and pending closes, each day starting at the day-shift
''' time. The head office (gnBchid 9999) sees every branch.
''' </summary>
Public Class frmRptFinancialDetail
    Private _dtList As DataTable

    Private Sub frmRptFinancialDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmRptFinancialDetail))
        ' The search range defaults to the current month; on 15 March, for example, it runs from 1
        ' March to 31 March, which is 1 April minus one day.
        dpFrom.Value = DateSerial(Now.Year, Now.Month, 1)
        dpTo.Value = dpFrom.Value.AddMonths(1).AddDays(-1)
        cbExport.Properties.Items.AddRange(New String() {"CSV", "PDF", "Text", "XLS", "XLSX"})
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        ' The export label, format list and button appear only when the user's report level has
        ' the export bit set.
        Dim bExport As Boolean = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        lbExport.Visible = bExport : cbExport.Visible = bExport : btExport.Visible = bExport

        clsDevEx.GridViewAddColumn(gvList, "chrtrnCreateTime", mdTools.mdGetLangString(Me.Name, "Time", "Time"), True, False, gszDateTimeShortSecondFormat)
        clsDevEx.GridViewAddColumn(gvList, "MachineName", mdTools.mdGetLangString(Me.Name, "MachineName", "Machine"), True)
        clsDevEx.GridViewAddColumn(gvList, "chrtrnUserName", mdTools.mdGetLangString(Me.Name, "User", "User"), True)
        clsDevEx.GridViewAddColumn(gvList, "TypeStr", mdTools.mdGetLangString(Me.Name, "Type", "Type"), True)
        clsDevEx.GridViewAddColumn(gvList, "chrtrnBatch", mdTools.mdGetLangString(Me.Name, "Batch", "Batch"), True)
        ' Amounts are shown with two decimals, and the grid footer sums them over the rows shown.
        clsDevEx.GridViewAddColumn(gvList, "chrtrnAmount", mdTools.mdGetLangString(Me.Name, "Amount", "Amount"), True, False, "n2", DevExpress.Data.SummaryItemType.Sum)
        clsDevEx.GridViewAddColumn(gvList, "chrtrnMemo", mdTools.mdGetLangString(Me.Name, "Memo", "Memo"), True)
        ' The branch column is added visible only at the head office, the only place where rows of
        ' several branches appear.
        clsDevEx.GridViewAddColumn(gvList, "bchinfoCode", mdTools.mdGetLangString(Me.Name, "Branch", "Branch"), gnBchid = 9999)
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Dim szSch As String = Trim(CStr(cbSch.EditValue))
        mdUtil.mdWait(True)
        Try
            ' Each day begins at the day-shift time, and the end is exclusive. With a 06:00 shift
            ' and 1–31 March chosen, the range is 1 March 06:00 up to 1 April 06:00. A branch id
            ' of -1 turns off the branch filter. An empty search skips the text test, and
            ' otherwise the text is matched anywhere in the machine, user or memo. TypeStr is an
            ' empty column that the loop below fills.
            _dtList = mdSqlComm.mdSQLFillParam(" SELECT chrtrnCreateTime, MachineName, chrtrnUserName, chrtrnType, N'' AS TypeStr, chrtrnBatch, chrtrnAmount, chrtrnMemo, bchinfoCode, bchid FROM VChrTrn " & _
                                               " WHERE chrtrnCreateTime>=@p0 AND chrtrnCreateTime<@p1 AND (@p2=-1 OR bchid=@p2) " & _
                                               " AND (@p3=N'' OR MachineName LIKE @p4 OR chrtrnUserName LIKE @p4 OR chrtrnMemo LIKE @p4) ORDER BY chrtrnCreateTime ", _
                                               dpFrom.Value.Date.Add(gdtTimeDayShift.TimeOfDay), dpTo.Value.Date.AddDays(1).Add(gdtTimeDayShift.TimeOfDay), _
                                               If(gnBchid = 9999, -1, gnBchid), szSch, "%" & szSch & "%").Tables(0)
            ' Turns each numeric chrtrnType into the text the Type column shows.
            For Each dr As DataRow In _dtList.Rows
                dr("TypeStr") = mdGetChrType(CInt(mdUtil.mdVal(dr("chrtrnType"))))
            Next
            ' Marks the rows as unchanged, so filling TypeStr does not leave them as modified.
            _dtList.AcceptChanges()
            gcList.DataSource = _dtList
        Finally
            ' The wait cursor is cleared even when the query throws. The error still propagates,
            ' and the grid keeps its earlier rows.
            mdUtil.mdWait(False)
        End Try
        ' Only a search that did not throw adds its text to the drop-down history, and each text
        ' is added once.
        If szSch <> "" AndAlso Not cbSch.Properties.Items.Contains(szSch) Then cbSch.Properties.Items.Add(szSch)
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Nothing is exported before a search has run or when it found no rows.
        If _dtList Is Nothing OrElse _dtList.Rows.Count = 0 Then Exit Sub
        clsDevEx.ExportGrid(Me, gcList, cbExport.Text)
    End Sub
End Class
