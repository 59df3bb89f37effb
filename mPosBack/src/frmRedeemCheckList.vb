' Search reads every redemption and redemption-void row, keeps those inside the chosen day-shift
' window that match the search text, and stores them in _dtList, which the grid shows. Printing
' and designing wrap _dtList in a dataset with the company row and a ReportInfo row, while export
' writes the grid itself. Each needs a search first, since _dtList stays Nothing until then.
Imports DevExpress.XtraReports.UI

''' <summary>
''' Lists the customer point redemptions and their voids (TCstPoint) of a date range, each day
''' starting at the day-shift time, to check them against the receipts; prints them through the
''' report layouts of type TypedRedeemCheckList. The points are read where the point balance is
''' (clsCustPoint): the cloud database for synced members and branches, else this database.
''' </summary>
Public Class frmRedeemCheckList
    Private _dtList As DataTable

    Private Sub frmRedeemCheckList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmRedeemCheckList))
        ' Defaults to the current month: From is the 1st, and To is one month on less a day, so in
        ' February of a leap year it is the 29th.
        dpFrom.Value = DateSerial(Now.Year, Now.Month, 1)
        dpTo.Value = dpFrom.Value.AddMonths(1).AddDays(-1)
        cbExport.Properties.Items.AddRange(New String() {"CSV", "PDF", "Text", "XLS", "XLSX"})
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        Dim bExport As Boolean = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        lbExport.Visible = bExport : cbExport.Visible = bExport : btExport.Visible = bExport

        clsDevEx.GridViewAddColumn(gvList, "cstpointCreateDate", mdTools.mdGetLangString(Me.Name, "Date", "Date"), True, False, gszDateTimeShortFormat)
        clsDevEx.GridViewAddColumn(gvList, "cstCardNum", mdTools.mdGetLangString(Me.Name, "CardNo", "Card No."), True)
        clsDevEx.GridViewAddColumn(gvList, "CstName", mdTools.mdGetLangString(Me.Name, "CustomerName", "Customer"), True)
        clsDevEx.GridViewAddColumn(gvList, "cstpointRcpNo", mdTools.mdGetLangString(Me.Name, "ReceiptNo", "Receipt No."), True)
        clsDevEx.GridViewAddColumn(gvList, "TypeStr", mdTools.mdGetLangString(Me.Name, "Type", "Type"), True)
        ' The footer sums Point, which is credit minus debit, so debits and credits offset in the
        ' total.
        clsDevEx.GridViewAddColumn(gvList, "Point", mdTools.mdGetLangString(Me.Name, "Point", "Point"), True, False, "n2", DevExpress.Data.SummaryItemType.Sum)
        clsDevEx.GridViewAddColumn(gvList, "cstpointRemarks", mdTools.mdGetLangString(Me.Name, "Remarks", "Remarks"), True)
        clsDevEx.GridViewAddColumn(gvList, "cstpointCreateuser", mdTools.mdGetLangString(Me.Name, "User", "User"), True)
    End Sub

    ''' <summary>
    ''' The cloud is reached through the HQ web service, which takes no parameters, so every
    ''' redemption is read and the range and search are applied here.
    ''' </summary>
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        ' TypeStr is an empty column that the loop below fills per row.
        Dim szSQL As String = " SELECT p.cstpointCreateDate, c.cstCardNum, c.cstDispName AS CstName, p.cstpointRcpNo, p.cstpointType, N'' AS TypeStr, " & _
                              " p.cstpointCredit-p.cstpointDebit AS Point, p.cstpointRemarks, p.cstpointCreateuser, p.bchid " & _
                              " FROM TCstPoint p LEFT JOIN TCst c ON c.cstid=p.cstid AND c.bchid=p.bchid " & _
                              " WHERE p.cstpointType IN (" & enumCustomerPointType.Redeem & "," & enumCustomerPointType.RedeemVoid & ") ORDER BY p.cstpointCreateDate "
        Dim dt As New DataTable
        ' The window runs from the From date at the day-shift time up to, but not including, the
        ' day after To at that time: with a 06:00 shift, 1 to 31 March covers 1 March 06:00 to 1
        ' April 06:00.
        Dim dtFrom As Date = dpFrom.Value.Date.Add(gdtTimeDayShift.TimeOfDay)
        Dim dtTo As Date = dpTo.Value.Date.AddDays(1).Add(gdtTimeDayShift.TimeOfDay)
        Dim szSch As String = Trim(CStr(cbSch.EditValue)).ToLower

        mdUtil.mdWait(True)
        Try
            ' A member-syncing setup, or any branch other than the head office (9999) or a
            ' stand-alone shop (0), reads from the cloud; only those two read here.
            If mdUseSyncMember() OrElse (gnBchid <> 9999 AndAlso gnBchid <> 0) Then
                mdSqlComm.mdSQLFillDataByCloud(szSQL, dt, Nothing)
            Else
                mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)
            End If
            _dtList = dt.Clone
            For Each dr As DataRow In dt.Rows
                ' Rows without a date are dropped, as are rows before dtFrom or at or after dtTo.
                If IsDBNull(dr("cstpointCreateDate")) OrElse dr("cstpointCreateDate") < dtFrom OrElse dr("cstpointCreateDate") >= dtTo Then Continue For
                ' The search is a case-insensitive substring test on card number, name and receipt
                ' number joined by "|", so one term cannot span two fields.
                If szSch <> "" AndAlso Not (dr("cstCardNum").ToString & "|" & dr("CstName").ToString & "|" & dr("cstpointRcpNo").ToString).ToLower.Contains(szSch) Then Continue For
                ' Any type other than Redeem is labelled Redeem Void, the only other type the SQL
                ' returns.
                dr("TypeStr") = If(mdUtil.mdVal(dr("cstpointType")) = enumCustomerPointType.Redeem, "Redeem", "Redeem Void")
                _dtList.ImportRow(dr)
            Next
            gcList.DataSource = _dtList
        Finally
            mdUtil.mdWait(False)
        End Try
        ' A non-blank term is added to the drop-down once, after a search that completes.
        If szSch <> "" AndAlso Not cbSch.Properties.Items.Contains(cbSch.EditValue) Then cbSch.Properties.Items.Add(cbSch.EditValue)
    End Sub

    Private Function ReportDataSet() As DataSet
        ' The three tables are named TCompany, RedeemCheckList and ReportInfo for the report; the
        ' list is copied, so the report gets its own table apart from the grid's.
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam(" SELECT *, GETDATE() AS Now, @p0 AS UserLogon FROM TCompany ", glUsrName)
        ds.Tables(0).TableName = "TCompany"
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "RedeemCheckList"
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        ' The printed range shows the picker dates only, not the day-shift times the search used.
        ds.Tables("ReportInfo").Rows.Add("Redeem Check List", "Redeem Check List", "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy"))
        Return ds
    End Function

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Only a missing search is refused; a search that found no rows still prints.
        If _dtList Is Nothing Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim r As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypedRedeemCheckList, 0)
        If Not r.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub
        Dim rpt As XtraReport = r.LoadRpt
        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()
    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        If _dtList Is Nothing Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim r As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypedRedeemCheckList, 0)
        If Not r.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub
        r.Run(ReportDataSet())
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        ' With no stored layout of this type, nothing opens.
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypedRedeemCheckList)
        If ds.TXmlSto.Rows.Count = 0 Then Exit Sub
        Dim dlg As New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypedRedeemCheckList
        dlg._dsXmlSto = ds
        dlg._Action = dlgRptSelect.enumAction.Manage
        dlg.ShowDialog(Me)
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Export needs at least one row; otherwise the click does nothing.
        If _dtList Is Nothing OrElse _dtList.Rows.Count = 0 Then Exit Sub
        clsDevEx.ExportGrid(Me, gcList, cbExport.Text)
    End Sub
End Class
