' Runs a closing (cash-drawer) report: on load it prepares the branch picker and filter lists, and
' the search button fills _dtList from VChrTrn by branch and transaction type, binding the results
' to gcList. _dtList is shared by every later action, so design, print and export work only on
' whatever the last search loaded. InitList must run before any button is used, because it creates
' _dtList and the grid layout helper. The report design and print buttons pass the table to
' clsRptDesigner under the "StockItemsList" name, and export writes the grid in the format chosen
' in cbExport.
Imports DevExpress.XtraReports.UI

Public Class frmRptClosingReport
    Dim _dtList As DataTable
    ''' <summary>
    ''' Created in InitList for gcList and disposed when the form closes.
    ''' </summary>
    Dim _gcClass As clsGcClass 'Grid Layout
    ''' <summary>
    ''' Stays False until InitVal finishes, so cbKtn_SelectedIndexChanged ignores events raised
    ''' while the combo lists are being filled.
    ''' </summary>
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' Maps kitchen name to ktnid, with "-" mapped to 0; cbKtn_SelectedIndexChanged uses it to turn
    ''' the chosen text into an id.
    ''' </summary>
    Dim _htDept As New Hashtable
    Dim _htCat As New Hashtable
    Dim _htType As New Hashtable
    Dim _htGroup As New Hashtable

    Public _bWithQty As Boolean = False

    ''' <summary>
    ''' Releases the grid layout helper and clears the reference so a second close event does not
    ''' dispose it again.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Branch 9999 gets a branch picker with an extra "(All)" entry; any other branch hides the
    ''' picker and is filtered to itself in DoSch.
    ''' </summary>
    Private Sub frmStockItemsReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Init branch
        If gnBchid = 9999 Then
            'Search lookup edit

            Dim rowBch As DataRow
            Dim ds As New DataSet
            Dim sSql As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "

            mdSQLFillData(sSql, ds, Nothing)

            'Add All Item
            rowBch = ds.Tables(0).NewRow
            ' -1 marks the "(All)" row; DoSch adds no branch filter when this value is selected.
            rowBch("bchinfoid") = -1
            rowBch("bchinfoCode") = "(All)"
            rowBch("bchinfoName") = "(All)"
            ' Inserted at index 0 so "(All)" is listed first, above the rows ordered by bchinfoid.
            ds.Tables(0).Rows.InsertAt(rowBch, 0)

            'Mapping table to look up edit
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", "Code", True)
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", "Name", True)


            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' Starts with 9999 selected, so the first search filters on bchid=9999 unless the user
            ' picks another row.
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If
        'End Init branch

        cbCat.Visible = False
        cbGrp.Visible = False
        cbKtn.Visible = False
        ckHideZeroQty.Visible = False
        Label3.Visible = False
        Label4.Visible = False
        Label5.Visible = False

        InitList()

        ' glUsrRptLevel is a bit mask: each button shows only when its permission bit is set, e.g.
        ' a level with only the export bit shows the export controls and hides manage and design.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim RptDesigner As clsRptDesigner
        Dim rptObj As DevExpress.XtraReports.UI.XtraReport

        ' A fresh table from InitList has no columns, so this blocks design until a search has
        ' filled it with a schema.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        RptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptClosingReport, 0)

        ' Returns False when the user cancels the layout selection, which ends the click with
        ' nothing opened.
        If RptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        ' The data set is named "StockItemsList", the same name the print button uses, so a layout
        ' designed here binds to the same fields when printed.
        RptDesigner.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", False, ""))
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim RptDesigner As clsRptDesigner
        Dim rptObj As DevExpress.XtraReports.UI.XtraReport

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        RptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptClosingReport, 0)

        If RptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' Loads the layout chosen in SelectReportid, then binds a fresh data set built from the
        ' current search results before previewing.
        rptObj = RptDesigner.LoadRpt()
        rptObj.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", False, "")
        rptObj.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dlg As dlgRptSelect
        Dim dsXmlSto As dsXmlSto

        ' With no stored layouts of this report type, there is nothing to manage and the dialog is
        ' not shown.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptClosingReport)
        If dsXmlSto.Tables("TXmlSto").Rows.Count <= 0 Then Exit Sub

        dlg = New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptClosingReport
        dlg._dsXmlSto = dsXmlSto
        dlg._Action = dlgRptSelect.enumAction.Manage

        ' The dialog result is not used; both outcomes end the click.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Exit Sub
    End Sub

    Sub InitList()
        _dtList = New DataTable
        ' Binding the empty table now lets later fills in DoSch appear in the grid without
        ' rebinding.
        Me.gcList.DataSource = _dtList

        _gcClass = New clsGcClass(gcList, Name, "VChrTrn", "", "")
        ' Loads the filter lists once the grid exists; InitVal sets _bInit at its end.
        InitVal()
    End Sub

    Private Sub InitVal()
        Dim rowDept As DataRow
        Dim rowGrp As DataRow
        Dim rowType As DataRow
        Dim ds As New DataSet
        ' Three statements in one batch, so ds.Tables(0), (1) and (2) hold kitchens, item groups
        ' and item types in that order.
        Dim sSql As String = " select * from TKitchen where ktnActive=1 and bchid=" & gnBchid & " Order by ktnName;"
        sSql = sSql & " select * from TItmGrp where bchid=" & gnBchid & " order by itmgrpName;"
        sSql = sSql & " select * from TItmType where bchid=" & gnBchid & " order by itmtypeName;"

        mdSQLFillData(sSql, ds, Nothing)

        _htDept.Clear()
        cbKtn.Properties.Items.Clear()

        ' Hashtable.Add throws on a key already present, so two kitchens with the same name would
        ' stop the load.
        _htDept.Add("-", 0)
        cbKtn.Properties.Items.Add("-")

        For Each rowDept In ds.Tables(0).Rows
            _htDept.Add(rowDept("ktnName"), rowDept("ktnid"))
            cbKtn.Properties.Items.Add(rowDept("ktnName"))
        Next
        '''''''''''''''''''''
        _htGroup.Add("-", 0)
        cbGrp.Properties.Items.Add("-")

        For Each rowGrp In ds.Tables(1).Rows
            _htGroup.Add(rowGrp("itmgrpName"), rowGrp("itmgrpid"))
            cbGrp.Properties.Items.Add(rowGrp("itmgrpName"))
        Next

        ' These texts must match the cases in DoSch exactly, because the filter is chosen by
        ' comparing cbType.EditValue with them.
        cbType.Properties.Items.Add("-")
        cbType.Properties.Items.Add("Open")
        cbType.Properties.Items.Add("Close")
        cbType.Properties.Items.Add("Expenses")
        cbType.Properties.Items.Add("Additional Cash")
        cbType.Properties.Items.Add("Skim")
        cbType.Properties.Items.Add("End of day")

        ''''''
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        ''''''

        cbKtn_SelectedIndexChanged(Nothing, Nothing)

        _bInit = True
    End Sub

    ''' <summary>
    ''' Builds "select * From VChrTrn" with an optional where clause, clears _dtList and refills it;
    ''' the result is always True.
    ''' </summary>
    Private Function DoSch() As Boolean
        Dim bOK As Boolean
        Dim sSql As String
        Dim sFld As String
        Dim sCri As String
        Dim sCol As String

        Dim sTmp As String
        Dim i As Integer

        ' Xml Literal - select * From VChrTrn Where 
        sCol = <a><![CDATA[

select * From VChrTrn {0}
     ]]></a>.Value

        sFld = ""
        sCri = ""

        Dim dt As New DataTable

        If gnBchid = 9999 Then
            ' Only a real branch adds a filter; the "(All)" row (-1) leaves sCri empty so every
            ' branch is returned.
            If sluBch.EditValue <> -1 Then
                If sCri <> "" Then sCri = sCri & " AND "
                sCri = "bchid=" & sluBch.EditValue
            End If
        Else
            If sCri <> "" Then sCri = sCri & " AND "
            sCri = "bchid=" & gnBchid
        End If

        Dim htField As New Hashtable
        Dim listExtCol As New List(Of String)

        clsSQLColumn.GetField("VChrTrn", htField, Name, listExtCol, Nothing)

        sTmp = ""
        For i = 0 To htField.Count - 1
            If sTmp <> "" Then sTmp = sTmp & ", "
            sTmp += " " & htField.Keys(i) & ""
        Next

        For i = 0 To listExtCol.Count - 1
            If sTmp <> "" Then sTmp = sTmp & ", "
            sTmp = sTmp & " " & listExtCol(i) & ""
        Next

        ' "-" adds no type filter; every other entry appends one chrtrnType condition, e.g. branch
        ' 5 with "Open" gives "where bchid=5 AND  chrtrnType=" plus the TypeOpen value.
        If cbType.EditValue = "-" Then
        ElseIf cbType.EditValue = "Open" Then
            If sCri <> "" Then sCri = sCri & " AND "
            sCri = sCri + "  chrtrnType=" & enumChrType.TypeOpen
        ElseIf cbType.EditValue = "Close" Then
            If sCri <> "" Then sCri = sCri & " AND "
            sCri = sCri + "  chrtrnType=" & enumChrType.TypeClose
        ElseIf cbType.EditValue = "Expenses" Then
            If sCri <> "" Then sCri = sCri & " AND "
            sCri = sCri + "  chrtrnType=" & enumChrType.TypeExpenses
        ElseIf cbType.EditValue = "Additional Cash" Then
            If sCri <> "" Then sCri = sCri & " AND "
            sCri = sCri + "  chrtrnType=" & enumChrType.TypeAdditionalCash
        ElseIf cbType.EditValue = "Skim" Then
            If sCri <> "" Then sCri = sCri & " AND "
            ' The "Skim" entry filters on TypeBankIn.
            sCri = sCri + "  chrtrnType=" & enumChrType.TypeBankIn
        ElseIf cbType.EditValue = "End of day" Then
            If sCri <> "" Then sCri = sCri & " AND "
            sCri = sCri + "  chrtrnType=" & enumChrType.TypeEOD
        End If

        ' The where keyword is added only when some condition exists, so an "(All)" branch with
        ' type "-" queries the whole view.
        If sCri <> "" Then sCri = "where " + sCri
        sSql = String.Format(sCol, sCri)

        ' Clearing removes old rows so a new search does not append to the previous result.
        _dtList.Clear()

        mdSQLFillData(sSql, _dtList, Nothing)

        Return True
    End Function

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim dlg As System.Windows.Forms.SaveFileDialog

        ' Exports only when the last search returned rows; otherwise the click does nothing.
        If _dtList.Rows.Count = 0 Then Exit Sub

        dlg = New System.Windows.Forms.SaveFileDialog

        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            ' Owner is passed as the dialog owner; cancelling the dialog ends the export with no
            ' file written.
            If dlg.ShowDialog(Owner) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim sFn As String
            sFn = dlg.FileName
            gcList.ExportToCsv(sFn)

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Owner) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim sFn As String
            sFn = dlg.FileName
            ' PDF is written from the grid view gvList, while the other formats are written from
            ' the grid control gcList.
            gvList.ExportToPdf(sFn)

        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Owner) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim sFn As String
            sFn = dlg.FileName
            gcList.ExportToText(sFn)

        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Owner) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim sFn As String
            sFn = dlg.FileName
            gcList.ExportToXls(sFn)

        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Owner) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim sFn As String
            sFn = dlg.FileName
            gcList.ExportToXlsx(sFn)

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the category list and _htCat for the chosen kitchen; picking "-" looks up ktnid 0.
    ''' </summary>
    Private Sub cbKtn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKtn.SelectedIndexChanged
        Dim rowCat As DataRow
        Dim dt As New DataTable
        Dim sSql As String

        ' Skips the query during InitVal, before the kitchen table is complete.
        If _bInit = False Then Exit Sub


        sSql = "select * from TStoItmCat where ktnid=" & _htDept(cbKtn.Text) & " and bchid=" & gnBchid & " Order by stoitmCatName"

        mdSQLFillData(sSql, dt, Nothing)

        _htCat.Clear()
        cbCat.Properties.Items.Clear()

        ' "-" is always the first category entry and maps to 0, matching the other filter lists.
        _htCat.Add("-", 0)
        cbCat.Properties.Items.Add("-")

        For Each rowCat In dt.Rows
            _htCat.Add(rowCat("stoitmCatName"), rowCat("stoitmCatid"))
            cbCat.Properties.Items.Add(rowCat("stoitmCatName"))

        Next
    End Sub
End Class
