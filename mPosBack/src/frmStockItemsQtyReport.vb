' Stock item quantity report: on load it sets up branch, department, category, group and type
' filters, binds an in-memory table to the grid, and hides the report buttons the user's report
' level does not allow. Searching (DoSch) turns the filter choices into a WHERE clause and runs a
' query over VStoItmAcc that adds each item's summed TStoTrans quantity as QtyStock. The result
' refills the shared _dtList. Printing, report design and export all read that same table, so they
' work on whatever the last search returned. Categories depend on the chosen department and are
' reloaded whenever it changes, but only after InitVal has set _bInit.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI

Public Class frmStockItemsQtyReport
    ''' <summary>
    ''' Grid data source, created once in InitList and refilled by each search; design, print and
    ''' export read it.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Created in InitList for the grid and released when the form closes.
    ''' </summary>
    Dim _gcClass As clsGcClass

    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Setting the field to Nothing after disposing keeps a second close from disposing it
        ' again.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Order matters: InitList must run before the special-mode block, because that block sets
    ''' cbKtn.SelectedIndex and relies on _bInit already being True so the category list gets
    ''' loaded.
    ''' </summary>
    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call mdTools.mdChgCulture(Me, GetType(frmStockItemsQtyReport))

        sluCat.Properties.PopupFilterMode = PopupFilterMode.StartsWith
        sluBch.Properties.PopupFilterMode = PopupFilterMode.StartsWith

        ' The branch picker is shown only when gnBchid is 9999; otherwise it is hidden and DoSch
        ' always filters on gnBchid itself.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Call mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; ", ds, Nothing)

            ' A pseudo-row with id -1 is inserted at the top, so choosing "(All)" makes DoSch add
            ' no branch condition.
            Dim dr As DataRow = ds.Tables(0).NewRow
            dr.Item("bchinfoid") = -1
            dr.Item("bchinfoCode") = "(All)"
            dr.Item("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"

            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = TextEditStyles.HideTextEditor

            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        Call InitList()

        ' In this mode the department combo is hidden but set to index 1, the first department
        ' after "-". Because _bInit is now True, this fires cbKtn_SelectedIndexChanged, which
        ' fills the single-select sluCat that replaces the checked cbCat.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then

            lbCat.Text = "Brand"

            '--------------------------------
            cbKtn.SelectedIndex = 1
            lbDept.Visible = False
            cbKtn.Visible = False

            lbType.Text = "Color"
            cbCat.Visible = False
            sluCat.Visible = True
            sluCat.Width = cbCat.Width

        End If

        ' Each button is visible only when its flag bit is set in glUsrRptLevel.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

    End Sub

    ''' <summary>
    ''' Opens the report designer on the current grid data, after the user picks a stored layout of
    ''' this report type.
    ''' </summary>
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim clsRptD As clsRptDesigner

        clsRptD = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockItemsReportWithQty, 0)


        ' The dataset is built from _dtList under the table name StockItemsList, the name report
        ' layouts bind to.
        If clsRptD.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub
        clsRptD.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, ""))
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim clsRptD As clsRptDesigner

        clsRptD = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockItemsReportWithQty, 0)


        ' Returns False when the user cancels the layout choice; in that case nothing is loaded or
        ' previewed.
        If clsRptD.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        Dim rpt As DevExpress.XtraReports.UI.XtraReport
        rpt = clsRptD.LoadRpt()

        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, "")
        rpt.ShowPreview()
    End Sub

    ''' <summary>
    ''' Sends printing to the first printer in the installed-printers list, not the system default.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As System.Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    ''' <summary>
    ''' The manage dialog opens only when at least one stored layout of this report type exists.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim _dsXmlSto As dsXmlSto

        _dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockItemsReportWithQty)

        If _dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then

            With New dlgRptSelect
                ._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockItemsReportWithQty
                ._dsXmlSto = _dsXmlSto
                ._Action = dlgRptSelect.enumAction.Manage

                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End With
        End If
    End Sub


#Region "chkLookupEditList"
    ''' <summary>
    ''' Stays False until InitVal finishes, so cbKtn_SelectedIndexChanged ignores index changes made
    ''' during setup.
    ''' </summary>
    Private _bInit As Boolean = False
    ''' <summary>
    ''' Maps department display text to ktnid, with "-" mapped to 0 for no filter. DoSch and
    ''' cbKtn_SelectedIndexChanged both look it up by the combo's text.
    ''' </summary>
    Private _htDept As Hashtable = New Hashtable
    ''' <summary>
    ''' DoSch runs the same query whichever value this has.
    ''' </summary>
    Public _bWithQty As Boolean = False

    ''' <summary>
    ''' QtyStock is added to the table and as a grid column with its own caption, because it is
    ''' computed in the query rather than being a column of VStoItmAcc.
    ''' </summary>
    Sub InitList()
        _dtList = New DataTable
        gcList.DataSource = _dtList

        'Add Column
        _dtList.Columns.Add("QtyStock", System.Type.GetType("System.Decimal"))

        _gcClass = New clsGcClass(gcList, Me.Name, "VStoItmAcc", "", "")

        Dim gc = CType(gcList.MainView, GridView).Columns.AddField("QtyStock")
        With gc
            .FieldName = "QtyStock"
            .Caption = "Qty Balance"
            .Visible = True
        End With

        Call InitVal()

    End Sub

    Private Sub InitVal()
        Dim ds As New DataSet
        Dim strSQL As String
        Dim dr As DataRow

        ' Three statements in one batch come back as ds.Tables(0), (1) and (2) in this order:
        ' departments, groups, types.
        strSQL = " select * from TKitchen where bchid=" & gnBchid & " and ktnActive=1 Order by ktnName;"
        strSQL &= " select * from TItmGrp where bchid=" & gnBchid & " order by itmgrpName;"
        strSQL &= " select * from TItmType where bchid=" & gnBchid & " order by itmtypeName;"

        Call mdSQLFillData(strSQL, ds, Nothing)

        'Kitchen ComboBoxEdit
        _htDept.Clear()
        cbKtn.Properties.Items.Clear()

        ' "-" is always the first item, mapped to 0, so the combo can mean no department filter.
        _htDept.Add("-", 0)
        cbKtn.Properties.Items.Add("-")

        For Each dr In ds.Tables(0).Rows
            ' Hashtable.Add throws on a duplicate key, so two active departments with the same
            ' name in a branch would stop initialisation.
            _htDept.Add(dr("ktnName"), dr("ktnid"))
            cbKtn.Properties.Items.Add(dr("ktnName"))
        Next

        ''Group chkComboBoxEdit
        cbGrp.Properties.DataSource = ds.Tables(1)
        cbGrp.Properties.DisplayMember = "itmgrpName"
        cbGrp.Properties.ValueMember = "itmgrpid"
        cbGrp.Properties.DropDownRows = 20
        ''Type chkComboBoxEdit
        cbType.Properties.DataSource = ds.Tables(2)
        cbType.Properties.DisplayMember = "itmtypeName"
        cbType.Properties.ValueMember = "itmtypeid"
        cbType.Properties.DropDownRows = 20

        'Export
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = TextEditStyles.HideTextEditor

        ' This call runs while _bInit is still False, so it returns at once. Categories are first
        ' loaded when the department index changes.
        Call cbKtn_SelectedIndexChanged(Nothing, Nothing)

        _bInit = True
    End Sub

    ''' <summary>
    ''' Builds strWhere as AND-joined conditions. Each multi-select adds one parenthesised OR group,
    ''' and the whole clause is appended after stoitmActive=1.
    ''' </summary>
    Private Function DoSch() As Boolean
        Dim strSQL, strWhere As String
        Dim nListCatid As List(Of Object)
        Dim nListItmGrpid As List(Of Object)
        Dim nListItmType As List(Of Object)

        Dim ht As Hashtable
        Dim li As List(Of String)
        Dim i, j, n As Integer
        Dim strSELECT, strSum As String
        Dim dt As DataTable

        strSQL = <a><![CDATA[

IF OBJECT_ID('tempdb..#tmpStockQty', 'U') IS NOT NULL DROP TABLE #tmpStockQty;


select {0}, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=sia.bchid and stoitmid=sia.stoitmid),0) as QtyStock into #tmpStockQty 
from VStoItmAcc sia where stoitmActive=1  {1} 


