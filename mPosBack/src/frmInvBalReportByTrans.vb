' Shows a grid of unvoided transactions of type 4 whose rounded amount still differs from the sum
' of their payments, optionally narrowed to one customer and one branch. Load fills the branch
' picker or hides it, then InitList prepares the shared table _dtList, the grid columns and the
' export choices. The search button runs DispDetail, which fills the SQL template and refills
' _dtList in place. Print, design and export read _dtList or the grid after a search, and design
' and print hand the data to the report classes under the same table name. The customer dialog
' only stores the chosen id, which the next search uses.
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraReports.UI

Public Class frmInvBalReportByTrans
    ''' <summary>
    ''' Shared result table: created once by InitList with the two computed decimal columns, cleared
    ''' and refilled by every search, and bound to the grid on the first search only.
    ''' </summary>
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass
    ''' <summary>
    ''' Customer filter, where 0 means no customer condition; only the customer dialog changes it.
    ''' </summary>
    Dim _nCstid As Integer = 0

    ''' <summary>
    ''' Batch template: {0} takes the comma-separated field list and {1} takes extra conditions
    ''' already prefixed with AND. The field list must include trnhdrRoundAmt and trnhdrCreateDate,
    ''' because the UPDATE and the ORDER BY read them from the temp table. Example: rounded amount
    ''' 100 with payments 30 and 70 gives balance 0, so the row is dropped; with only a 30 payment
    ''' it shows paid 30 and balance 70; with no payments ISNULL makes paid 0 and balance 100.
    ''' </summary>
    Dim szSQL_TransPaymentByCstid As String =
