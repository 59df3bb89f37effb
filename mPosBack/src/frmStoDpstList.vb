' Lists stock deposit headers from VStoDpstHdr in a grid, filtered by date range, customer, branch
' and reference or document search text, and opens the deposit dialog to add or view one. Load
' builds the branch picker, then InitList creates the grid's bound table and InitVal fills the
' customer picker, export formats and date pickers. DispDetail(0) runs the search and saves its
' criteria in _cstid, _dateSchFrom and _dateSchTo. ReportDataSet reuses those saved values rather
' than the live controls, so reports follow the last full search. Print runs a search first, and
' Design refuses to open until one has run.
#Region "Option Statements"

Option Explicit On
Option Infer Off

#End Region

#Region "Imports Statements"

Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

#End Region

Public Class frmStoDpstList


#Region "Declarations "
    ''' <summary>
    ''' Grid's bound table; it starts with two label columns, and each fill supplies the view's own
    ''' columns and rows.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Public _dtSpr As New DataTable
    ''' <summary>
    ''' Search criteria captured by DispDetail(0) and read by ReportDataSet; _dateSchFrom stays
    ''' Date.MinValue until the first full search, and _cstid 0 means no customer filter.
    ''' </summary>
    Private _dateSchFrom As Date
    Private _dateSchTo As Date
    Private _cstid As Integer
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Releases the grid helper created in InitList.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim drNew As DataRow
        Dim ds As New DataSet
        Dim sSQL As String
        mdTools.mdChgCulture(Me, GetType(frmStoDpstList))

        ' Only when the global branch id is 9999 is the branch picker offered; otherwise it is
        ' hidden and both DispDetail and ReportDataSet filter by gnBchid itself.
        If gnBchid = 9999 Then
            sSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)

            ' Synthetic "(All)" row with id -1 at the top; the filters skip the branch condition
            ' when this value is selected.
            drNew = ds.Tables(0).NewRow
            drNew.Item("bchinfoid") = -1
            drNew.Item("bchinfoCode") = "(All)"
            drNew.Item("bchinfoName") = "(All)"

            ds.Tables(0).Rows.InsertAt(drNew, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' The picker starts on 9999 rather than -1, so a first search filters bchid=9999 until
            ' the user picks another entry.
            sluBch.EditValue = gnBchid

            Call clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            Call clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitList()

        ' Each report button is gated by its own permission bit in glUsrRptLevel; the export bit
        ' governs the label, the format combo and the button together.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub

    ''' <summary>
    ''' Builds the report data: company info with server time and user name, four detail sets for
    ''' the saved date range, a copy of the grid list, and a one-row ReportInfo with the range as
    ''' text. Table names are given by position, so the order of the SELECTs must match the renaming
    ''' below.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim sSQL As String = ""
        Dim sFilter As String = ""
        Dim sFilter1 As String = ""
        Dim sFilter2 As String = ""
        Dim sFilter3 As String = ""
        Dim sFilter4 As String = ""
        Dim dr As DataRow

        ' Customer condition is added only for a positive id.
        If Not _cstid <= 0 Then
            If sFilter <> "" Then sFilter += " AND "
            sFilter += " stodpsthdrCstid=" & _cstid
        End If

        ' Same branch rule as DispDetail: a chosen branch other than -1 when 9999, the user's own
        ' branch otherwise.
        If gnBchid = 9999 AndAlso sluBch.EditValue <> -1 Then
            If sFilter <> "" Then sFilter &= " AND "
            sFilter = sFilter + " bchid=" & sluBch.EditValue
        ElseIf gnBchid <> 9999 Then
            If sFilter <> "" Then sFilter &= " AND "
            sFilter = sFilter + " bchid=" & CStr(gnBchid)
        End If


        ' Each set prefixes the shared filter and adds its own date column. With _cstid 5 and
        ' gnBchid 3, sFilter1 becomes " stodpsthdrCstid=5 AND  bchid=3 AND  stodpsthdrDocDate "
        ' plus the range clause; with no shared filter it is the date clause alone.
        If sFilter <> "" Then sFilter1 = sFilter & " AND "
        sFilter1 &= " stodpsthdrDocDate " & clsCommon.SQLGetDayShiftedTime(_dateSchFrom, _dateSchTo, False, True)

        If sFilter <> "" Then sFilter2 = sFilter & " AND "
        sFilter2 &= " stodpsthdrDateRelease " & clsCommon.SQLGetDayShiftedTime(_dateSchFrom, _dateSchTo, False, True)
        ' Released set: release date in range and not expired.
        sFilter2 &= " AND stodpsthdrIsExpired=0 "

        If sFilter <> "" Then sFilter3 = sFilter & " AND "
        sFilter3 &= " stodpsthdrDateExpired " & clsCommon.SQLGetDayShiftedTime(_dateSchFrom, _dateSchTo, False, True)
        ' Expired set: expiry date in range and flagged expired.
        sFilter3 &= " AND stodpsthdrIsExpired=1 "

        If sFilter <> "" Then sFilter4 = sFilter & " AND "
        sFilter4 &= " stodpsthdrDocDate " & clsCommon.SQLGetDayShiftedTime(_dateSchFrom, _dateSchTo, False, True)
        ' Unclaimed set: document date in range, not expired, never released and not voided.
        sFilter4 &= " AND stodpsthdrIsExpired=0 AND stodpsthdrDateRelease is null AND stodpsthdrVoidRefNo is null "

        ' Single quotes in the user name are doubled so it stays inside the SQL string literal.
        sSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        sSQL &= " SELECT *, 'Deposit' AS stodpsthdrTypeStr FROM  VStoDpstDtl where " & sFilter1 & vbCrLf
        sSQL &= " SELECT *, 'Release' AS stodpsthdrTypeStr FROM  VStoDpstDtl where " & sFilter2 & vbCrLf
        sSQL &= " SELECT *, 'Expired' AS stodpsthdrTypeStr FROM  VStoDpstDtl where " & sFilter3 & vbCrLf
        sSQL &= " SELECT *, 'Unclaim' AS stodpsthdrTypeStr FROM  VStoDpstDtl where " & sFilter4 & vbCrLf

        mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "VStoDpstDtl"
        ds.Tables(2).TableName = "VStoDpstRelease"
        ds.Tables(3).TableName = "VStoDpstExpired"
        ds.Tables(4).TableName = "VStoDpstUnclaim"

        ' A copy is added because a DataTable can belong to only one DataSet, and the grid keeps
        ' using the original.
        Call ds.Tables.Add(_dtList.Copy)
        ds.Tables(5).TableName = "StockItemsList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").columns.Add("SearchingDate")

        dr = ds.Tables("ReportInfo").NewRow
        ' Dates are written as dd/MM/yyyy from the saved search range, not from the pickers.
        dr("SearchingDate") = "From Date " & Format(_dateSchFrom, "dd/MM/yyyy") & " To " & Format(_dateSchTo, "dd/MM/yyyy")
        ds.Tables("ReportInfo").rows.Add(dr)

        Return ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' _dateSchFrom is still MinValue until DispDetail(0) has run, so design waits for a first
        ' search.
        If _dtList.Columns.Count = 0 OrElse _dateSchFrom = Date.MinValue Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim rptdesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockDepositList, 0)
        ' Stops when SelectReportid returns False.
        If Not rptdesign.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If
        rptdesign.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Re-runs the search with the current controls so the saved criteria used by ReportDataSet
        ' match the screen.
        DispDetail(0)

        Dim rptdesign As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockDepositList, 0)
        If Not rptdesign.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If
        Dim report As DevExpress.XtraReports.UI.XtraReport
        report = rptdesign.LoadRpt
        report.DataSource = ReportDataSet()
        report.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    ''' <summary>
    ''' The manage dialog opens only when stored reports of this type exist.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto
        Dim dlg As dlgRptSelect

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockDepositList)
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockDepositList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid columns and helper, then fills the pickers through InitVal; Load calls this
    ''' once.
    ''' </summary>
    Public Sub InitList()
        Dim oCol As DevExpress.XtraGrid.Columns.GridColumn

        ' The label columns exist before any fill so LVRefreshHeader can write into them.
        _dtList = New DataTable
        _dtList.Columns.Add("stodpsthdrTypeStr", System.Type.GetType("System.String"))
        _dtList.Columns.Add("stodpsthdrStockTypeStr", System.Type.GetType("System.String"))

        oCol = gvList.Columns.AddField("stodpsthdrTypeStr")
        oCol.FieldName = "stodpsthdrTypeStr"
        oCol.Caption = mdTools.mdGetLangString(Me.Name, "Type", "")
        oCol.Visible = True

        oCol = gvList.Columns.AddField("stodpsthdrStockTypeStr")
        oCol.FieldName = "stodpsthdrStockTypeStr"
        oCol.Caption = mdTools.mdGetLangString(Me.Name, "StockType", "")
        oCol.Visible = True

        ' Created after the custom columns are in place.
        _gcClass = New clsGcClass(gcList, Me.Name, "VStoDpstHdr", "", "")

        gvList.OptionsBehavior.Editable = False

        InitVal()
    End Sub


    Private Sub InitVal()
        Dim ds As New DataSet
        Dim sSQL As String

        sSQL = " Select cstid,cstDispName,cstIC,cstTel from TCstStoDpst where cstActive=1 ; " & vbCrLf
        mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)

        sluCst.Properties.DataSource = ds.Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"
        clsDevEx.SearchlookupeditAddColumn(Me.sluCstView, "cstDispName", mdTools.mdGetLangString(Me.Name, "cstDispName", "Name"), True, False)
        clsDevEx.SearchlookupeditAddColumn(Me.sluCstView, "cstIC", mdTools.mdGetLangString(Me.Name, "cstIC", "IC"), True, False)
        clsDevEx.SearchlookupeditAddColumn(Me.sluCstView, "cstTel", mdTools.mdGetLangString(Me.Name, "cstTel", "Tel"), True, False)

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        Dim dateFrom As DateTime
        ' First day of the current month one year back: on any day of month M in year Y, From
        ' becomes day 1 of month M in year Y-1. dpTo keeps the picker's default.
        dateFrom = DateSerial(Now.AddYears(-1).Year, Now.Month, 1)

        dpFrom.Value = dateFrom
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
    End Sub


    ''' <summary>
    ''' id &gt; 0 reloads one header after the dialog saves it; id 0 runs a full search from the
    ''' controls.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        Dim sSQL As String = " SELECT * FROM  VStoDpstHdr  "
        Dim sSchValue As String
        Dim i As Integer

        If id > 0 Then
            sSQL &= "where stodpsthdrid=" & CStr(id) & ""
        Else
            ' Saves the criteria for ReportDataSet; _cstid falls back to 0 when no customer is
            ' chosen.
            _cstid = 0
            _dateSchFrom = dpFrom.Value
            _dateSchTo = dpTo.Value

            ' A full search replaces the list instead of adding to it.
            _dtList.Clear()

            sSQL &= "where stodpsthdrDocDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)

            If sluCst.EditValue IsNot Nothing Then
                _cstid = CType(sluCst.EditValue, Integer)
                sSQL += " AND stodpsthdrCstid=" & sluCst.EditValue
            End If

            If gnBchid = 9999 AndAlso sluBch.EditValue <> -1 Then
                sSQL += " AND bchid=" & sluBch.EditValue
            ElseIf gnBchid <> 9999 Then
                sSQL &= " AND bchid=" & CStr(gnBchid)
            End If

            ' Blank or whitespace-only search text adds no condition; otherwise the text, prepared
            ' by mdSQLMakeSearchString, is matched with LIKE against the reference or document
            ' number.
            If Trim(CType(txtSchValue.EditValue, String)) <> "" Then
                sSchValue = CType(txtSchValue.EditValue, String)
                ' sSQL always holds the base query here, so the AND is always appended.
                If sSQL <> "" Then sSQL &= " AND "
                sSQL += " (stodpsthdrRefNo LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(sSchValue) & "' OR "
                sSQL += " stodpsthdrDocNo LIKE N'" & mdSqlTSql.mdSQLMakeSearchString(sSchValue) & "') "
            End If
        End If

        ' Removes the earlier copy of the refreshed header so the reloaded row replaces it instead
        ' of sitting beside it; only the first match is removed.
        If id > 0 Then
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i).Item("stodpsthdrid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        End If

        ' Fills into the existing table so the grid binding made below stays valid.
        mdSqlComm.mdSQLFillData(sSQL, _dtList, Nothing)

        ' Labels are recomputed for every row, since fills bring only the numeric codes.
        LVRefreshHeader()

        ' Bound once; later fills change the same table the grid already shows.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

    End Sub

    ''' <summary>
    ''' Maps type 0 to Deposit and 1 to Release, stock type 0 to Count Stock and 1 to No Count
    ''' Stock; any other code leaves the label cell as it was.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim r As Integer

        For r = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(r).Item("stodpsthdrType") = 0 Then
                _dtList.Rows(r).Item("stodpsthdrTypeStr") = "Deposit"
            ElseIf _dtList.Rows(r).Item("stodpsthdrType") = 1 Then
                _dtList.Rows(r).Item("stodpsthdrTypeStr") = "Release"
            End If
            If _dtList.Rows(r).Item("stodpsthdrStockType") = 0 Then
                _dtList.Rows(r).Item("stodpsthdrStockTypeStr") = "Count Stock"
            ElseIf _dtList.Rows(r).Item("stodpsthdrStockType") = 1 Then
                _dtList.Rows(r).Item("stodpsthdrStockTypeStr") = "No Count Stock"
            End If
        Next r
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail(0)

    End Sub

    ''' <summary>
    ''' Opens the dialog for a new receive record with id 0; on OK the dialog's id is read back and
    ''' only that header is loaded into the list.
    ''' </summary>
    Private Sub btAddReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewDeposit.Click
        Dim f As New dlgStoDepositInfo
        f._stodpsthdrid = 0
        f._bRcv = True
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(f._stodpsthdrid)
        End If
    End Sub

    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        Dim drCur As DataRow
        Dim itemid As Integer
        Dim dt As New DataTable
        Dim f As dlgStoDepositInfo

        ' Acts on the first selected row only.
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        drCur = gvList.GetDataRow(gvList.GetSelectedRows(0))
        itemid = CInt(drCur.Item("stodpsthdrid"))

        f = New dlgStoDepositInfo

        ' A type other than 0 or 1 leaves _bRcv at the dialog's own default.
        If drCur.Item("stodpsthdrType") = 0 Then
            f._bRcv = True
        ElseIf drCur.Item("stodpsthdrType") = 1 Then
            f._bRcv = False
        End If

        f._stodpsthdrid = itemid
        ' Passes the record's own branch to the dialog.
        f._nRefBchid = CInt(drCur.Item("bchid"))

        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail(f._stodpsthdrid)
        End If

    End Sub

    ''' <summary>
    ''' Nothing happens with an empty list or an unrecognised format text. Each format opens a save
    ''' dialog owned by the form's owner and exports the grid as currently displayed.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim sfDlg As System.Windows.Forms.SaveFileDialog
        If _dtList.Rows.Count = 0 Then Exit Sub
        sfDlg = New SaveFileDialog

        If cbExport.Text = "CSV" Then
            sfDlg.RestoreDirectory = False
            sfDlg.DefaultExt = "*.csv"
            sfDlg.Filter = "CSV File|*.csv"

            If sfDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToCsv(sfDlg.FileName)


        ElseIf cbExport.Text = "PDF" Then
            sfDlg.RestoreDirectory = False
            sfDlg.DefaultExt = "*.PDF"
            sfDlg.Filter = "PDF File|*.PDF"

            If sfDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToPdf(sfDlg.FileName)

        ElseIf cbExport.Text = "Text" Then
            sfDlg.RestoreDirectory = False
            sfDlg.DefaultExt = "*.TXT"
            sfDlg.Filter = "TXT File|*.TXT"

            If sfDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToText(sfDlg.FileName)

        ElseIf cbExport.Text = "XLS" Then
            sfDlg.RestoreDirectory = False
            sfDlg.DefaultExt = "*.XLS"
            sfDlg.Filter = "XLS File|*.XLS"

            If sfDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            gcList.ExportToXls(sfDlg.FileName)

        ElseIf cbExport.Text = "XLSX" Then
            sfDlg.RestoreDirectory = False
            sfDlg.DefaultExt = "*.XLSX"
            sfDlg.Filter = "XLSX File|*.XLSX"

            If sfDlg.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            gcList.ExportToXlsx(sfDlg.FileName)
        End If
    End Sub

    Private Sub gpDate_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gpDate.Enter

    End Sub

#End Region

End Class
