' Searches goods-received headers (receives, returns and expenses) into a grid, opens the entry
' dialog to add or view one, exports the grid and feeds print and design reports. Load sets up the
' branch picker, then InitList builds _dtList and the grid, and InitVal fills the supplier list,
' export formats and date defaults. The search button calls DispDetail(0), which builds the WHERE
' body, keeps it in _szCondition along with the dates and type, and fills _dtList. ReportDataSet
' later reuses that saved state against the detail view, so reports follow the last search rather
' than the current pickers. Return lines (line type 2) are negated in both queries, so totals net
' receives against returns.
Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraPivotGrid.Customization
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo


Public Class frmStoPurchaseInOutTransaction
    ''' <summary>
    ''' Header rows shown in gcList. DispDetail fills it, it is bound to the grid once, and
    ''' ReportDataSet copies it into the report as VGdRcvHdr. It is created with the single computed
    ''' column gdRcvhdrLineTypeStr before any query fills it.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Grid helper created in InitList and disposed when the form closes.
    ''' </summary>
    Dim _gcClass As clsGcClass
    ''' <summary>
    ''' Lookup rows for cbSpr: active TCstSpr rows with cstsprIsCst=0 in the current branch, keyed
    ''' by cstsprid.
    ''' </summary>
    Public _dtSpr As New DataTable
    ''' <summary>
    ''' Switches the form to expense mode. InitVal reads it during Load, so it must be set before
    ''' the form is shown.
    ''' </summary>
    Public _bIsExpenses As Boolean = False

    ''' <summary>
    ''' Snapshot of the last full search (dates, type text and WHERE body without the keyword).
    ''' ReportDataSet uses it for titles, the date line and the detail filter.
    ''' </summary>
    Private _dateFrom As DateTime = Today
    Private _dateTo As DateTime = Today
    Private _szLineType As String = ""
    Private _szCondition As String = ""

    Private Shared szSQL_VGdRcvFull As String
    ''' <summary>
    ''' Builds the detail SELECT template once for all instances; {0} takes an optional WHERE
    ''' clause. Line type 1 reads "Receive", 2 reads "Return" and any other value reads "Expenses".
    ''' For type 2 the amount and quantity columns are negated under their original names, so report
    ''' fields bind the same way. For example, a receive of 100 and a return of 50 sum to 50.
    ''' </summary>
    Shared Sub New()
        szSQL_VGdRcvFull = <a><![CDATA[

SELECT	gdRcvdtlid, gdRcvhdrid, StoTransid, gdRcvdtlIndex, stoitmid, gdRcvdtlUnitAmt, gdRcvdtlItemNameDocid, 
		gdRcvdtlItemName, gdRcvhdrDocDate, gdRcvhdrVoidDate, gdRcvhdrVoidUserDocid, gdRcvhdrCreatedUser, 
		cstsprName, gdRcvhdrRefNo, gdRcvhdrMemo, gdRcvhdrDateCreated, gdRcvhdrRefid, gdRcvhdrLineType, ktnid, 
		stoitmCode, bchid, gdRcvhdrRetunType, stoitmCatName, stoitmCatDesp, itmgrpName, itmgrpDesp, 
		cstsprDisp, Sprid, gdRcvhdrRcpStr, stoitmMemo1, stoitmMinPrice, stoitmPrice, gdRcvhdrModifyDate, 
		gdRcvhdrModifyUser, gdRcvhdrInvNo, gdRcvhdrVoidRefNo, bchinfoCode, gdRcvdtlGSTCode, gdRcvdtlGSTPercent,
		gdRcvhdrGSTInclusive, gdRcvhdrGSTCostInclusive, unitName, gdRcvdtlUomRate,		
		CASE WHEN gdRcvhdrLineType=1 THEN 'Receive' ELSE CASE WHEN gdRcvhdrLineType=2 THEN 'Return' ELSE 'Expenses' END END AS gdRcvhdrLineTypeStr,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlLineAmt ELSE gdRcvdtlLineAmt END AS gdRcvdtlLineAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlQty ELSE gdRcvdtlQty END AS gdRcvdtlQty,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrAmt ELSE gdRcvhdrAmt END AS gdRcvhdrAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrDiscountAmt ELSE gdRcvhdrDiscountAmt END AS gdRcvhdrDiscountAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrQty ELSE gdRcvhdrQty END AS gdRcvhdrQty,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlOrgLineAmt ELSE gdRcvdtlOrgLineAmt END AS gdRcvdtlOrgLineAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlGSTLineAmt ELSE gdRcvdtlGSTLineAmt END AS gdRcvdtlGSTLineAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvdtlGSTAmt ELSE gdRcvdtlGSTAmt END AS gdRcvdtlGSTAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrGSTAmt ELSE gdRcvhdrGSTAmt END AS gdRcvhdrGSTAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrRounding ELSE gdRcvhdrRounding END AS gdRcvhdrRounding,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrRoundAmt ELSE gdRcvhdrRoundAmt END AS gdRcvhdrRoundAmt
FROM	VGdRcvFull
{0}
     ]]></a>.Value
    End Sub

    ''' <summary>
    ''' Releases the grid helper. It is set to Nothing so a second close event does not dispose it
    ''' again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Applies localized captions and sets up the branch picker. The picker exists only when
    ''' gnBchid is 9999; in every other case the search is limited to gnBchid itself.
    ''' </summary>
    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmStoPurchaseInOutTransaction))

        ' DispDetail adds a void filter only when cbView reads "Non Void" or "Voided". Any other
        ' text, such as the item chosen here, adds none.
        cbView.SelectedIndex = 2
        If gnBchid = 9999 Then

            Dim row As DataRow
            Dim ds As New DataSet
            Dim szSQL As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where " & _
                            " bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            ' An "(All)" row with id -1 is put first. DispDetail treats -1 as no branch filter.
            row = ds.Tables(0).NewRow
            row.Item("bchinfoid") = -1
            row.Item("bchinfoCode") = "(All)"
            row.Item("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(row, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"

            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' InitList must run before the permission checks and before any search, because DispDetail
        ' and ReportDataSet rely on _dtList.
        InitList()
        ' Each report button is shown only when its bit is set in glUsrRptLevel.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    ''' <summary>
    ''' Builds the report data: TCompany with the server time and the login name, VGdRcvFull detail
    ''' lines filtered by the last search, VGdRcvHdr as a copy of the grid list, and a one-row
    ''' ReportInfo holding titles and the date range. The table names are given by position, so the
    ''' batch must return the company result set first and the detail result set second.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim row As DataRow
        Dim ds As New DataSet
        Dim szSQL As String = ""

        Dim szCdn As String = ""

        ' Before any search _szCondition is empty, so the detail query has no WHERE and returns
        ' every row of the view.
        If _szCondition <> "" Then
            szCdn = " WHERE " & _szCondition
        End If

        ' Single quotes in the user name are doubled so the name stays inside its SQL string
        ' literal.
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & _
                "' as UserLogon from TCompany ; " & vbNewLine

        szSQL = szSQL & String.Format(szSQL_VGdRcvFull, szCdn) & vbNewLine
        Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "VGdRcvFull"

        ' A copy is added, so the column removals below do not touch the table bound to the grid.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(2).TableName = "VGdRcvHdr"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        row = ds.Tables("ReportInfo").NewRow

        Dim szType As String = ""

        ' For example, a last search with type "Receive" gives the title suffix "(Receive)".
        If _szLineType <> "" Then
            szType = "" & "(" & _szLineType & ")"
        End If

        ' Expense titles carry no type suffix, since expense mode has no type filter.
        If _bIsExpenses = True Then
            row.Item("SummaryReportName") = "Summary Expenses Report "
            row.Item("DetailReportName") = "Details Expenses Report "
        Else
            row.Item("SummaryReportName") = "Summary Purchase In/Out Report " & szType
            row.Item("DetailReportName") = "Details Purchase In/Out Report " & szType
        End If

        ' Uses the dates saved by the last search, for example "From Date 01/03/2024 To
        ' 31/03/2024", not the pickers' current values.
        row.Item("SearchingDate") = "From Date " & Format(_dateFrom, "dd/MM/yyyy") & " To " & Format(_dateTo, "dd/MM/yyyy")

        ds.Tables("ReportInfo").Rows.Add(row)

        ' Users without the LevelCanViewPurchaseCost bit get a dataset with the cost, price, GST
        ' and rounding columns removed from both the detail and header tables, so no report layout
        ' can show them. Each Contains check lets a removal be skipped when the column is absent.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) Then
        Else
            Try
                If ds.Tables(1).Columns.Contains("gdRcvdtlUnitAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvdtlUnitAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvdtlLineAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvdtlLineAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvhdrAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvhdrAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvhdrDiscountAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvhdrDiscountAmt")
                End If
                If ds.Tables(1).Columns.Contains("stoitmMinPrice") Then
                    ds.Tables(1).Columns.Remove("stoitmMinPrice")
                End If
                If ds.Tables(1).Columns.Contains("stoitmPrice") Then
                    ds.Tables(1).Columns.Remove("stoitmPrice")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvdtlOrgLineAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvdtlOrgLineAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvdtlGSTLineAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvdtlGSTLineAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvdtlGSTAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvdtlGSTAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvhdrGSTAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvhdrGSTAmt")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvhdrRounding") Then
                    ds.Tables(1).Columns.Remove("gdRcvhdrRounding")
                End If
                If ds.Tables(1).Columns.Contains("gdRcvhdrRoundAmt") Then
                    ds.Tables(1).Columns.Remove("gdRcvhdrRoundAmt")
                End If

                If ds.Tables(2).Columns.Contains("gdRcvhdrAmt") Then
                    ds.Tables(2).Columns.Remove("gdRcvhdrAmt")
                End If
                If ds.Tables(2).Columns.Contains("gdRcvhdrDiscountAmt") Then
                    ds.Tables(2).Columns.Remove("gdRcvhdrDiscountAmt")
                End If
                If ds.Tables(2).Columns.Contains("gdRcvhdrGSTAmt") Then
                    ds.Tables(2).Columns.Remove("gdRcvhdrGSTAmt")
                End If
                If ds.Tables(2).Columns.Contains("gdRcvhdrRounding") Then
                    ds.Tables(2).Columns.Remove("gdRcvhdrRounding")
                End If
                If ds.Tables(2).Columns.Contains("gdRcvhdrRoundAmt") Then
                    ds.Tables(2).Columns.Remove("gdRcvhdrRoundAmt")
                End If
                If ds.Tables(2).Columns.Contains("gdRcvhdrAmt") Then
                    ds.Tables(2).Columns.Remove("gdRcvhdrAmt")
                End If

            Catch ex As Exception


            End Try
        End If

        Return ds
    End Function


    ''' <summary>
    ''' Opens the report designer for the goods-received report type with a freshly built dataset.
    ''' If the report selection is cancelled, nothing runs.
    ''' </summary>
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim rptDsg As clsRptDesigner
        ' Checks columns, not rows, so a layout can be designed even when the last search found
        ' nothing.
        If (_dtList.Columns.Count = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        rptDsg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptGoodReceivedList, 0)
        If Not rptDsg.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        rptDsg.Run(ReportDataSet)

    End Sub

    ''' <summary>
    ''' Previews the selected report over a fresh ReportDataSet. When clsKeyCode.GetKeyCode equals
    ''' the literal below, the empty-list check is skipped; in every other case an empty list stops
    ''' with a message.
    ''' </summary>
    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click

        Dim rptDsg As clsRptDesigner
        If (clsKeyCode.GetKeyCode = "pKhG54") Then
        ElseIf (_dtList.Rows.Count = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        rptDsg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptGoodReceivedList, 0)
        If Not rptDsg.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        Dim rpt As XtraReport = rptDsg.LoadRpt
        rpt.DataSource = ReportDataSet

        rpt.ShowPreview()
    End Sub

    ''' <summary>
    ''' Sends printing to the first entry in the installed printer list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Specifies the name of the printer that will be used to print the report.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0)
    End Sub

    ''' <summary>
    ''' Opens the report selection dialog in Manage mode, but only when at least one stored report
    ''' of this type exists; otherwise the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptGoodReceivedList)

        If (dsXmlSto.Tables("TXmlSto").Rows.Count > 0) Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptGoodReceivedList
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage

            If (dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recreates _dtList with only the computed type column and adds a matching grid column. The
    ''' grid helper then sets up gcList under the "VGdRcvHdr" key. The total summary is attached
    ''' only if that setup produced a gdRcvhdrAmt column, and it shows as currency, e.g. "Total:
    ''' $1,250.00" under the current culture.
    ''' </summary>
    Sub InitList()
        ' Init LvList
        _dtList = New DataTable
        _dtList.Columns.Add("gdRcvhdrLineTypeStr", Type.GetType("System.String"))

        Dim gcLineType As GridColumn = gvList.Columns.AddField("gdRcvhdrLineTypeStr")
        gcLineType.FieldName = "gdRcvhdrLineTypeStr"
        gcLineType.Caption = mdTools.mdGetLangString(Me.Name, "Type", "")
        gcLineType.Visible = True

        _gcClass = New clsGcClass(gcList, Me.Name, "VGdRcvHdr", "", "")

        If gvList.Columns.ColumnByFieldName("gdRcvhdrAmt") IsNot Nothing Then
            gvList.Columns("gdRcvhdrAmt").Summary.Add(SummaryItemType.Sum, "gdRcvhdrAmt", "Total: {0:c2}")
        End If
        ' none editable
        gvList.OptionsBehavior.Editable = False

        InitVal()
    End Sub

    ''' <summary>
    ''' Loads the supplier list and sets the export formats, date pickers, date-field choice and the
    ''' captions and visibility for receive or expense mode. It runs once from InitList, so the item
    ''' lists are not added twice.
    ''' </summary>
    Private Sub InitVal()
        Dim szSQL As String

        szSQL = " SELECT cstsprid,cstsprDisp,cstsprName FROM  TCstSpr " & _
                " where cstsprIsCst=0 and cstsprActive=1 and bchid=" & gnBchid & _
                        " order by cstsprName"
        Call mdSqlComm.mdSQLFillData(szSQL, _dtSpr, Nothing)

        cbSpr.Properties.DataSource = _dtSpr
        cbSpr.Properties.DisplayMember = "cstsprDisp"
        cbSpr.Properties.ValueMember = "cstsprid"
        cbSpr.Properties.DropDownRows = 20
        cbSpr.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
        cbSpr.Properties.IncrementalSearch = True

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        Dim dtNow As DateTime = Now
        ' The start date defaults to the first day of the current month, e.g. 01/03 on 15/03; dpTo
        ' keeps its own default.
        Dim dt As DateTime = DateSerial(dtNow.Year, Now.Month, 1)

        dpFrom.Value = dt
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        cbSchType.Properties.Items.Add("Doc Date")
        cbSchType.Properties.Items.Add("Create Date")
        cbSchType.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        ' The literal key code makes Create Date the default date field; otherwise Doc Date is
        ' used.
        If (clsKeyCode.GetKeyCode = "pKhG54") Then
            cbSchType.SelectedIndex = 1
        Else
            cbSchType.SelectedIndex = 0
        End If

        ' Expense mode hides the return button and the type filter, because DispDetail then forces
        ' the expense line type.
        If _bIsExpenses = True Then
            btAddRecv.Text = mdTools.mdGetLangString(Me.Name, "NewExpenses", "")
            btAddReturn.Visible = False
            lbType.Visible = False
            cbSch.Visible = False
        Else
            btAddRecv.Text = mdTools.mdGetLangString(Me.Name, "NewReceive", "")
            btAddReturn.Visible = True
            lbType.Visible = True
            cbSch.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads header rows into _dtList. With id 0 it runs a full search from the filter controls: it
    ''' saves the dates, type and condition for reports, clears the list and fills it again. With a
    ''' positive id it reloads only that header after the entry dialog, replacing its old row and
    ''' keeping the rest of the list. Conditions are joined with AND, e.g. "gdRcvhdrVoidDate is null
    ''' AND gdRcvhdrLineType&lt;&gt;3 AND bchid=1 AND gdRcvhdrDocDate &gt;= ...".
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        Dim szSQL As String
        Dim szSQLfull As String
        Dim szCdn As String = ""
        Dim i As Integer

        szSQL = <a><![CDATA[

SELECT  gdRcvhdrid, gdRcvhdrDocDate, gdRcvhdrVoidDate, gdRcvhdrVoidUserDocid, gdRcvhdrCreatedUserDocid, gdRcvhdrRefNo, 
        Sprid, gdRcvhdrMemo, gdRcvhdrDateCreated, gdRcvhdrLineType, gdRcvhdrRefid, SprName, gdRcvhdrCreatedUser, 
        gdRcvhdrDiscountAmt, bchid, gdRcvhdrRetunType, cstsprDisp, gdRcvhdrRcpStr, gdRcvhdrModifyDate, gdRcvhdrModifyUser, 
        gdRcvhdrInvNo, gdRcvhdrVoidRefNo, bchinfoCode, gdRcvhdrRounding, gdRcvhdrGSTInclusive, gdRcvhdrGSTCostInclusive,
        CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrRoundAmt ELSE gdRcvhdrRoundAmt END AS gdRcvhdrRoundAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrGSTAmt ELSE gdRcvhdrGSTAmt END AS gdRcvhdrGSTAmt,
		CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrQty ELSE gdRcvhdrQty END AS gdRcvhdrQty, 
        CASE WHEN gdRcvhdrLineType=2 THEN -1*gdRcvhdrAmt ELSE gdRcvhdrAmt END AS gdRcvhdrAmt,
        gdRcvhdrLockDate, gdRcvhdrLockUser
FROM    VGdRcvHdr
{0}

        ]]></a>.Value

        ' A single-row reload filters on gnBchid, not the picked branch. It leaves _szCondition
        ' and the saved dates unchanged, so reports keep the last full search.
        If id > 0 Then
            szCdn = szCdn & " bchid=" & gnBchid & " and gdRcvhdrid=" & id
        Else
            _dateFrom = dpFrom.Value
            _dateTo = dpTo.Value
            _szLineType = cbSch.EditValue

            If cbView.Text = "Non Void" Then
                szCdn = szCdn & "gdRcvhdrVoidDate is null"
            ElseIf cbView.Text = "Voided" Then
                szCdn = szCdn & "gdRcvhdrVoidDate is not null"
            Else
                szCdn = szCdn & ""
            End If

            ' The type filter gives expenses only in expense mode, receives or returns when cbSch
            ' picks one, and otherwise every type except expenses.
            If _bIsExpenses = True Then
                If szCdn <> "" Then szCdn = szCdn & " AND "
                szCdn = szCdn & " gdRcvhdrLineType=" & enumRcvhdrLineType.RcvhdrLineExpenses & ""
            ElseIf cbSch.EditValue = "Receive" Then
                If szCdn <> "" Then szCdn = szCdn & " AND "
                szCdn = szCdn & " gdRcvhdrLineType=" & enumRcvhdrLineType.RcvhdrLineRecv
            ElseIf cbSch.EditValue = "Return" Then
                If szCdn <> "" Then szCdn = szCdn & " AND "
                szCdn = szCdn & " gdRcvhdrLineType=" & enumRcvhdrLineType.RcvhdrLineReturn
            Else
                If szCdn <> "" Then szCdn = szCdn & " AND "
                szCdn = szCdn & " gdRcvhdrLineType<>" & enumRcvhdrLineType.RcvhdrLineExpenses & ""
            End If

            ' The IN list is taken from cbSpr.EditValue as the checked ids, e.g. "3, 7" gives
            ' "Sprid IN (3, 7)". With nothing checked, no supplier filter is added.
            Dim list As List(Of Object) = cbSpr.Properties.GetItems.GetCheckedValues()
            If list.Count > 0 Then
                If szCdn <> "" Then szCdn = szCdn & " AND "
                szCdn = szCdn & " Sprid IN (" & cbSpr.EditValue & ")"
            End If

            ' With the branch picker, -1 ("(All)") adds no branch filter. Without it, the search
            ' is always limited to gnBchid.
            If gnBchid = 9999 Then
                If sluBch.EditValue <> -1 Then
                    If szCdn <> "" Then szCdn = szCdn & " AND "
                    szCdn = szCdn & " bchid=" & sluBch.EditValue & ""
                End If
            Else
                If szCdn <> "" Then szCdn = szCdn & " AND "
                szCdn = szCdn & " bchid=" & gnBchid & ""
            End If

            ' AND is appended here without a second check, because a date clause always follows.
            If szCdn <> "" Then szCdn = szCdn & " AND "

            ' One day is added to the upper bound to take in the whole last day. For example,
            ' 01/03 to 31/03 becomes from 01/03 up to, but not including, 01/04.
            If cbSchType.EditValue = "Doc Date" Then
                szCdn = szCdn & " gdRcvhdrDocDate >= " & _
                        mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & _
                        " AND gdRcvhdrDocDate < " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False)
            Else
                szCdn = szCdn & " gdRcvhdrDateCreated >= " & _
                        mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & _
                        " AND gdRcvhdrDateCreated < " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False)
            End If

            ' The same search text is matched against the reference, receipt and invoice fields.
            ' The three ORs are wrapped in parentheses so they do not break out of the AND chain.
            If txtSchVal.Text.Trim <> "" Then
                If szCdn <> "" Then szCdn = szCdn & " AND "

                szCdn = szCdn & " (gdRcvhdrRefNo LIKE '" & _
                        mdSqlTSql.mdSQLMakeSearchString(txtSchVal.Text.Trim) & _
                        "' OR "

                szCdn = szCdn & " gdRcvhdrRcpStr LIKE '" & _
                        mdSqlTSql.mdSQLMakeSearchString(txtSchVal.Text.Trim) & _
                        "' OR "

                szCdn = szCdn & " gdRcvhdrInvNo LIKE '" & _
                        mdSqlTSql.mdSQLMakeSearchString(txtSchVal.Text.Trim) & _
                        "') "
            End If

            ' The list is emptied so a new search replaces the old rows rather than adding to
            ' them. The condition is stored without "WHERE", because ReportDataSet adds its own.
            _dtList.Clear()
            _szCondition = szCdn

        End If

        If szCdn <> "" Then szCdn = " WHERE " & szCdn

        If (clsKeyCode.GetKeyCode = "pKhG54") Then
            szSQLfull = String.Format(szSQL, szCdn)
        Else
            szSQLfull = String.Format(szSQL, szCdn)

        End If


        ' Drops the cached row for the reloaded id so the fill below puts back the current
        ' version. For a newly saved id no row matches, and the fetched row is simply added.
        If id > 0 Then
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i).Item("gdRcvhdrid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        End If

        Call mdSqlComm.mdSQLFillData(szSQLfull, _dtList, Nothing)

        ' The type text column is not in the query, so it is filled in after every load.
        Call LVRefreshHeader()

        ' The grid is bound only on the first load. Later fills change the same table, so the grid
        ' updates in place.
        If IsNothing(gcList.DataSource) Then
            gcList.DataSource = _dtList
        End If

    End Sub

    ''' <summary>
    ''' Sets the display text for receive, return and expense line types. Rows with any other type
    ''' keep whatever text the column already held.
    ''' </summary>
    Private Sub LVRefreshHeader()
        For i As Integer = 0 To _dtList.Rows.Count - 1

            If _dtList.Rows(i).Item("gdRcvhdrLineType") = enumRcvhdrLineType.RcvhdrLineRecv Then
                _dtList.Rows(i).Item("gdRcvhdrLineTypeStr") = "Receive"
            ElseIf _dtList.Rows(i).Item("gdRcvhdrLineType") = enumRcvhdrLineType.RcvhdrLineReturn Then
                _dtList.Rows(i).Item("gdRcvhdrLineTypeStr") = "Return"
            ElseIf _dtList.Rows(i).Item("gdRcvhdrLineType") = enumRcvhdrLineType.RcvhdrLineExpenses Then
                _dtList.Rows(i).Item("gdRcvhdrLineTypeStr") = "Expenses"
            End If
        Next
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail(0)
    End Sub

    ''' <summary>
    ''' Opens the entry dialog for a new receive, or a new expense in expense mode. After OK, the
    ''' dialog's _gdRcvHdrid is passed to DispDetail to reload that row; if it is still 0, a full
    ''' search runs instead.
    ''' </summary>
    Private Sub btAddRecv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddRecv.Click
        Dim frm As New dlgGdRcvInfo

        frm._gdRcvHdrid = 0
        frm._bchid = gnBchid

        If _bIsExpenses = True Then
            frm._Type = enumRcvhdrLineType.RcvhdrLineExpenses
        Else
            frm._Type = enumRcvhdrLineType.RcvhdrLineRecv
        End If

        If (frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            DispDetail(frm._gdRcvHdrid)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the entry dialog for a new return and reloads the saved row the same way as a new
    ''' receive.
    ''' </summary>
    Private Sub btAddReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddReturn.Click
        Dim frm As New dlgGdRcvInfo

        frm._gdRcvHdrid = 0
        frm._bchid = gnBchid
        frm._Type = enumRcvhdrLineType.RcvhdrLineReturn

        If (frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            DispDetail(frm._gdRcvHdrid)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the first selected row in the entry dialog, using that row's own branch and line type
    ''' rather than the form's. After OK, only that header is reloaded.
    ''' </summary>
    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        Dim frm As dlgGdRcvInfo
        Dim dtRcvList As New DataTable
        Dim row As DataRow
        Dim rowIndex As Integer
        Dim gdRcvHdrid As Integer

        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        rowIndex = gvList.GetSelectedRows(0)
        row = gvList.GetDataRow(rowIndex)

        gdRcvHdrid = row.Item("gdRcvhdrid")

        frm = New dlgGdRcvInfo
        frm._bchid = row.Item("bchid")
        frm._Type = row.Item("gdRcvhdrLineType")
        frm._gdRcvHdrid = gdRcvHdrid

        If (frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            DispDetail(frm._gdRcvHdrid)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Exports the grid control in the format chosen in cbExport, so the output follows the grid's
    ''' columns. Nothing happens when the list is empty, when no format is chosen, or when the save
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim sfd As New SaveFileDialog
        Dim ExportFileName As String

        If cbExport.Text = "CSV" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.csv"
            sfd.Filter = "CSV File|*.csv"
            If sfd.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFileName = sfd.FileName
            gcList.ExportToCsv(ExportFileName)
        ElseIf cbExport.Text = "PDF" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.PDF"
            sfd.Filter = "PDF File|*.PDF"
            If sfd.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFileName = sfd.FileName
            gcList.ExportToPdf(ExportFileName)
        ElseIf cbExport.Text = "Text" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.TXT"
            sfd.Filter = "TXT File|*.TXT"
            If sfd.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFileName = sfd.FileName
            gcList.ExportToText(ExportFileName)
        ElseIf cbExport.Text = "XLS" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.XLS"
            sfd.Filter = "XLS File|*.XLS"
            If sfd.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFileName = sfd.FileName
            gcList.ExportToXls(ExportFileName)
        ElseIf cbExport.Text = "XLSX" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.XLSX"
            sfd.Filter = "XLSX File|*.XLSX"
            If sfd.ShowDialog(Me.Owner) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ExportFileName = sfd.FileName
            gcList.ExportToXlsx(ExportFileName)
        End If
    End Sub

    ''' <summary>
    ''' A left double-click on a row acts as the View button.
    ''' </summary>
    Private Sub gvList_RowClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvList.RowClick
        If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then
            btView.PerformClick()
        End If
    End Sub

End Class
