' Lets the user filter stock items by category, group, type, branch and search text, and shows the
' matching rows of the VStoItmAcc view in a grid that can then be printed, designed or exported.
' Load fills the lookups through InitList and InitVal, and choosing a department reloads its
' categories from TStoItmCat. The search handler builds a column list and WHERE clause and refills
' the shared _dtList, which the grid, the report buttons and the export all read. In the key-code
' or Eyewear start-up mode a single-choice category lookup replaces the checked category list and
' several labels are renamed.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Public Class frmStockItemsReport

    ''' <summary>
    ''' The single table bound to gcList; the search clears and refills it in place, print and
    ''' design check its column count, and export checks its row count.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Maps each department name shown in cbKtn to its ktnid, so the department handler can turn
    ''' cbKtn.Text back into an id; Hashtable.Add throws if two active departments share a name.
    ''' </summary>
    Private _htDept As New Hashtable
    Private _bInit As Boolean = False
    ''' <summary>The stored layouts the list prints through; Print Barcode opens it with the barcode label ones.</summary>
    Public _XmlStoType As clsXmlSto.enumXmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockItemsList

    ''' <summary>
    ''' Disposes the grid helper created in InitList and clears the field so a second close does not
    ''' dispose it again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmStockItemsReport))

        ' Only when the branch id is 9999 is the branch picker filled and shown; otherwise it is
        ' hidden and the search adds no branch condition.
        If gnBchid = 9999 Then
            Dim dsBch As New DataSet
            Dim strSQL As String
            Dim dr As DataRow


            strSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & CStr(gnBchid) & " and bchinfoActive=1 order by bchinfoid ; "

            mdSqlComm.mdSQLFillData(strSQL, dsBch)
            ' A row with id -1 labelled "(All)" is put first; the search treats -1 as "no branch
            ' filter".
            dr = dsBch.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"
            dsBch.Tables(0).Rows.InsertAt(dr, 0)


            sluBch.Properties.DataSource = dsBch.Tables(0)

            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            ' Preselects the row whose bchinfoid equals gnBchid; the search then filters on that
            ' value unless the user picks "(All)".
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' In this mode the department picker is hidden, sluCat takes cbCat's place and width, and
        ' the labels read Brand, Color and Type; the search reads sluCat instead of cbCat.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lbCat.Text = mdTools.mdGetLangString(Me.Name, "Brand", "")
            cbKtn.SelectedIndex = 0
            lbDept.Visible = False
            cbKtn.Visible = False
            lbType.Text = mdTools.mdGetLangString(Me.Name, "Color", "")
            cbCat.Visible = False
            sluCat.Visible = True
            sluCat.Width = cbCat.Width
            lbGrp.Text = mdTools.mdGetLangString(Me.Name, "Type", "")
        End If
        ' InitList loads the departments and sets _bInit. Selecting the first department then
        ' runs the department handler, which loads its categories.
        InitList()
        cbKtn.SelectedIndex = 0

        ' Each button is shown when its bit is set in glUsrRptLevel; the And gives a nonzero
        ' value, which converts to True.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        cbExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport
        btExport.Visible = glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport

    End Sub


    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' Columns exist only after a search has filled _dtList, so this blocks design before the
        ' first search; a search that returns zero rows still passes.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rpd As New clsRptDesigner(Me, _XmlStoType, 0)
        ' SelectReportid returns False when the user picks no stored layout, and nothing opens.
        If rpd.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        ' The data goes to the designer as a dataset named StockItemsList; the print path uses the
        ' same name so field bindings in a layout resolve in both.
        rpd.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList"))

     End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rpd As New clsRptDesigner(Me, _XmlStoType, 0)
        If rpd.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' LoadRpt returns the layout chosen in SelectReportid, which is bound to the current list
        ' and previewed.
        Dim report As XtraReport = rpd.LoadRpt
        report.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList")
        report.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As PrintDocumentEventArgs)
        ' Points the print document at the first entry of InstalledPrinters, whatever printer the
        ' user had selected.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        Dim dlg As dlgRptSelect
        ' The manage dialog opens only when at least one layout of this type is stored; otherwise
        ' the click does nothing.
        ds = dlgRptSelect.LoadData(_XmlStoType)

        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            dlg = New dlgRptSelect()
            dlg._XmlStoType = _XmlStoType
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    Public Sub InitList()
        ' A new table and a new grid helper are made on each call, and InitVal then reloads every
        ' lookup.
        _dtList = New DataTable
        gcList.DataSource = _dtList

        _gcClass = New clsGcClass(gcList, Me.Name, "VStoItmAcc", "", "")

        InitVal()
    End Sub

    Private Sub InitVal()
        Dim ds As New DataSet, strSQL As String
        Dim dr As DataRow


        ' Three statements in one batch fill ds.Tables(0), (1) and (2) in order: active
        ' departments, item groups and item types, all for the current branch.
        strSQL = " select * from TKitchen where bchid=" & gnBchid & " and ktnActive=1 Order by ktnName;"
        strSQL = strSQL & " select * from TItmGrp where bchid=" & gnBchid & " order by itmgrpName;"
        strSQL = strSQL & " select * from TItmType where bchid=" & gnBchid & " order by itmtypeName;"
        mdSqlComm.mdSQLFillData(strSQL, ds)


        _htDept.Clear()
        cbKtn.Properties.Items.Clear()

        ' Departments are added to the hashtable and the combo in the same name order, so every
        ' combo entry has an id to map back to.
        For Each dr In ds.Tables(0).Rows
            _htDept.Add(dr("ktnName"), dr("ktnid"))
            cbKtn.Properties.Items.Add(dr("ktnName"))
        Next

        cbGrp.Properties.DataSource = ds.Tables(1)
        cbGrp.Properties.DisplayMember = "itmgrpName"
        cbGrp.Properties.ValueMember = "itmgrpid"
        cbGrp.Properties.DropDownRows = 20

        cbType.Properties.DataSource = ds.Tables(2)
        cbType.Properties.DisplayMember = "itmtypeName"
        cbType.Properties.ValueMember = "itmtypeid"
        cbType.Properties.DropDownRows = 20

        ' btExport compares cbExport.Text with these exact strings, so the labels must match it.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor


        ' This is set last so the department handler ignores changes until the lookups are loaded.
        _bInit = True
    End Sub

    ''' <summary>
    ''' Each filter becomes one condition joined by AND; a multi-choice list becomes a bracketed OR
    ''' group. With groups 3 and 7 checked and nothing else, the clause is " (  itmgrpid=3 OR
    ''' itmgrpid=7) ".
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim i As Integer
        Dim strSchWhere As String = ""
        Dim strSQL As String
        Dim strField As String
        Dim lstCat As List(Of Object)
        Dim lstGrp As List(Of Object)
        Dim lstType As List(Of Object)

        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            ' A single category id is used here; when nothing is chosen no category condition is
            ' added.
            If Not sluCat.EditValue Is Nothing Then
                If strSchWhere <> "" Then strSchWhere = strSchWhere & " AND "
                strSchWhere = strSchWhere & "  stoitmCatid=" & sluCat.EditValue
            End If
        Else
            ' Only checked categories count; with none checked the list adds no condition and all
            ' categories match.
            lstCat = cbCat.Properties.GetItems().GetCheckedValues()
            If lstCat.Count > 0 Then
                For i = 0 To lstCat.Count - 1
                    If i = 0 Then
                        If strSchWhere <> "" Then strSchWhere = strSchWhere & " AND "
                        strSchWhere = strSchWhere & " ("
                    Else
                        If strSchWhere <> "" Then strSchWhere = strSchWhere & " OR "
                    End If
                    strSchWhere = strSchWhere & "  stoitmCatid=" & lstCat(i)
                Next
                strSchWhere = strSchWhere & ") "
            End If

        End If

        lstGrp = cbGrp.Properties.GetItems().GetCheckedValues()
        If lstGrp.Count > 0 Then
            For i = 0 To lstGrp.Count - 1
                If i = 0 Then
                    If strSchWhere <> "" Then strSchWhere = strSchWhere & " AND "
                    strSchWhere = strSchWhere & " ("
                Else
                    If strSchWhere <> "" Then strSchWhere = strSchWhere & " OR "
                End If
                strSchWhere = strSchWhere & "  itmgrpid=" & lstGrp(i)
            Next
            strSchWhere = strSchWhere & ") "
        End If

        lstType = cbType.Properties.GetItems().GetCheckedValues()
        If lstType.Count > 0 Then
            For i = 0 To lstType.Count - 1
                If i = 0 Then
                    If strSchWhere <> "" Then strSchWhere = strSchWhere & " AND "
                    strSchWhere = strSchWhere & " ("
                Else
                    If strSchWhere <> "" Then strSchWhere = strSchWhere & " OR "
                End If
                strSchWhere = strSchWhere & "  itmtypeid=" & lstType(i)
            Next
            strSchWhere = strSchWhere & ") "
        End If

        Dim htFieldType As New Hashtable
        Dim lstETC As New List(Of String)
        ' GetField fills htFieldType and lstETC with column names for this form; the select list
        ' is the hashtable keys followed by the extra names, comma-joined.
        clsSQLColumn.GetField("VStoItmAcc", htFieldType, Me.Name, lstETC)

        strField = ""
        For i = 0 To htFieldType.Count - 1
            If strField <> "" Then strField = strField & ", "
            strField = strField & " " & htFieldType.Keys(i) & ""
        Next
        For i = 0 To lstETC.Count - 1
            If strField <> "" Then strField = strField & ", "
            strField = strField & " " & lstETC(i) & ""
        Next

        'Branch filter
        If gnBchid = 9999 AndAlso sluBch.EditValue <> -1 Then
            If strSchWhere <> "" Then strSchWhere = strSchWhere & " AND "
            strSchWhere = strSchWhere & "bchid=" & sluBch.EditValue
        End If

        ' The trimmed text is matched with LIKE against code, name and barcode after passing
        ' through mdSQLMakeSearchString, and is kept in the dropdown history only once.
        If cbSch.Text.Trim <> "" Then
            If strSchWhere <> "" Then strSchWhere = strSchWhere & " and "
            strSchWhere = strSchWhere & "(stoitmCode like N'" & mdSqlTSql.mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            strSchWhere = strSchWhere & " stoitmName like N'" & mdSqlTSql.mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            strSchWhere = strSchWhere & " stoitmBarCode like N'" & mdSqlTSql.mdSQLMakeSearchString(cbSch.Text.Trim) & "') "

            If cbSch.Properties.Items.Contains(cbSch.Text.Trim) = False Then
                cbSch.Properties.Items.Add(cbSch.Text.Trim)
            End If
        End If

        ' With no filters at all the whole view is loaded.
        If strSchWhere = "" Then
            strSQL = "select " & strField & " from VStoItmAcc "
        Else
            strSQL = "select " & strField & " from VStoItmAcc where " & strSchWhere & ""
        End If

        ' The wait state wraps only the fill; it is not reset if the query throws.
        mdUtil.mdWait(True)


        ' Clearing and refilling the same table keeps the grid's binding, instead of binding a new
        ' table.
        _dtList.Clear()
        mdSqlComm.mdSQLFillData(strSQL, _dtList)

        mdUtil.mdWait(False)
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub cbKtn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKtn.SelectedIndexChanged
        ' Selection changes made before InitVal finishes, when _htDept is still empty, are
        ' ignored.
        If _bInit = False Then Exit Sub

        Dim strSQL As String
        Dim dt As New DataTable

        ' The selected department name is looked up in _htDept to get its ktnid, and its
        ' categories for the current branch are loaded by name.
        strSQL = "select * from TStoItmCat where bchid=" & gnBchid & " and ktnid=" & _htDept.Item(cbKtn.Text) & " Order by stoitmCatName"
        mdSqlComm.mdSQLFillData(strSQL, dt)

        ' The categories are bound to whichever category control the search reads in the current
        ' mode.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            sluCat.Properties.DataSource = dt
            sluCat.Properties.ValueMember = "stoitmCatid"
            sluCat.Properties.DisplayMember = "stoitmCatName"
            clsDevEx.SearchlookupeditAddColumn(sluCatView, "stoitmCatName", mdTools.mdGetLangString("Global", "Code", ""), True)
            clsDevEx.SearchlookupeditAddColumn(sluCatView, "stoitmCatDesp", mdTools.mdGetLangString("Global", "Name", ""), True)
        Else
            cbCat.Properties.DataSource = dt
            cbCat.Properties.DisplayMember = "stoitmCatName"
            cbCat.Properties.ValueMember = "stoitmCatid"
            cbCat.Properties.DropDownRows = 20

        End If
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Nothing is written when the list has no rows.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim saveOF As New SaveFileDialog
        ' The format is picked by the exact text in cbExport; blank or other text exports nothing.
        If cbExport.Text = "CSV" Then
            saveOF.RestoreDirectory = False
            saveOF.DefaultExt = "*.csv"
            saveOF.Filter = "CSV File|*.csv"

            ' Cancelling the save dialog aborts the export without writing a file.
            If saveOF.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            Dim ssFileName As String = saveOF.FileName

            ' The grid writes what it currently shows, so its column layout and filters shape the
            ' file.
            gcList.ExportToCsv(ssFileName)

        ElseIf cbExport.Text = "PDF" Then
            saveOF.RestoreDirectory = False
            saveOF.DefaultExt = "*.PDF"
            saveOF.Filter = "PDF File|*.PDF"

            If saveOF.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            Dim ssFileName As String = saveOF.FileName

            gcList.ExportToPdf(ssFileName)

        ElseIf cbExport.Text = "Text" Then
            saveOF.RestoreDirectory = False
            saveOF.DefaultExt = "*.TXT"
            saveOF.Filter = "TXT File|*.TXT"

            If saveOF.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            Dim ssFileName As String = saveOF.FileName

            gcList.ExportToText(ssFileName)

        ElseIf cbExport.Text = "XLS" Then
            saveOF.RestoreDirectory = False
            saveOF.DefaultExt = "*.XLS"
            saveOF.Filter = "XLS File|*.XLS"

            If saveOF.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            Dim ssFileName As String = saveOF.FileName

            gcList.ExportToXls(ssFileName)

        ElseIf cbExport.Text = "XLSX" Then
            saveOF.RestoreDirectory = False
            saveOF.DefaultExt = "*.XLSX"
            saveOF.Filter = "XLSX File|*.XLSX"

            If saveOF.ShowDialog(Owner) = DialogResult.Cancel Then Exit Sub
            Dim ssFileName As String = saveOF.FileName

            gcList.ExportToXlsx(ssFileName)

        End If

    End Sub


End Class