<a><![CDATA[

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

    ]]></a>.Value

    ''' <summary>
    ''' Releases the grid helper created in InitList and clears the reference.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If

    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmInvBalReportByTrans))
        ' Only when gnBchid is 9999 can the user choose a branch; otherwise DispDetail always
        ' filters on gnBchid and the picker is hidden.
        If gnBchid = 9999 Then
            Dim dtRow As DataRow, ds As New DataSet

            mdSqlComm.mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1; ", ds, Nothing)

            ' Adds an (All) row with id -1 at the top and selects it by default; DispDetail adds
            ' no branch condition for -1.
            dtRow = ds.Tables(0).NewRow
            dtRow("bchinfoid") = -1
            dtRow("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dtRow, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoName"

            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            ' With typing disabled, EditValue can only be an id from the list.
            sluBch.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            sluBch.EditValue = -1
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If
        ' InitList must run here because the design, print and export handlers all dereference
        ' _dtList.
        InitList()

        ' Each control is shown only if its bit is set in the user's report-level mask, so any
        ' combination of the three can appear.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub

    Private Sub btReportDesign_Click(sender As Object, e As System.EventArgs) Handles btReportDesign.Click
        ' Checks columns rather than rows, so a layout can be designed before any search returns
        ' data.
        If _dtList.Columns.Count = 0 Then
            '==== No Item to design
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Return
        End If

        ' Design and print both open stored reports of the same type and build the dataset with
        ' the table name StockItemsList, so a layout designed here binds to the same table when
        ' printed.
        Dim rptr As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByTrans, 0)
        ' Stops when the selection dialog returns no choice.
        If rptr.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Return

        rptr.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, ""))
    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        ' Unlike design, printing needs at least one row from the last search.
        If _dtList.Rows.Count = 0 Then
            '==== No Item to Print
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim rptr As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByTrans, 0)
        If rptr.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Return

        Dim xrpt As DevExpress.XtraReports.UI.XtraReport
        xrpt = rptr.LoadRpt
        xrpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, "")

        xrpt.ShowPreview()
    End Sub


    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' This example demonstrates how to do "silent" printing.
        Dim pageSettings As System.Drawing.Printing.PrinterSettings = e.PrintDocument.PrinterSettings
        ' Always takes the first entry of the installed printer list, regardless of which printer
        ' is the default.
        pageSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dsSto As dsXmlSto
        dsSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByTrans)
        ' The manage dialog opens only when at least one stored report of this type exists;
        ' otherwise the click does nothing.
        If dsSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptInvBalanceReportByTrans
            dlg._dsXmlSto = dsSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If
        End If
    End Sub


    Sub InitList()
        ' The two computed columns are added up front so their grid columns and footer sums can be
        ' set before the first search.
        _dtList = New DataTable
        _dtList.Columns.Add("trnhdrBalanceAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trnhdrPaidAmt", Type.GetType("System.Decimal"))

        Dim gdc As GridColumn
        gdc = gvList.Columns.AddField("trnhdrBalanceAmt")
        gdc.FieldName = "trnhdrBalanceAmt"
        gdc.Caption = mdTools.mdGetLangString(Me.Name, "BalanceAmount", "")

        gdc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        ' {0:c2} shows currency with two decimals in the current culture.
        gdc.DisplayFormat.FormatString = "{0:c2}"
        gdc.Visible = True

        gdc = gvList.Columns.AddField("trnhdrPaidAmt")
        gdc.FieldName = "trnhdrPaidAmt"
        gdc.Caption = mdTools.mdGetLangString(Me.Name, "PaidAmount", "")

        gdc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        gdc.DisplayFormat.FormatString = "{0:c2}"
        gdc.Visible = True

        _gcClass = New clsGcClass(Me.gcList, Me.Name, "VTrnHdr", "", "")
        ' A footer sum is set only for a column the grid actually has at this point, so an absent
        ' field is skipped instead of referenced.
        If gvList.Columns.ColumnByFieldName("trnhdrTotalAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrTotalAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrRoundAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrPymRecvAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPymRecvAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrPymChgAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPymChgAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrGrossAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrGrossAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrCost") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrCost", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrPointPrice") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPointPrice", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrTaxFee") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrTaxFee", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrServiceFee") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrServiceFee", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrBalanceAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrBalanceAmt", "{0:c2}")
        If gvList.Columns.ColumnByFieldName("trnhdrPaidAmt") IsNot Nothing Then clsSQLColumn.SetSumColumnFooter(gvList, "trnhdrPaidAmt", "{0:c2}")

        InitVal()
    End Sub

    Private Sub InitVal()
        ' These texts must match the strings btExport_Click compares against; disabling typing
        ' below keeps free text out.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

    End Sub

    Private Sub DispDetail()
        Dim szSQL As String
        Dim szWhere As String = ""

        Dim j As Integer
        Dim htLvl As New Hashtable
        Dim lsMajor As List(Of String)
        Dim i As Integer
        Dim szSQLFields As String = ""
        lsMajor = New List(Of String)
        ' Field names come from the hashtable keys first, then from lsMajor in list order;
        ' hashtable key order is not defined, so the leading columns of the query may come in any
        ' order.
        clsSQLColumn.GetField("VTrnHdr", htLvl, Me.Name, lsMajor, Nothing)
        For Each oKey As Object In htLvl.Keys
            ' Example: keys trnhdrid and trnhdrRoundAmt followed by lsMajor entry trnhdrCreateDate
            ' give " trnhdrid,  trnhdrRoundAmt,  trnhdrCreateDate", with the first two possibly
            ' swapped.
            szSQLFields = szSQLFields & If(szSQLFields <> "", ", ", "") & " " & oKey.ToString() & ""
        Next
        For j = 0 To lsMajor.Count - 1
            szSQLFields = szSQLFields & If(szSQLFields <> "", ", ", "") & " " & lsMajor(j) & ""
        Next

        ' Conditions are joined with AND; customer 12 and branch 3 give " cstid=12 AND bchid=3",
        ' which the step below prefixes with AND so it follows the void-date test in the template.
        If _nCstid <> 0 Then
            szWhere = szWhere & If(szWhere = "", "", " AND ") & " cstid=" & _nCstid
        End If

        If gnBchid = 9999 Then
            ' -1 is the (All) row, so no branch condition is added.
            If sluBch.EditValue <> -1 Then
                szWhere = szWhere & If(szWhere = "", "", " AND ") & "bchid=" & sluBch.EditValue
            End If
        Else
            szWhere = szWhere & If(szWhere = "", "", " AND ") & "bchid=" & gnBchid
        End If

        If szWhere <> "" Then
            szWhere = " AND " & szWhere
        End If

        ' Clear removes rows but keeps columns, so the grid's bound columns survive each search.
        _dtList.Clear()
        szSQL = String.Format(szSQL_TransPaymentByCstid, szSQLFields, szWhere)

        mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)
        ' Binds only on the first search; later searches refill the same table the grid already
        ' shows.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DispDetail()
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        ' When the last search returned no rows the click is silently ignored.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim saveFileDialog1 As New SaveFileDialog

        ' Each format asks for a file name with the form's owner as the dialog parent, returns on
        ' Cancel, and exports the grid control rather than _dtList directly; a choice matching
        ' none of the five texts does nothing.
        If cbExport.Text = "CSV" Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.csv"
            saveFileDialog1.Filter = "CSV File|*.csv"

            If (saveFileDialog1.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel) Then Return
            Dim filename As String = saveFileDialog1.FileName

            gcList.ExportToCsv(filename)
            Exit Sub
        End If

        If cbExport.Text = "PDF" Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.PDF"
            saveFileDialog1.Filter = "PDF File|*.PDF"

            If (saveFileDialog1.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel) Then Return
            Dim filename As String = saveFileDialog1.FileName

            gcList.ExportToPdf(filename)
            Exit Sub
        End If

        If cbExport.Text = "Text" Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.TXT"
            saveFileDialog1.Filter = "TXT File|*.TXT"

            If (saveFileDialog1.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel) Then Return
            Dim filename As String = saveFileDialog1.FileName

            gcList.ExportToText(filename)
            Exit Sub
        End If

        If cbExport.Text = "XLS" Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.XLS"
            saveFileDialog1.Filter = "XLS File|*.XLS"

            If (saveFileDialog1.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel) Then Return
            Dim filename As String = saveFileDialog1.FileName

            gcList.ExportToXls(filename)
            Exit Sub
        End If


        If cbExport.Text = "XLSX" Then
            saveFileDialog1.RestoreDirectory = False
            saveFileDialog1.DefaultExt = "*.XLSX"
            saveFileDialog1.Filter = "XLSX File|*.XLSX"

            If (saveFileDialog1.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel) Then Return
            Dim filename As String = saveFileDialog1.FileName

            gcList.ExportToXlsx(filename)
            Exit Sub
        End If

    End Sub

    Private Sub btCustomer_Click(sender As Object, e As EventArgs) Handles btCustomer.Click
        Dim dlg As New dlgCstListSel()

        ' Name and id change only on OK, and the new filter takes effect at the next search.
        If dlg.ShowDialog() = DialogResult.OK Then
            txtCustName.Text = dlg._szCstName
            _nCstid = dlg._id
        End If
    End Sub
End Class
