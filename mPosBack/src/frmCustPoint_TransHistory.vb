' Shows a customer's point transactions from VCstPoint, chosen by card number or by picking a
' customer, and lets the user preview, design, manage or export them. DoSch_TransAll builds and
' runs the query into the shared _dtList table; LVRefreshHeader then fills its display-only
' TypeStr column, and the grid, report printing and export all read that same table. InitList must
' run first, from Load, because it creates _dtList and the grid helper that the other methods use.
' The user's report-level bit flags decide which report and export controls are shown.
Imports DevExpress.XtraReports.UI
Imports System.Data

Public Class frmCustPoint_TransHistory
    ''' <summary>
    ''' Created once in InitList and then cleared and refilled by each search rather than replaced,
    ''' so the grid binding made on the first search stays valid.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    Private _szConString As String
    ''' <summary>
    ''' Releases the grid helper created in InitList; setting it to Nothing keeps a second close
    ''' event from disposing it twice.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
    Private Sub frmMemberTransactionHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmCustPoint_TransHistory))
        InitList()
        ' glUsrRptLevel is a bit mask and each control is shown only when its own bit is set. For
        ' example, a level with the manage bit but not the export bit shows btReportManage and
        ' hides the three export controls.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub
    ''' <summary>
    ''' Builds the DataSet a report binds to. Table 0 is TCompany, with each company row plus the
    ''' server time and the current user name. Table 1 is a copy of the search result named
    ''' ItemTransactionList. Table 2 is ReportInfo, holding one row of titles and the date line.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim szSQL As String
        Dim drReportInfo As DataRow
        szSQL = ""
        'company
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " + vbCrLf
        mdSQLFillData(szSQL, ds, Nothing)

        ' Index 0 works because this fill runs the only query, so its result is the first table in
        ' the empty DataSet.
        ds.Tables(0).TableName = "TCompany"
        ' A DataTable can belong to only one DataSet, so a copy is added and the grid keeps its
        ' own table.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        drReportInfo = ds.Tables("ReportInfo").NewRow
        drReportInfo.Item("SummaryReportName") = "Member Transaction Report"
        drReportInfo.Item("DetailReportName") = "Member Transaction Report"
        ' Uses the local machine clock, not the server GETDATE value returned in TCompany.
        drReportInfo.Item("SearchingDate") = "As At " & Format(Now, "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(drReportInfo)

        Return ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim rptDesigner As clsRptDesigner
        ' The check is on columns, not rows, so a layout can be designed with no search results.
        ' After Load, TypeStr already gives at least one column.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory, 0)

        ' A False result means no layout was chosen, so nothing is opened.
        If rptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Return
        End If

        rptDesigner.Run(ReportDataSet())
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rptDesigner As clsRptDesigner
        Dim rpt As XtraReport
        Dim ds As DataSet
        ' Unlike design, printing needs at least one row of results.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory, 0)

        If rptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Return
        End If

        ' Loads the layout chosen in SelectReportid, then binds a freshly built DataSet and opens
        ' the preview.
        rpt = rptDesigner.LoadRpt()

        ds = ReportDataSet()
        rpt.DataSource = ds
        rpt.ShowPreview()

    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim frm As dlgRptSelect
        Dim ds As dsXmlSto

        ' The manage dialog opens only when at least one stored layout exists for this report
        ' type. With none stored, the click does nothing.
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory)
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            frm = New dlgRptSelect
            frm._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory
            frm._dsXmlSto = ds
            frm._Action = dlgRptSelect.enumAction.Manage
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds the TypeStr column to both the table and the grid before clsGcClass is created for the
    ''' VCstPoint view. The sum footers are attached only if the credit and debit columns exist on
    ''' the grid after that.
    ''' </summary>
    Public Sub InitList()
        Dim GrdCol As DevExpress.XtraGrid.Columns.GridColumn
        _dtList = New DataTable
        _dtList.Columns.Add("TypeStr", Type.GetType("System.String"))

        GrdCol = gvList.Columns.AddField("TypeStr")
        GrdCol.FieldName = "TypeStr"
        GrdCol.Caption = mdTools.mdGetLangString(Me.Name, "Type", "")
        GrdCol.Visible = True

        _gcClass = New clsGcClass(gcList, Me.Name, "VCstPoint", "", _szConString)
        If gvList.Columns.ColumnByFieldName("cstpointCredit") IsNot Nothing Then
            ' "{0:0}" shows the sum as a whole number, so a total of 12.6 displays as 13.
            gvList.Columns("cstpointCredit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cstpointCredit", "{0:0}")
        End If
        If gvList.Columns.ColumnByFieldName("cstpointDebit") IsNot Nothing Then
            gvList.Columns("cstpointDebit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cstpointDebit", "{0:0}")
        End If

        InitVal()
    End Sub

    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        ' With typing disabled, only the five listed strings can appear, and btExport compares
        ' against them exactly.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub
    ''' <summary>
    ''' Customer id from the selection dialog. It stays 0 until a customer is picked, so a search
    ''' with an empty card number before that uses cstid=0.
    ''' </summary>
    Private _nCstid As Integer = 0
    Private Sub DoSch_TransAll()
        Dim szSQL As String
        Dim hField As Hashtable
        Dim szWhere As String
        Dim nKey As Integer
        Dim szFieldList As String
        Dim lsField As List(Of String)
        szWhere = ""
        ' A typed card number takes precedence over the selected customer. The N prefix makes it a
        ' Unicode literal, and doubled quotes keep it intact.
        If txtCardNum.Text <> "" Then
            szWhere &= " cstCardNum=N'" & Replace(txtCardNum.Text, "'", "''") & "'"
        Else
            szWhere &= " cstid=" & _nCstid
        End If

        hField = New Hashtable
        lsField = New List(Of String)
        ' GetField fills both the hashtable and the list with column names. The hashtable keys
        ' come first in the select list and the list names follow. For keys a and b and list entry
        ' c, the result is " a,  b,  c". Hashtable key order is not fixed.
        clsSQLColumn.GetField("VCstPoint", hField, Me.Name, lsField, Nothing)

        szFieldList = ""
        For nKey = 0 To hField.Count - 1
            If szFieldList <> "" Then szFieldList = szFieldList & ", "
            szFieldList += " " & hField.Keys(nKey) & ""
        Next

        For nKey = 0 To lsField.Count - 1
            If szFieldList <> "" Then szFieldList = szFieldList & ", "
            szFieldList += " " & lsField(nKey) & ""
        Next
        ' {0} is replaced by the WHERE condition. Rows are sorted newest first by creation date.
        szSQL = "select " & szFieldList & " from VCstPoint where {0} Order by cstpointCreateDate desc"
        szSQL = String.Format(szSQL, szWhere)
        mdWait(True)

        ' Clear removes rows but keeps the columns, including TypeStr.
        _dtList.Clear()
        ' Member sync sends the query to the cloud. Otherwise branch ids 9999 and 0 query the
        ' local database and any other branch, for example 5, queries the cloud.
        If mdUseSyncMember() = True Then
            mdSQLFillDataByCloud(szSQL, _dtList, Nothing)
        ElseIf gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, _dtList, Nothing)
        Else
            mdSQLFillDataByCloud(szSQL, _dtList, Nothing)
        End If

        ' TypeStr is filled before the grid is bound on the first search.
        LVRefreshHeader()

        ' The grid is bound only on the first search; later searches refill the same table in
        ' place.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdWait(False)
    End Sub
    Private Sub LVRefreshHeader()
        Dim nInd As Integer

        For nInd = 0 To _dtList.Rows.Count - 1
            ' A cstpointType that matches none of the six values leaves TypeStr empty, because the
            ' table was cleared before the fill.
            If _dtList.Rows.Item(nInd).Item("cstpointType") = enumCustomerPointType.Sales Then
                _dtList.Rows.Item(nInd).Item("TypeStr") = "Sales"
            ElseIf _dtList.Rows.Item(nInd).Item("cstpointType") = enumCustomerPointType.SalesVoid Then
                _dtList.Rows.Item(nInd).Item("TypeStr") = "Sales Void"
            ElseIf _dtList.Rows.Item(nInd).Item("cstpointType") = enumCustomerPointType.Redeem Then
                _dtList.Rows.Item(nInd).Item("TypeStr") = "Redeem"
            ElseIf _dtList.Rows.Item(nInd).Item("cstpointType") = enumCustomerPointType.RedeemVoid Then
                _dtList.Rows.Item(nInd).Item("TypeStr") = "Redeem Void"
            ElseIf _dtList.Rows.Item(nInd).Item("cstpointType") = enumCustomerPointType.SalesAdj Then
                _dtList.Rows.Item(nInd).Item("TypeStr") = "Sales Adj"
            ElseIf _dtList.Rows.Item(nInd).Item("cstpointType") = enumCustomerPointType.RedeemAdj Then
                _dtList.Rows.Item(nInd).Item("TypeStr") = "Redeem Adj"
            End If
        Next
    End Sub
    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim frm As dlgCstListSel
        frm = New dlgCstListSel
        ' Only an OK result updates the customer and searches at once. A non-empty card number
        ' still overrides the new customer.
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = frm._szCstName
            _nCstid = frm._id
            DoSch_TransAll()
        End If
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()

    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' An empty result exports nothing. Otherwise gcList is exported, so the file follows the
        ' grid rather than _dtList directly.
        If _dtList.Rows.Count = 0 Then Return
        Dim sfl As New SaveFileDialog

        ' If no format is selected, none of the branches match and nothing happens.
        If cbExport.Text = "CSV" Then
            sfl.RestoreDirectory = False
            sfl.DefaultExt = "*.csv"
            sfl.Filter = "CSV File|*.csv"
            If sfl.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim fileName As String = sfl.FileName
            gcList.ExportToCsv(fileName)
        ElseIf cbExport.Text = "PDF" Then
            sfl.RestoreDirectory = False
            sfl.DefaultExt = "*.PDF"
            sfl.Filter = "PDF File|*.PDF"
            If sfl.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim fileName As String = sfl.FileName
            gcList.ExportToPdf(fileName)
        ElseIf cbExport.Text = "Text" Then
            sfl.RestoreDirectory = False
            sfl.DefaultExt = "*.TXT"
            sfl.Filter = "TXT File|*.TXT"
            If sfl.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim fileName As String = sfl.FileName
            gcList.ExportToText(fileName)
        ElseIf cbExport.Text = "XLS" Then
            sfl.RestoreDirectory = False
            sfl.DefaultExt = "*.XLS"
            sfl.Filter = "XLS File|*.XLS"
            If sfl.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim fileName As String = sfl.FileName
            gcList.ExportToXls(fileName)
        ElseIf cbExport.Text = "XLSX" Then
            sfl.RestoreDirectory = False
            sfl.DefaultExt = "*.XLSX"
            sfl.Filter = "XLSX File|*.XLSX"
            If sfl.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim fileName As String = sfl.FileName
            gcList.ExportToXlsx(fileName)
        End If
    End Sub
End Class
