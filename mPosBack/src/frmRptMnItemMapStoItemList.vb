' Lists menu items with the stock items mapped to them and lets the user filter, edit, print,
' design and export that list. Load fills the branch-group selector only when gnBchid is 9999,
' then InitList builds the _dtList schema and grid columns, and InitVal fills the kitchen and
' export choices. DoSch_TransAll turns the filters into a WHERE clause for szSQL_MapStockItem and
' refills _dtList in place; the first refill binds it to gcList. Print and design wrap a copy of
' _dtList plus company data in ReportDataSet, and every action refreshes the list again through
' DoSch_TransAll after an edit.
Imports System.IO
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports DevExpress.XtraReports.UI


Public Class frmRptMnItemMapStoItemList
    ''' <summary>
    ''' Schema is fixed once in InitList and matches the SELECT column names. DoSch_TransAll clears
    ''' and refills this same instance, so the grid binding set on the first search stays valid.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass

    Private _bInit As Boolean = False
    ''' <summary>
    ''' Copy of the second load query: each active branch info id (aliased bchid) with its group
    ''' name. It translates the group picked in sluBch into a branch id.
    ''' </summary>
    Private _dtGrpEdit As DataTable
    ''' <summary>
    ''' Starts as gnBchid. When gnBchid is 9999, each search overwrites it; if the chosen group name
    ''' has no match, the value from the previous search is kept.
    ''' </summary>
    Private _nRefBchid As Integer = gnBchid
    ''' <summary>
    ''' Query template; String.Format puts either an empty string or a full "WHERE ..." clause at
    ''' {0}. The LEFT JOIN keeps mapping rows without a matching menu item, but any filter on
    ''' VMnItem columns drops those rows again because their VMnItem values are NULL.
    ''' </summary>
    Private szSQL_MapStockItem As String = _
 <a><![CDATA[
 SELECT		VMnItem.mnitmid, VMnItem.ktnid, VMnItem.ktnName, VMnItem.mnitmPLU, VMnItem.mnitmName, VMnItem.mnitmRcpName, VMnItem.mnitmKtnName, VMnItem.mnitmActive, VMnItem.mnitmHide,
			VMapMnItmStoItm.stoitmid, VMapMnItmStoItm.stoitmBarCode, VMapMnItmStoItm.stoitmName, VMapMnItmStoItm.unitName, VMapMnItmStoItm.mapMnItmStoItmQty, VMapMnItmStoItm.mapMnItmStoItmMemo
 FROM		VMapMnItmStoItm LEFT JOIN VMnItem ON VMnItem.mnitmid=VMapMnItmStoItm.mnitmid AND VMnItem.bchid=VMapMnItmStoItm.bchid
 {0}
 ORDER BY	VMnItem.mnitmid, VMapMnItmStoItm.stoitmid
     ]]></a>.Value

    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the group selector must be filled before InitList and InitVal, and InitList
    ''' must run before any handler touches _dtList.
    ''' </summary>
    Private Sub frmStockItemsReport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(frmRptMnItemMapStoItemList))

        ' Only in this mode is the group selector filled and shown; otherwise it is hidden and
        ' DoSch_TransAll adds no branch filter at all.
        If gnBchid = 9999 Then
            Dim dtb As New DataSet
            Dim szSQL As String

            ' Two statements run in one batch, so the results arrive in order: Tables(0) holds the
            ' distinct group names and Tables(1) the id-to-group rows. The code below depends on
            ' that order.
            szSQL = " Select bchinfoGroupEditName from TBchInfo where " & _
                        " bchid=" & gnBchid & " and bchinfoActive=1 " & _
                        " Group by bchinfoGroupEditName order by bchinfoGroupEditName ; "

            szSQL += " Select bchinfoid as bchid, bchinfoGroupEditName" & _
                        " from TBchInfo where " & _
                        " bchid=" & gnBchid & " and bchinfoActive=1 " & _
                        " order by bchinfoGroupEditName ; "

            mdSQLFillData(szSQL, dtb, Nothing)

            ' Removes the 'HQ' group from the selector only. Delete just marks the rows, so
            ' AcceptChanges is needed to take them out of the table. The HQ rows still remain in
            ' Tables(1).
            If gbHasMultiGroupEdit Then
                Dim da() As DataRow
                da = dtb.Tables(0).Select("bchinfoGroupEditName='HQ'")
                For Each dr As DataRow In da
                    dr.Delete()
                Next
                dtb.AcceptChanges()
            End If

            _dtGrpEdit = New DataTable
            _dtGrpEdit.Merge(dtb.Tables(1))

            Me.sluBch.Properties.DataSource = dtb.Tables(0)
            Me.sluBch.Properties.ValueMember = "bchinfoGroupEditName"
            Me.sluBch.Properties.DisplayMember = "bchinfoGroupEditName"
            Me.sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoGroupEditName", mdGetLangString("Global", "Group", ""), True, False)
            ' Preselects the first group. With no active group rows, indexing row 0 raises an
            ' error.
            Me.sluBch.EditValue = dtb.Tables(0)(0)("bchinfoGroupEditName")

        Else
            Me.lbBch.Visible = False
            Me.sluBch.Visible = False
        End If

        Call InitList()
        Call InitVal()

        ' Each permission is a bit in glUsrRptLevel; a control shows only when its bit is set.
        Me.btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        Me.btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        Me.lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        Me.cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        Me.btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

        Me._bInit = True
    End Sub
    ''' <summary>
    ''' The table names TCompany and VMapMnItmStoItm are what the stored report layouts bind to. The
    ''' list is copied, so a later search cannot change data a report already holds. The user name
    ''' goes through mdSQLMkStr before it is embedded in the SQL literal.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dba As New DataSet
        Dim szSQL As String

        szSQL = ""
        szSQL += " Select *, GETDATE() as Now, '" & mdDBUtil.mdSQLMkStr(glUsrName) & "' as UserLogon from TCompany ; " & vbCrLf

        mdSQLFillData(szSQL, dba, Nothing)
        dba.Tables(0).TableName = "TCompany"

        dba.Tables.Add(_dtList.Copy())
        dba.Tables(1).TableName = "VMapMnItmStoItm"

        Return dba
    End Function
    Private Sub btReportDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' Columns.Count is 15 once InitList has run, so a layout can be designed even before any
        ' search; printing, by contrast, needs rows.
        If (_dtList.Columns.Count = 0) Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Design, print and manage all use the TypeRptMenuItemsList store type, so they share one
        ' set of saved layouts.
        Dim crptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptMenuItemsList, 0)

        If crptDes.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If

        crptDes.Run(Me.ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If (_dtList.Rows.Count = 0) Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim crptDes As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptMenuItemsList, 0)

        If crptDes.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If

        Dim rpt As DevExpress.XtraReports.UI.XtraReport = crptDes.LoadRpt()

        rpt.DataSource = Me.ReportDataSet
        rpt.ShowPreview()
    End Sub

    ''' <summary>
    ''' When no layouts are stored, nothing opens and no message is shown.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim da As dsXmlSto

        da = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptMenuItemsList)
        If da.Tables("TXmlSto").Rows.Count > 0 Then
            Dim xdlg As New dlgRptSelect

            xdlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptMenuItemsList
            xdlg._dsXmlSto = da
            xdlg._Action = dlgRptSelect.enumAction.Manage
            If xdlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column names and types must match the query aliases so the fill maps them into this table.
    ''' The four id columns pass False as the third grid argument, while the display columns pass
    ''' True.
    ''' </summary>
    Sub InitList()

        _dtList = New DataTable
        With _dtList
            .Columns.Add("mnitmid", Type.GetType("System.Int32"))
            .Columns.Add("ktnid", Type.GetType("System.Int32"))
            .Columns.Add("ktnName", Type.GetType("System.String"))
            .Columns.Add("mnitmPLU", Type.GetType("System.String"))
            .Columns.Add("mnitmName", Type.GetType("System.String"))
            .Columns.Add("mnitmRcpName", Type.GetType("System.String"))
            .Columns.Add("mnitmKtnName", Type.GetType("System.String"))
            .Columns.Add("mnitmActive", Type.GetType("System.Boolean"))
            .Columns.Add("mnitmHide", Type.GetType("System.Boolean"))

            .Columns.Add("stoitmid", Type.GetType("System.Int32"))
            .Columns.Add("stoitmBarCode", Type.GetType("System.String"))
            .Columns.Add("stoitmName", Type.GetType("System.String"))
            .Columns.Add("unitName", Type.GetType("System.String"))
            .Columns.Add("mapMnItmStoItmQty", Type.GetType("System.Double"))
            .Columns.Add("mapMnItmStoItmMemo", Type.GetType("System.String"))

        End With

        With gvList
            clsDevEx.GridViewAddColumn(gvList, "mnitmid", "Item ID", False, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "ktnid", "Kitchen ID", False, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "ktnName", "Department", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mnitmPLU", "PLU", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mnitmName", "Menu Item Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mnitmRcpName", "Menu Receipt Name ", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mnitmKtnName", "Menu Kitchen Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mnitmActive", "Menu Active", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mnitmHide", "Menu Hide", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "stoitmid", "Stock ID", False, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "stoitmBarCode", "Stock Barcode", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "stoitmName", "Stock Name", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "unitName", "Stock Unit", True, False, "", DevExpress.Data.SummaryItemType.None, True)
            ' With the "##0.#" format, 2 shows as "2", 1.5 as "1.5" and 0.04 as "0".
            clsDevEx.GridViewAddColumn(gvList, "mapMnItmStoItmQty", "Quantity", True, False, "##0.#", DevExpress.Data.SummaryItemType.None, True)
            clsDevEx.GridViewAddColumn(gvList, "mapMnItmStoItmMemo", "Memo", True, False, "", DevExpress.Data.SummaryItemType.None, True)

        End With

    End Sub

    ''' <summary>
    ''' Loads active kitchens for the current branch into cbKtn and adds the export format names.
    ''' </summary>
    Private Sub InitVal()
        Dim dtb As New DataSet
        Dim ndr As DataRow
        Dim ColInfoColl As DevExpress.XtraEditors.Controls.LookUpColumnInfoCollection

        Dim szSQL As String

        szSQL = " select ktnid, ktnName" & _
                    " from TKitchen " & _
                    " where bchid=" & gnBchid & _
                    " and ktnActive=1" & _
                    " Order by ktnName;"
        mdSQLFillData(szSQL, dtb, Nothing)

        ' A synthetic "ALL" row with ktnid -1 goes at the top. DoSch_TransAll treats -1 as "no
        ' kitchen filter".
        ndr = dtb.Tables(0).NewRow
        ndr("ktnid") = -1
        ndr("ktnName") = "ALL"

        dtb.Tables(0).Rows.InsertAt(ndr, 0)
        dtb.AcceptChanges()


        Me.cbKtn.Properties.DataSource = dtb.Tables(0).DefaultView
        Me.cbKtn.Properties.ValueMember = "ktnid"
        Me.cbKtn.Properties.DisplayMember = "ktnName"
        Me.cbKtn.Properties.ShowHeader = False
        Me.cbKtn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ColInfoColl = Me.cbKtn.Properties.Columns
        ColInfoColl.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ktnName", 0))

        ' Index 0 is the inserted "ALL" row, so the first search is not filtered by kitchen.
        Me.cbKtn.ItemIndex = 0

        ' These texts must match exactly the strings btExport_Click compares against
        ' cbExport.Text.
        Me.cbExport.Properties.Items.Add("CSV")
        Me.cbExport.Properties.Items.Add("PDF")
        Me.cbExport.Properties.Items.Add("Text")
        Me.cbExport.Properties.Items.Add("XLS")
        Me.cbExport.Properties.Items.Add("XLSX")

        Me.cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

    End Sub
    ''' <summary>
    ''' Builds the WHERE clause from the branch group, kitchen and search text, each joined with
    ''' AND. For example, outside 9999 mode with kitchen 3 and text "tea", the result is "WHERE
    ''' VMnItem.ktnid=3 AND (mnitmName like N'...' or stoitmName ... or stoitmBarCode ...)".
    ''' </summary>
    Private Sub DoSch_TransAll()

        Dim szSQL As String
        Dim szCriteria As String = ""

        If gnBchid = 9999 Then
            ' "ALL" keeps the branch id at 9999; any other group name is looked up in _dtGrpEdit.
            ' The name is escaped before it goes into the Select filter.
            If Me.sluBch.EditValue = "ALL" Then
                _nRefBchid = 9999
            Else
                Dim da() As DataRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(Me.sluBch.EditValue) & "'", "")
                If da.Length > 0 Then
                    _nRefBchid = CInt(da(0)("bchid"))
                End If
            End If

            If szCriteria <> "" Then szCriteria &= " AND "
            ' The branch criterion is added in 9999 mode even when "ALL" is chosen, as
            ' VMnItem.bchid=9999.
            szCriteria &= "VMnItem.bchid=" & _nRefBchid

        End If


        If Me.cbKtn.EditValue <> -1 Then
            If szCriteria <> "" Then szCriteria &= " AND "
            szCriteria += "VMnItem.ktnid=" & Me.cbKtn.EditValue
        End If

        ' One trimmed text is matched with LIKE against menu name, stock name and barcode. The N
        ' prefix keeps it Unicode. New texts are added to the dropdown history once; duplicates
        ' are skipped.
        If Me.cbSch.Text.Trim() <> "" Then
            If szCriteria <> "" Then szCriteria &= " AND "
            szCriteria += "(mnitmName like N'" & mdSQLMakeSearchString(Me.cbSch.Text.Trim()) & "' or "
            szCriteria += " stoitmName like N'" & mdSQLMakeSearchString(Me.cbSch.Text.Trim()) & "' or "
            szCriteria += " stoitmBarCode like N'" & mdSQLMakeSearchString(Me.cbSch.Text.Trim()) & "') "

            If Not Me.cbSch.Properties.Items.Contains(Me.cbSch.Text.Trim()) Then
                Me.cbSch.Properties.Items.Add(Me.cbSch.Text.Trim())
            End If
        End If

        ' With no filter, szCriteria stays empty and the template runs with no WHERE clause.
        If szCriteria <> "" Then
            szCriteria = "WHERE " & szCriteria
        End If

        szSQL = String.Format(szSQL_MapStockItem, szCriteria)

        ' If the fill throws, mdWait(False) is never reached.
        mdWait(True)

        ' Clear drops the rows but keeps the columns, so the fill lands in the schema built by
        ' InitList. The grid is bound only on the first search.
        _dtList.Clear()
        mdSQLFillData(szSQL, _dtList, Nothing)
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdWait(False)
    End Sub

    Private Sub btSch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSch.Click
        Call Me.DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Only the first selected row is used. Its menu item and kitchen ids go to the dialog, and in
    ''' 9999 mode the chosen group name goes too; the list reloads only when the dialog returns OK.
    ''' </summary>
    Private Sub btEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEdit.Click
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        Dim drv As DataRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
        Dim dlg As New dlgMnItmInfo

        dlg._nId = drv("mnitmid")
        dlg._nKtnId = drv("ktnid")

        If gnBchid = 9999 Then
            dlg._szGrpEditName = Me.sluBch.EditValue
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call Me.DoSch_TransAll()
        End If
    End Sub
    ''' <summary>
    ''' Each format block shows a save dialog owned by Me.Owner and exports the grid itself rather
    ''' than _dtList. A cbExport text that matches no block does nothing, and the handler also exits
    ''' when the list has no rows.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim szFile As String

        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim sf As New SaveFileDialog

        If cbExport.Text = "CSV" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.csv"
            sf.Filter = "CSV File|*.csv"

            If sf.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFile = sf.FileName

            Me.gcList.ExportToCsv(szFile)
            Exit Sub


        End If

        If cbExport.Text = "PDF" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.PDF"
            sf.Filter = "PDF File|*.PDF"

            If sf.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFile = sf.FileName
            Me.gcList.ExportToPdf(szFile)
            Exit Sub


        End If

        If cbExport.Text = "Text" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.TXT"
            sf.Filter = "TXT File|*.TXT"

            If sf.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFile = sf.FileName
            Me.gcList.ExportToText(szFile)
            Exit Sub


        End If

        If cbExport.Text = "XLS" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.XLS"
            sf.Filter = "XLS File|*.XLS"

            If sf.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFile = sf.FileName
            Me.gcList.ExportToXls(szFile)

            Exit Sub

        End If

        If cbExport.Text = "XLSX" Then
            sf.RestoreDirectory = False
            sf.DefaultExt = "*.XLSX"
            sf.Filter = "XLSX File|*.XLSX"

            If sf.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFile = sf.FileName
            Me.gcList.ExportToXlsx(szFile)

            Exit Sub

        End If

    End Sub


End Class
