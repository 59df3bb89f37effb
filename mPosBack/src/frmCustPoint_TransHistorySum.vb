''' <summary>
''' Shows a customer's point-transaction history in a grid and lets the user search, print, design
''' or export it. A search from btSch or btCustomer runs DoSch_TransAll, which refills the shared
''' _dtList from VCstPoint and then calls LVRefreshHeader to fill the display-only text columns.
''' InitList must run first, at load, because it creates _dtList with those text columns, builds the
''' grid helper and adds the column summaries. Printing and designing take a snapshot of _dtList
''' through ReportDataSet, and exporting writes the grid as it is shown.
''' </summary>
Public Class frmCustPoint_TransHistorySum
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass
    Dim _szConString As String
    Dim _nCstid As Integer = 0

    ''' <summary>
    ''' Releases the grid helper made in InitList and clears the field, so a second close event does
    ''' not dispose it twice.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub


    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmCustPoint_TransHistorySum))
        Call InitList()

        ' glUsrRptLevel is a bit mask, and each button shows only when its flag bit is set, so a
        ' user can hold any mix of manage, design and export rights.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
    End Sub


    ''' <summary>
    ''' The report layout reads its data from this set: company details with the print time and user
    ''' name, then a copy of the listed rows, then a one-row ReportInfo table with titles.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet
        Dim dr As DataRow
        Dim szSQL As String

        ds = New DataSet
        szSQL = ""

        ' Doubling single quotes keeps the user name inside the SQL string literal.
        szSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbNewLine

        Call mdSQLFillData(szSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"


        ' A copy is added so the report gets a snapshot, and later searches that clear _dtList do
        ' not change the data already handed to the report.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        With ds.Tables("ReportInfo")
            .Columns.Add("SummaryReportName")
            .Columns.Add("DetailReportName")
            .Columns.Add("SearchingDate")
        End With
        dr = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Member Transaction Report"
        dr("DetailReportName") = "Member Transaction Report"
        ' Gives a stamp such as "As At 05/03/2024", with day first.
        dr("SearchingDate") = "As At " & Format(Now(), "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)



        Return ds
    End Function


    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim di As clsRptDesigner
        Dim ds As DataSet

        ' Designing needs only the column schema, so an empty result set is still allowed here.
        ' Printing below requires rows.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        di = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory, 0)

        ' Returns when the user cancels the layout choice.
        If di.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Return
        End If

        ds = ReportDataSet()
        di.Run(ds)
    End Sub


    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rptPrint As DevExpress.XtraReports.UI.XtraReport
        Dim di As clsRptDesigner

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Show Report Select Before Print
        di = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory, 0)
        If di.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Return
        End If

        ' Loads the chosen layout and binds it to a fresh data set before the preview opens.
        rptPrint = di.LoadRpt
        rptPrint.DataSource = ReportDataSet()
        rptPrint.ShowPreview()


    End Sub


    ''' <summary>
    ''' Sets the print job to the first printer in the machine's installed list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Set the printer's name. 
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)

    End Sub


    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        Dim f As dlgRptSelect

        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory)
        ' When no stored report layouts exist for this report type, the manage dialog is not
        ' opened.
        If ds.Tables("TXmlSto").Rows.Count <= 0 Then
            Return
        End If

        f = New dlgRptSelect
        f._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory
        f._dsXmlSto = ds
        f._Action = dlgRptSelect.enumAction.Manage
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' Builds the list table with two text columns that LVRefreshHeader fills. The query results
    ''' add the other columns to this same table later.
    ''' </summary>
    Sub InitList()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable()

        _dtList.Columns.Add("TypeStr", System.Type.GetType("System.String"))
        _dtList.Columns.Add("trnhdrCstSchTypeStr", System.Type.GetType("System.String"))

        col = gvList.Columns.AddField("TypeStr")
        col.FieldName = "TypeStr"
        col.Caption = "Type"
        col.Visible = True

        col = gvList.Columns.AddField("trnhdrCstSchTypeStr")
        col.FieldName = "trnhdrCstSchTypeStr"
        col.Caption = "Apply"
        col.Visible = True

        ' The sum summaries are added only after this helper is built, and only for the columns
        ' that exist in the grid by then.
        _gcClass = New clsGcClass(gcList, Me.Name, "VCstPoint", "", _szConString)
        If gvList.Columns.ColumnByFieldName("cstpointDebit") IsNot Nothing Then
            ' The "{0:0}" format shows the point total with no decimals. The rounding total below
            ' uses currency with two decimals.
            gvList.Columns("cstpointDebit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cstpointDebit", "{0:0}")
        End If

        If gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") IsNot Nothing Then
            gvList.Columns("trnhdrRoundAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrRoundAmt", "{0:c2}")
        End If
        Call InitVal()
    End Sub

    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")

        ' Turns off typing, so cbExport.Text can only be one of the listed formats or empty.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub


    Private Sub DoSch_TransAll()
        Dim szSQL As String
        Dim nIdx As Integer
        Dim ht As Hashtable
        Dim ary As List(Of String)

        Dim szWhere As String
        Dim szCol As String

        szWhere = ""
        ' Point types 7, 8 and 9 are always left out of the history.
        szWhere &= " cstpointType NOT IN (7,8,9)"

        ' A card number takes precedence over the chosen customer. With neither, the filter is
        ' cstid=0, from the field's default.
        If txtCardNum.Text <> "" Then
            szWhere &= " AND cstCardNum=N'" & Replace(txtCardNum.Text, "'", "''") & "'"
        Else
            szWhere &= " AND cstid=" & _nCstid
        End If

        ht = New Hashtable
        ary = New List(Of String)
        clsSQLColumn.GetField("VCstPoint", ht, Me.Name, ary, Nothing)

        szCol = ""
        For nIdx = 0 To ht.Count - 1
            ' cstpointDebit is skipped here because the select adds it back below as a computed
            ' net value under the same name.
            If ht.Keys(nIdx) = "cstpointDebit" Then Continue For
            If szCol <> "" Then szCol &= ", "
            szCol += " " & ht.Keys(nIdx) & ""
        Next
        For nIdx = 0 To ary.Count - 1
            If szCol <> "" Then szCol &= ", "
            szCol &= " " & ary.Item(nIdx) & ""
        Next

        ' The net is debit minus credit, so a row with debit 50 and credit 20 shows 30 in the
        ' cstpointDebit column.
        szSQL = "select " & szCol & ", (cstpointDebit - cstpointCredit) as cstpointDebit" & " from VCstPoint"
        szSQL &= " where {0} Order by cstpointCreateDate desc"
        szSQL = String.Format(szSQL, szWhere)

        mdWait(True)
        ' Clear removes only the rows. The columns stay, so the derived text columns survive
        ' between searches.
        _dtList.Clear()
        ' Member sync always reads from the cloud. Otherwise branch 9999 or 0 reads from the local
        ' database, and any other branch reads from the cloud.
        If mdUseSyncMember() Then
            Call mdSQLFillDataByCloud(szSQL, _dtList, Nothing)
        Else
            If gnBchid = 9999 OrElse gnBchid = 0 Then
                Call mdSQLFillData(szSQL, _dtList, Nothing)
            Else
                Call mdSQLFillDataByCloud(szSQL, _dtList, Nothing)
            End If
        End If
        ' This must run after the fill, because it writes the text columns of the rows just
        ' loaded.
        Call LVRefreshHeader()
        ' The grid is bound only once. Later searches refill the same table object, so the grid
        ' shows the new rows without being bound again.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
        mdWait(False)

    End Sub

    Private Sub LVRefreshHeader()
        Dim dr As DataRow
        Dim nIdx As Integer
        For nIdx = 0 To _dtList.Rows.Count - 1
            dr = _dtList.Rows(nIdx)
            ' Converts the numeric point type into a label. A type not listed here leaves TypeStr
            ' unchanged, which is empty for freshly loaded rows.
            If dr("cstpointType") = enumCustomerPointType.Sales Then
                dr("TypeStr") = "Sales"
            ElseIf dr("cstpointType") = enumCustomerPointType.SalesVoid Then
                dr("TypeStr") = "Sales Void"
            ElseIf dr("cstpointType") = enumCustomerPointType.Redeem Then
                dr("TypeStr") = "Redeem"
            ElseIf dr("cstpointType") = enumCustomerPointType.RedeemVoid Then
                dr("TypeStr") = "Redeem Void"
            ElseIf dr("cstpointType") = enumCustomerPointType.SalesAdj Then
                dr("TypeStr") = "Sales Adj"
            ElseIf dr("cstpointType") = enumCustomerPointType.RedeemAdj Then
                dr("TypeStr") = "Redeem Adj"
            ElseIf dr("cstpointType") = enumCustomerPointType.TransferPoint Then
                dr("TypeStr") = "Transfer"
            End If

            ' The apply mode is labelled only for rows that have a receipt string. Values other
            ' than 0, 1 and 2 leave the label empty.
            If dr("trnhdrRcpStr") IsNot DBNull.Value Then
                Dim db As Double
                db = mdVal(dr("trnhdrCstSchType"))

                If db = 0 Then
                    dr("trnhdrCstSchTypeStr") = "Non"
                ElseIf db = 1 Then
                    dr("trnhdrCstSchTypeStr") = "Card"
                ElseIf db = 2 Then
                    dr("trnhdrCstSchTypeStr") = "Tel"
                End If
            End If
        Next
    End Sub

    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim fc As New dlgCstListSel
        ' Choosing a customer stores its id and searches at once. A card number already in the
        ' textbox still wins in DoSch_TransAll.
        If fc.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCustName.Text = fc._szCstName
            _nCstid = fc._id

            Call DoSch_TransAll()
        End If
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Call DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Exporting does nothing when the list is empty. It also does nothing when no format is
        ' selected, since no branch below matches.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim sExport As SaveFileDialog = New SaveFileDialog
        ' Each branch sets its own extension and filter, and returns if the user cancels the save
        ' dialog. It then exports from the grid control, so the file follows the grid's current
        ' layout.
        If cbExport.Text = "CSV" Then
            sExport.RestoreDirectory = False
            sExport.DefaultExt = "*.csv"
            sExport.Filter = "CSV File|*.csv"

            If sExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim FileName As String = sExport.FileName
            gcList.ExportToCsv(FileName)
        ElseIf cbExport.Text = "PDF" Then
            sExport.RestoreDirectory = False
            sExport.DefaultExt = "*.PDF"
            sExport.Filter = "PDF File|*.PDF"

            If sExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim FileName As String = sExport.FileName
            gcList.ExportToPdf(FileName)
        ElseIf cbExport.Text = "Text" Then
            sExport.RestoreDirectory = False
            sExport.DefaultExt = "*.TXT"
            sExport.Filter = "TXT File|*.TXT"

            If sExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim FileName As String = sExport.FileName
            gcList.ExportToText(FileName)
        ElseIf cbExport.Text = "XLS" Then
            sExport.RestoreDirectory = False
            sExport.DefaultExt = "*.XLS"
            sExport.Filter = "XLS File|*.XLS"

            If sExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim FileName As String = sExport.FileName
            gcList.ExportToXls(FileName)
        ElseIf cbExport.Text = "XLSX" Then
            sExport.RestoreDirectory = False
            sExport.DefaultExt = "*.XLSX"
            sExport.Filter = "XLSX File|*.XLSX"

            If sExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Return
            Dim FileName As String = sExport.FileName
            gcList.ExportToXlsx(FileName)
        End If

    End Sub

End Class
