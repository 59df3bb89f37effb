''' <summary>
''' Lists the stock items whose summed transaction quantity is below zero for one branch, shows them
''' in a grid, and lets the user print, design or export that list. On load the form sets up the
''' branch picker (only when gnBchid is 9999), builds the grid table through InitList, and shows
''' report and export buttons according to the bits in glUsrRptLevel. DoSch fills a SQL template
''' with the branch id and an optional search filter, then refills the shared _dtList in place. The
''' print and design handlers wrap _dtList in a dataset named "StockItemsList", and the export
''' handler writes the grid in the chosen file format.
''' </summary>
Public Class frmStockNegativeReport
    ''' <summary>
    ''' Created once in InitList and bound to gcList; DoSch clears and refills this same instance,
    ''' so the grid and the report buttons always see the latest search.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Created in InitList and released when the form closes.
    ''' </summary>
    Private _gcClass As clsGcClass
    Dim _bInit As Boolean = False

    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
     Handles Me.FormClosing
        ' Setting the field to Nothing after Dispose means a second closing pass skips the
        ' dispose.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdChgCulture(Me, GetType(frmStockNegativeReport))
        ' Only when gnBchid is 9999 is a branch picked by hand; otherwise the picker is hidden and
        ' DoSch uses gnBchid directly.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Dim sSql As String
            sSql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(sSql, ds)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code"), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name"), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            ' A preset value keeps DoSch from returning False, which it does when the picker is
            ' shown but empty.
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        ' InitList must run before any button is used, since every handler reads _dtList.
        InitList()

        ' Each control is shown only if its flag bit is set, i.e. glUsrRptLevel And mask is
        ' nonzero.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

    End Sub
    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' This checks columns rather than rows, so a search with no results can still be designed
        ' against the column layout.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim oClsRptDesign = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptNegativeStock, 0)
        If Not oClsRptDesign.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub

        ' The dataset name "StockItemsList" matches the one used for printing, so a designed
        ' layout binds the same way when printed.
        oClsRptDesign.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True))

    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim oClsRptDesign = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptNegativeStock, 0)
        If Not oClsRptDesign.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub
        ' The chosen layout is bound to a fresh dataset built from the current _dtList, so the
        ' preview shows the last search.
        Dim oRpt = oClsRptDesign.LoadRpt()
        oRpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True)
        oRpt.ShowPreview()

    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends the job to the first printer in the installed list.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptNegativeStock)
        ' The manage dialog opens only when at least one stored layout of this type exists;
        ' otherwise the click does nothing.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim oDlgSelRpt As New dlgRptSelect
            oDlgSelRpt._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptNegativeStock
            oDlgSelRpt._dsXmlSto = ds
            oDlgSelRpt._Action = dlgRptSelect.enumAction.Manage
            If oDlgSelRpt.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If

    End Sub

    Public Sub InitList()
        _dtList = New DataTable
        gcList.DataSource = _dtList
        ' QtyStock is added as Decimal up front, so the grid column below can bind to it before
        ' any search has run.
        _dtList.Columns.Add("QtyStock", Type.GetType("System.Decimal"))

        _gcClass = New clsGcClass(gcList, Me.Name, "VStoItmAcc", "", "")

        Dim oGVColumn As DevExpress.XtraGrid.Columns.GridColumn
        oGVColumn = gvList.Columns.AddField("QtyStock")
        oGVColumn.FieldName = "QtyStock"
        oGVColumn.Caption = mdGetLangString(Me.Name, "QtyBalance")
        oGVColumn.Visible = True

        InitVal()
    End Sub


    Private Sub InitVal()

        ' These strings must match the exact comparisons in btExport_Click.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' With the editor disabled, cbExport.Text can only be one of the listed formats or empty.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        _bInit = True
    End Sub
    ''' <summary>
    ''' Returns False without querying when the picker is visible but empty; otherwise it runs the
    ''' search and returns True.
    ''' </summary>
    Private Function DoSch() As Boolean
        Dim ns = XNamespace.Get("")
        Dim _bchid As Integer
        Dim XR = ns.GetName("a")

        If gnBchid = 9999 AndAlso sluBch.EditValue Is Nothing Then
            Return False
        End If

        ' The SQL sums StoTransQty per item for the branch and keeps only negative totals; e.g. +5
        ' and -8 give QtyStock -3 and are listed, while +5 and -5 give 0 and are not. The {0} and
        ' {1} placeholders receive the branch id and the where clause, and the lines starting with
        ' -- are SQL comments that the server ignores.
        Dim all_data = New XElement(XR)
        all_data.Add(New XCData("" & vbLf & vbLf & _
          "IF OBJECT_ID('tempdb..#temp', 'U') IS NOT NULL DROP TABLE #temp;" & vbLf & _
                       "DECLARE @bchid INT" & vbLf & _
                       "SET @bchid= {0};" & vbLf & _
          "SELECT stoitmid,bchid,SUM(StoTransQty) AS QtyStock INTO #temp FROM TStoTrans WHERE bchid=@bchid GROUP BY stoitmid,bchid HAVING SUM(StoTransQty) < 0;" & vbLf & vbLf & _
          "" & vbLf & _
          "Select b.*, a.QtyStock" & vbLf & _
          "FROM  #temp AS a LEFT JOIN VStoItmAcc AS b ON a.stoitmid = b.stoitmid AND a.bchid = b.bchid" & vbLf & _
          "{1}" & vbLf & _
          "ORDER BY b.stoitmCode;" & vbLf & vbLf & _
          "--Select a.stoitmid,a.bchid,a.QtyStock,b.stoitmCode,b.stoitmName,c.itmtypeName,d.itmgrpName,e.stoitmCatName,f.cstsprDisp, g.bchinfoCode" & vbLf & _
          "--FROM  #temp AS a " & vbLf & _
          "--LEFT JOIN TStoItmAcc AS b ON a.stoitmid = b.stoitmid AND a.bchid = b.bchid " & vbLf & _
          "--LEFT JOIN TItmType AS c ON b.itmtypeid = c.itmtypeid  AND b.bchid = c.bchid " & vbLf & _
          "--LEFT JOIN TItmGrp AS d ON b.itmgrpid = d.itmgrpid AND b.bchid = d.bchid " & vbLf & _
          "--LEFT JOIN TStoItmCat AS e ON b.stoitmCatid = e.stoitmCatid AND b.bchid = e.bchid " & vbLf & _
          "--LEFT JOIN TCstSpr AS f ON b.cstsprid = f.cstsprid  AND b.bchid = f.bchid " & vbLf & _
          "--LEFT JOIN TBchinfo AS g ON a.bchid = g.bchinfoid  AND a.bchid = g.bchid " & vbLf & _
          "--ORDER BY b.stoitmCode;" & vbLf & vbLf & _
          "DROP TABLE #temp;" & vbLf & _
          "     "))

        ' Value returns the CDATA text as a plain string, ready for String.Format.
        Dim sXSql As String = all_data.Value
        Dim SSql As String
        Dim sSch As String = ""

        If gnBchid = 9999 Then
            ' A picker value of -1 leaves _bchid at its default of 0, so the query runs with
            ' @bchid = 0.
            If sluBch.EditValue <> -1 Then _bchid = sluBch.EditValue
        Else
            _bchid = gnBchid
        End If


        ' The term is matched against code, name and barcode. These unqualified names come from
        ' the joined view, because #temp holds only stoitmid, bchid and QtyStock.
        If cbSch.Text.Trim <> "" Then
            If sSch <> "" Then sSch += " and "
            sSch += "(stoitmCode like N'" & mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            sSch += " stoitmName like N'" & mdSQLMakeSearchString(cbSch.Text.Trim) & "' or "
            sSch += " stoitmBarCode like N'" & mdSQLMakeSearchString(cbSch.Text.Trim) & "') "
            ' The term is added to the combo history only once, so repeated searches do not pile
            ' up duplicates.
            If cbSch.Properties.Items.Contains(cbSch.Text.Trim) = False Then
                cbSch.Properties.Items.Add(cbSch.Text.Trim)
            End If
        End If
        ' The filter is applied after the LEFT JOIN, so any item with no matching view row drops
        ' out whenever a search term is given.
        If sSch <> "" Then sSch = " where " & sSch
        SSql = String.Format(sXSql, _bchid, sSch)
        ' Clear removes the rows but keeps the columns, so the QtyStock column and the grid
        ' binding survive the refill.
        _dtList.Clear()
        mdSQLFillData(SSql, _dtList)
        Return True
    End Function

    Private Sub btSch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSch.Click
        ' The Boolean result is ignored, so with an empty branch picker the click has no visible
        ' effect.
        DoSch()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Export needs at least one row, which is stricter than the column checks in print and
        ' design.
        If _dtList.Rows.Count = 0 Then Exit Sub
        Dim sfile As New System.Windows.Forms.SaveFileDialog
        Dim sView As String

        If cbExport.Text = "CSV" Then
            sfile.RestoreDirectory = False
            sfile.DefaultExt = "*.csv"
            sfile.Filter = "CSV File|*.csv"
            ' Cancelling any save dialog leaves without writing a file; the PDF branch exports
            ' through the view gvList, while the other formats use the grid control gcList.
            If sfile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sView = sfile.FileName
            gcList.ExportToCsv(sView)
        ElseIf cbExport.Text = "PDF" Then
            sfile.RestoreDirectory = False
            sfile.DefaultExt = "*.PDF"
            sfile.Filter = "PDF File|*.PDF"
            If sfile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sView = sfile.FileName
            gvList.ExportToPdf(sView)
        ElseIf cbExport.Text = "Text" Then
            sfile.RestoreDirectory = False
            sfile.DefaultExt = "*.TXT"
            sfile.Filter = "TXT File|*.TXT"
            If sfile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sView = sfile.FileName
            gcList.ExportToText(sView)
        ElseIf cbExport.Text = "XLS" Then
            sfile.RestoreDirectory = False
            sfile.DefaultExt = "*.XLS"
            sfile.Filter = "XLS File|*.XLS"
            If sfile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sView = sfile.FileName
            gcList.ExportToXls(sView)
        ElseIf cbExport.Text = "XLSX" Then
            sfile.RestoreDirectory = False
            sfile.DefaultExt = "*.XLSX"
            sfile.Filter = "XLSX File|*.XLSX"
            If sfile.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sView = sfile.FileName
            gcList.ExportToXlsx(sView)

        End If

    End Sub
End Class
