' Lists non-voided type 4 transaction headers whose rounded amount minus the sum of their payments
' is not zero, optionally narrowed to one chosen customer and to a branch. Load builds the branch
' picker, calls InitList to create _dtList and the grid columns, and shows the report and export
' buttons according to bit flags in glUsrRptLevel. The search button runs DispDetail, which fills
' _dtList from the SQL template, and the grid is bound to that same table. Printing, designing and
' exporting all read whatever the last search left in _dtList or the grid, so InitList must have
' run before any button handler.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress
Imports System.Drawing.Printing

Public Class frmInvBalReport
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass
    ''' <summary>
    ''' Zero means no customer filter; btCustomer_Click sets it to the id picked in the customer
    ''' dialog.
    ''' </summary>
    Dim _nCstid As Integer = 0
    ''' <summary>
    ''' Template for String.Format: {0} takes the column list and {1} takes a WHERE suffix that
    ''' already starts with " AND ". Paid amount is the sum of TTrnPym rows that match both bchid
    ''' and trnhdrid, or 0 when there are none. Balance is filled in afterwards as round amount
    ''' minus paid, so {0} must include trnhdrRoundAmt and trnhdrCreateDate. Example: round 100 with
    ''' payments 30 and 20 gives balance 50 and the row is kept; payments of 100 give 0 and the row
    ''' is dropped; overpaying gives a negative balance, which is still listed.
    ''' </summary>
    Dim szSQL_TransPaymentByCstid As String = _
        <a>