Select * from #tmpStockQty  {2}
DROP TABLE #tmpStockQty;
     ]]></a>.Value
        ' The correlated subquery sums transactions per item and branch; ISNULL turns items with
        ' no transactions into 0.
        strSum = <a><![CDATA[




select {0}, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=sia.bchid and stoitmid=sia.stoitmid),0) as QtyStock
from VStoItmAcc sia where stoitmActive=1  {1} 



     ]]></a>.Value

        strWhere = ""
        dt = New DataTable

        'Get Branch
        If gnBchid = 9999 Then
            ' Example: with branch 3 picked, the clause starts "bchid=3"; with "(All)" (-1) no
            ' branch condition is added.
            If sluBch.EditValue <> -1 Then
                If strWhere <> "" Then strWhere = strWhere & " AND "
                strWhere = strWhere & "bchid=" & sluBch.EditValue
            End If
        Else
            If strWhere <> "" Then strWhere = strWhere & " AND "
            strWhere = strWhere & "bchid=" & gnBchid
        End If

        'Get Category
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            'Get Brand SearchLookUpEdit
            If sluCat.EditValue IsNot Nothing Then
                If strWhere <> "" Then strWhere = strWhere & " AND "
                strWhere = strWhere & "  stoitmCatid=" & sluCat.EditValue
            End If
        Else
            'Get Category ChkComboBoxEdit
            nListCatid = cbCat.Properties.GetItems.GetCheckedValues
            ' Example: checked categories 5 and 7 with branch 3 give "bchid=3 AND ( stoitmCatid=5
            ' OR  stoitmCatid=7) ".
            If nListCatid.Count > 0 Then
                For n = 0 To nListCatid.Count - 1

                    If n = 0 Then
                        If strWhere <> "" Then strWhere = strWhere & " AND "
                        strWhere = strWhere & " ("
                    Else
                        If strWhere <> "" Then strWhere = strWhere & " OR "
                    End If
                    strWhere = strWhere & "  stoitmCatid=" & nListCatid(n)

                Next
                strWhere = strWhere & ") "
            End If
        End If

        'Get Department ComboBoxEdit
        If _htDept.Item(cbKtn.Text.Trim) <> 0 Then
            ' Reached only when the department text maps to a nonzero id; "-" gives 0 and adds
            ' nothing.
            If strWhere <> "" Then strWhere = strWhere & " AND "
            strWhere = strWhere & "  ktnid=" & _htDept.Item(cbKtn.Text.Trim)
        End If

        'Get Group ChkComboBoxEdit
        nListItmGrpid = cbGrp.Properties.GetItems.GetCheckedValues
        ' Same OR-group pattern as categories, applied to checked item groups.
        If nListItmGrpid.Count > 0 Then
            For n = 0 To nListItmGrpid.Count - 1

                If n = 0 Then
                    If strWhere <> "" Then strWhere = strWhere & " AND "
                    strWhere = strWhere & " ("
                Else
                    If strWhere <> "" Then strWhere = strWhere & " OR "
                End If
                strWhere = strWhere & "  itmgrpid=" & nListItmGrpid(n)

            Next
            strWhere = strWhere & ") "
        End If

        'Get Type ChkComboBoxEdit
        nListItmType = cbType.Properties.GetItems.GetCheckedValues
        ' Same OR-group pattern again, applied to checked item types.
        If nListItmType.Count > 0 Then
            For n = 0 To nListItmType.Count - 1

                If n = 0 Then
                    If strWhere <> "" Then strWhere = strWhere & " AND "
                    strWhere = strWhere & " ("
                Else
                    If strWhere <> "" Then strWhere = strWhere & " OR "
                End If
                strWhere = strWhere & "  itmtypeid=" & nListItmType(n)

            Next
            strWhere = strWhere & ") "
        End If

        '---------------------------------------------------------------
        ht = New Hashtable
        li = New List(Of String)
        ' Fills ht and li with column names for VStoItmAcc for this form; both are joined into the
        ' select list that replaces {0}.
        clsSQLColumn.GetField("VStoItmAcc", ht, Me.Name, li, Nothing)
        strSELECT = ""

        ' Hashtable key order is unspecified, so the column order of the select list is not fixed
        ' by this loop.
        For i = 0 To ht.Count - 1
            If strSELECT <> "" Then strSELECT = strSELECT & ", "
            strSELECT += " " & ht.Keys(i) & ""
        Next
        For j = 0 To li.Count - 1
            If strSELECT <> "" Then strSELECT = strSELECT & ", "
            strSELECT = strSELECT & " " & li.Item(j) & ""
        Next

        'Get hideZeroQty
        If ckHideZeroQty.Checked Then
            ' The subquery is repeated here because the QtyStock alias cannot be referenced in the
            ' WHERE clause of the same SELECT.
            If strWhere <> "" Then strWhere = strWhere & " AND "
            strWhere = strWhere & "  ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=sia.bchid and stoitmid=sia.stoitmid),0)<>0  "
        End If

        '---------------------------------------------------------------
        If cbSch.Text.Trim <> "" Then
            If strWhere <> "" Then strWhere = strWhere & " AND "
            ' The same search string is matched against code, name and barcode; the N prefix keeps
            ' the pattern Unicode.
            strWhere = strWhere & "  (stoitmCode like N'" & mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            strWhere = strWhere & " stoitmName like N'" & mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            strWhere = strWhere & " stoitmBarCode like N'" & mdSQLMakeSearchString(cbSch.Text.Trim) & "') "
        End If


        ' A leading AND is needed because the template already has "stoitmActive=1" before {1}.
        If strWhere <> "" Then strWhere = " AND " & strWhere

        ' Either value of _bWithQty gives the same query: strSum with the column list as {0} and
        ' the filters as {1}.
        If _bWithQty = True Then
            strSQL = String.Format(strSum, strSELECT, strWhere)
        Else
            strSQL = String.Format(strSum, strSELECT, strWhere)
        End If

        ' DataTable.Clear removes rows but keeps the columns, so the QtyStock column from InitList
        ' survives each refill.
        Call mdUtil.mdWait(True)
        _dtList.Clear()
        Call mdSQLFillData(strSQL, _dtList, Nothing)
        Call mdUtil.mdWait(False)

        Return True
    End Function

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Call DoSch()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Nothing is exported when the last search returned no rows, or when no format matching
        ' one of the five options is selected.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim filName As String
        Dim sfd As New SaveFileDialog()

        If cbExport.Text = "CSV" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.csv"
            sfd.Filter = "CSV File|*.csv"

            ' Cancelling the save dialog leaves without writing a file.
            If sfd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                filName = sfd.FileName
            End If

            gcList.ExportToCsv(filName)

        ElseIf cbExport.Text = "PDF" Then

            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.PDF"
            sfd.Filter = "PDF File|*.PDF"

            If sfd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                filName = sfd.FileName
            End If
            ' PDF goes through the grid view; the other formats export from the grid control.
            gvList.ExportToPdf(filName)

        ElseIf cbExport.Text = "Text" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.TXT"
            sfd.Filter = "TXT File|*.TXT"

            If sfd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                filName = sfd.FileName
            End If
            ' The chosen path is passed straight to the export, which writes the grid as text.
            gcList.ExportToText(filName)

        ElseIf cbExport.Text = "XLS" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.XLS"
            sfd.Filter = "XLS File|*.XLS"

            If sfd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                filName = sfd.FileName
            End If

            ' Excel 97-2003 format; the next branch writes the newer XLSX format.
            gcList.ExportToXls(filName)

        ElseIf cbExport.Text = "XLSX" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.XLSX"
            sfd.Filter = "XLSX File|*.XLSX"

            If sfd.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                filName = sfd.FileName
            End If

            gcList.ExportToXlsx(filName)

        End If
    End Sub

    ''' <summary>
    ''' Reloads categories for the selected department. The result goes to sluCat or cbCat depending
    ''' on the same mode check used in Load and DoSch.
    ''' </summary>
    Private Sub cbKtn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKtn.SelectedIndexChanged
        If _bInit = False Then Exit Sub

        Dim ds As New DataTable
        ' "-" maps to ktnid 0, so this then lists only categories stored with ktnid=0 for the
        ' branch.
        Call mdSQLFillData("select * from TStoItmCat where bchid=" & gnBchid & " and ktnid=" & _htDept.Item(cbKtn.Text) & " Order by stoitmCatName", ds, Nothing)

        'Category ChkComboBoxEdit
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            sluCat.Properties.DataSource = ds
            sluCat.Properties.ValueMember = "stoitmCatid"
            sluCat.Properties.DisplayMember = "stoitmCatName"

            ' Category name is shown under the "Code" caption and the description under "Name".
            SearchlookupeditAddColumn(sluCatView, "stoitmCatName", mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluCatView, "stoitmCatDesp", mdGetLangString("Global", "Name", ""), True, False)
        Else
            ' Replacing the data source resets the available category choices to the new
            ' department's list.
            cbCat.Properties.DataSource = ds
            cbCat.Properties.DisplayMember = "stoitmCatName"
            cbCat.Properties.ValueMember = "stoitmCatid"
            cbCat.Properties.DropDownRows = 20
        End If
    End Sub
#End Region

End Class