<![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 


Select  {0} , 
        CAST(0 as money) as trnhdrBalanceAmt,
        (Select ISNULL(SUM(trnpymAmt),0) From TTrnPym where bchid=a.bchid and trnhdrid=a.trnhdrid) as trnhdrPaidAmt
INTO    #temptable
FROM    VTrnHdr as a
WHERE   trnhdrType=4 and trnhdrVoidDate is null {1};

UPDATE #temptable SET trnhdrBalanceAmt=trnhdrRoundAmt-trnhdrPaidAmt;

SELECT  * FROM #temptable where trnhdrBalanceAmt<>0 order by trnhdrCreateDate ;

DROP TABLE #temptable; 

    ]]>
    </a>.Value

    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the grid helper made in InitList and clears the field so a second close does
        ' not dispose it twice.
        If _gcClass IsNot Nothing Then _gcClass.Dispose() : _gcClass = Nothing
    End Sub
    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Branch id 9999 lets the user pick a branch; every other id hides the picker, and
        ' DispDetail then always filters on gnBchid.
        If gnBchid = 9999 Then
            Dim dsBch As New DataSet, szBch As String, dr As DataRow

            szBch = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1; "
            mdSqlComm.mdSQLFillData(szBch, dsBch, Nothing)

            ' The "(All)" row is made from the same table so it fits the schema; its id of -1 is
            ' what DispDetail treats as no branch filter, and its code stays empty.
            dr = dsBch.Tables(0).NewRow
            dr("bchinfoid") = -1 : dr("bchinfoName") = "(All)"
            dsBch.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = dsBch.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoName"

            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", "Name", True)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", "Code", True)

            ' Typing is disabled so EditValue can only come from a row in the list, which keeps
            ' the -1 check in DispDetail valid.
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

            sluBch.EditValue = -1
        Else
            lbBch.Visible = False : sluBch.Visible = False
        End If

        InitList()

        ' Each permission is a separate bit, so any mix of manage, design and export can be shown.
        btReportManage.Visible = (glUsrRptLevel And mdConst.enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And mdConst.enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        lbExport.Visible = (glUsrRptLevel And mdConst.enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And mdConst.enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And mdConst.enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation) : Exit Sub
        End If

        ' The designer only runs if the user picks a report of this type; the data goes in as a
        ' dataset named "StockItemsList", which is the name saved report layouts bind to.
        Dim obj As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvBalanceReport, 0)
        If obj.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        obj.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, ""))
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Rows exist only after a search, so a user must search before printing.
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation) : Exit Sub
        End If

        Dim obj As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvBalanceReport, 0)
        If obj.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        Dim rpt As DevExpress.XtraReports.UI.XtraReport = obj.LoadRpt
        ' The same dataset name as in design is used, so a layout built in the designer binds to
        ' this data.
        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, "")
        rpt.ShowPreview()
    End Sub
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends the print job to the first printer in the installed list.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptInvBalanceReport)
        ' The manage dialog opens only when at least one stored report of this type exists.
        If dsXmlSto.Tables("TXmlSto").Rows.Count <= 0 Then Exit Sub

        Dim dlg As New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptInvBalanceReport
        dlg._dsXmlSto = dsXmlSto : dlg._Action = dlgRptSelect.enumAction.Manage
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
    End Sub

    Public Sub InitList()
        ' The two computed columns are added ahead of time as Decimal with the same names as the
        ' SQL aliases; every other column comes from the first fill.
        _dtList = New DataTable
        _dtList.Columns.Add("trnhdrBalanceAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrPaidAmt", Type.GetType("System.Decimal"))

        Dim objCol As DevExpress.XtraGrid.Columns.GridColumn
        objCol = gvList.Columns.AddField("trnhdrBalanceAmt")
        objCol.FieldName = "trnhdrBalanceAmt" : objCol.Caption = "Balance Amount" : objCol.Visible = True

        objCol = gvList.Columns.AddField("trnhdrPaidAmt")
        objCol.FieldName = "trnhdrPaidAmt" : objCol.Caption = "Paid Amount" : objCol.Visible = True

        ' Built with the grid, the form name and the "VTrnHdr" view; disposed when the form
        ' closes.
        _gcClass = New clsGcClass(gcList, Me.Name, "VTrnHdr", "", "")

        ' Each money column that exists in the grid view at this point gets a currency sum footer
        ' with two decimals; columns that are missing are skipped by the lookup check.
        If gvList.Columns.ColumnByFieldName("trnhdrTotalAmt") IsNot Nothing Then
            gvList.Columns("trnhdrTotalAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrTotalAmt", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") IsNot Nothing Then
            gvList.Columns("trnhdrRoundAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrRoundAmt", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrPymRecvAmt") IsNot Nothing Then
            gvList.Columns("trnhdrPymRecvAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrPymRecvAmt", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrPymChgAmt") IsNot Nothing Then
            gvList.Columns("trnhdrPymChgAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrPymChgAmt", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrGrossAmt") IsNot Nothing Then
            gvList.Columns("trnhdrGrossAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrGrossAmt", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrCost") IsNot Nothing Then
            gvList.Columns("trnhdrCost").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrCost", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrMinusAmtBeforeTax") IsNot Nothing Then
            gvList.Columns("trnhdrMinusAmtBeforeTax").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrMinusAmtBeforeTax", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrMinusAmtAfterTax") IsNot Nothing Then
            gvList.Columns("trnhdrMinusAmtAfterTax").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrMinusAmtAfterTax", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrPointPrice") IsNot Nothing Then
            gvList.Columns("trnhdrPointPrice").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrPointPrice", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrTaxFee") IsNot Nothing Then
            gvList.Columns("trnhdrTaxFee").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrTaxFee", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrServiceFee") IsNot Nothing Then
            gvList.Columns("trnhdrServiceFee").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrServiceFee", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrBalanceAmt") IsNot Nothing Then
            gvList.Columns("trnhdrBalanceAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrBalanceAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrPaidAmt") IsNot Nothing Then
            gvList.Columns("trnhdrPaidAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrPaidAmt", "{0:c2}")
        End If

        InitVal()
    End Sub
    Private Sub InitVal()
        ' These texts must match the branches in btExport_Click exactly, or the export does
        ' nothing.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    Private Sub DispDetail()
        Dim szWhere As String = "", objCol As Hashtable, colList As List(Of String), szErr As String, szSQL As String, i As Integer, szColWithComma As String = ""
        objCol = New Hashtable
        colList = New List(Of String)
        ' GetField fills both the hashtable keys and colList; they are then joined with commas
        ' into the select list. Example: keys a and b and list item c give " a,  b,  c". Hashtable
        ' key order is not fixed.
        clsSQLColumn.GetField("VTrnHdr", objCol, Me.Name, _
                              colList, Nothing)
        For Each szKey As Object In objCol.Keys
            If szColWithComma <> "" Then szColWithComma &= ", "
            szColWithComma += " " & szKey & ""
        Next
        For i = 0 To colList.Count - 1
            If szColWithComma <> "" Then szColWithComma &= ", "
            szColWithComma &= " " & colList(i) & ""
        Next

        ' Conditions are joined with AND and then prefixed with AND to follow the fixed type and
        ' void test. Example: customer 12 and branch 3 give " AND  cstid=12 AND bchid=3".
        If _nCstid <> 0 Then
            If szWhere <> "" Then szWhere &= " AND "
            szWhere &= " cstid=" & _nCstid
        End If
        If gnBchid = 9999 Then
            ' -1 is the "(All)" row, so no branch condition is added.
            If sluBch.EditValue <> -1 Then
                If szWhere <> "" Then szWhere &= " AND "
                szWhere += "bchid=" & sluBch.EditValue
            End If
        Else
            If szWhere <> "" Then szWhere &= " AND "
            szWhere &= "bchid=" & mdConst.gnBchid
        End If
        If szWhere <> "" Then szWhere = " AND " + szWhere
        ' Clear removes rows but keeps columns, so the grid stays bound; DataSource is set only on
        ' the first search, and later fills refresh the same table in place.
        _dtList.Clear()
        szSQL = String.Format(szSQL_TransPaymentByCstid, szColWithComma, szWhere)
        mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList
    End Sub
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail()
    End Sub
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Each format shows a save dialog owned by the form's owner; cancel stops the export. The
        ' file is written from the grid control, so it holds what the grid currently shows.
        If _dtList.Rows.Count = 0 Then Exit Sub
        Dim dlg As New SaveFileDialog
        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Me.Owner) = DialogResult.Cancel Then Exit Sub
            Dim FileName As String = dlg.FileName
            gcList.ExportToCsv(FileName)
        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Me.Owner) = DialogResult.Cancel Then Exit Sub
            Dim FileName As String = dlg.FileName
            gcList.ExportToPdf(FileName)
        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Me.Owner) = DialogResult.Cancel Then Exit Sub
            Dim FileName As String = dlg.FileName
            gcList.ExportToText(FileName)
        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Me.Owner) = DialogResult.Cancel Then Exit Sub
            Dim FileName As String = dlg.FileName
            gcList.ExportToXls(FileName)
        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Me.Owner) = DialogResult.Cancel Then Exit Sub
            Dim FileName As String = dlg.FileName
            gcList.ExportToXlsx(FileName)
        End If

    End Sub

    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim dlg As New dlgCstListSel

        ' Only OK changes the selection; cancelling keeps the earlier customer and id. The dialog
        ' is disposed either way.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = dlg._szCstName : _nCstid = dlg._id
        End If
        dlg.Dispose()

    End Sub
End Class
