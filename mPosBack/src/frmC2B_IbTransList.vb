' Lists investor bonus transactions for one customer, found either by card number or through a
' customer picker, and lets the user print, design, manage or export them. InitList builds the
' local table and the grid helper when the form loads. DoSch_TransAll then refills that same table
' from the VIbTrn view, and LVRefreshHeader turns each numeric type into a label. The report
' buttons wrap a copy of the table in a data set with company and report-info tables, and the
' export button writes the grid in the format picked in the combo box.
Imports System.Windows.Forms
Imports DevExpress.XtraReports.UI

Public Class frmC2B_IbTransList
    ''' <summary>
    ''' One table is shared by the grid, the reports and the export. It is created once in InitList
    ''' and then cleared and refilled by each search, so the grid binding made on the first search
    ''' stays valid.
    ''' </summary>
    Private _dtList As DataTable                 'Local data for the transaction list
    Private _gcClass As clsGcClass 'used to manage grid view

    Dim _szConString As String
    ''' <summary>
    ''' Holds the customer id chosen in the picker. It is used in the filter only when the card
    ''' number box is empty, and it stays 0 until a customer is picked.
    ''' </summary>
    Dim _nCstid As Integer = 0

    'form closing: release the grid class
    Private Sub frmSalesReport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    'initialize form: set up the list and show report and export buttons by user report level
    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitList()
        ' Each control is shown only when its flag bit is set in glUsrRptLevel. A level holding
        ' several bits therefore shows several button groups at once.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub

    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim szSQL As String = ""
        ' Single quotes in the user name are doubled so it can sit inside a SQL string literal; a
        ' name such as a'b is sent as a''b.
        szSQL &= " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"
        ' The report gets a copy, not the live table. Tables are renamed by index, so the company
        ' query must stay first and the list second.
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        Dim row As DataRow = ds.Tables("ReportInfo").NewRow
        row("SummaryReportName") = "Investor Bonus Transaction Report"
        row("DetailReportName") = "Investor Bonus Transaction Report"
        row("SearchingDate") = "As At " & Format(Now(), "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(row)

        Return ds
    End Function

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' This checks columns rather than rows, so a layout can be designed while the list is
        ' still empty.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Design, print and manage all use the same storage type, so they work on one shared set
        ' of saved layouts.
        Dim rptDesigner As New mPosBack.clsRptDesigner(Me, mPosBack.clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory, 0)
        ' When SelectReportid returns False, the handler exits before any data set is built or
        ' queried.
        If rptDesigner.SelectReportid(mPosBack.dlgRptSelect.enumAction.Design) = False Then Exit Sub
        rptDesigner.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim rptDesigner As New mPosBack.clsRptDesigner(Me, mPosBack.clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory, 0)
        If rptDesigner.SelectReportid(mPosBack.dlgRptSelect.enumAction.Print) = False Then Exit Sub
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = rptDesigner.LoadRpt
        rpt.DataSource = ReportDataSet()
        rpt.ShowPreview()
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto = mPosBack.dlgRptSelect.LoadData(mPosBack.clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory)
        ' The manage dialog opens only when at least one stored layout exists; otherwise the click
        ' does nothing.
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim frm As New dlgRptSelect
            frm._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustPointTransHistory
            frm._dsXmlSto = ds
            frm._Action = dlgRptSelect.enumAction.Manage
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If

    End Sub


    'Initialize Item List
    Public Sub InitList()
        _dtList = New DataTable

        _dtList.Columns.Add("TypeStr", Type.GetType("System.String"))

        Dim colTree As DevExpress.XtraGrid.Columns.GridColumn
        ' TypeStr is a local column that the query never returns. LVRefreshHeader fills it after
        ' each search.
        colTree = gvList.Columns.AddField("TypeStr")
        colTree.FieldName = "TypeStr"
        colTree.Caption = "Type"
        colTree.Visible = True

        _gcClass = New clsGcClass(gcList, Me.Name, "VIbTrn", "", _szConString)

        ' The summaries are added only if these columns exist in the grid once clsGcClass has been
        ' created, hence the ColumnByFieldName checks.
        If gvList.Columns.ColumnByFieldName("ibtrnDebit") IsNot Nothing Then
            gvList.Columns("ibtrnDebit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "ibtrnDebit", "{0:c2}")
        End If
        If gvList.Columns.ColumnByFieldName("trnhdrRoundAmt") IsNot Nothing Then
            gvList.Columns("trnhdrRoundAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "trnhdrRoundAmt", "{0:c2}")
        End If

        Call InitVal()

    End Sub

    'Add csv, pdf, text, xls and xlsx to the export combobox
    Private Sub InitVal()

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor


    End Sub

    Private Sub DoSch_TransAll()

        Dim szSQL As String
        Dim szWhat As String
        Dim szCard As String

        szCard = ""
        ' A typed card number takes precedence over the picked customer. The N prefix makes the
        ' value a Unicode literal, and quotes are doubled as in the report query.
        If txtCardNum.Text <> "" Then
            szCard &= " cstCardNum=N'" & Replace(txtCardNum.Text, "'", "''") & "'"
        Else
            szCard &= " cstid=" & _nCstid
        End If

        Dim tHashField As New Hashtable

        Dim tLst1 As New List(Of String)

        clsSQLColumn.GetField("VIbTrn", tHashField, Me.Name, tLst1, Nothing)


        szWhat = ""
        ' Builds the select list from the hashtable keys, skipping ibtrnDebit, then appends the
        ' names in tLst1. ibtrnDebit is skipped because it is selected again below as a net
        ' amount.
        For j As Integer = 0 To tHashField.Count - 1
            If tHashField.Keys(j) = "ibtrnDebit" Then
                Continue For
            End If

            If szWhat <> "" Then szWhat &= ", "

            szWhat += " " & tHashField.Keys(j) & ""

        Next
        For j As Integer = 0 To tLst1.Count - 1
            If szWhat <> "" Then szWhat &= ", "
            szWhat &= " " & tLst1(j) & ""
        Next

        ' The net amount is aliased back to ibtrnDebit, so the grid column and its Sum summary
        ' show debit minus credit; a row with debit 50 and credit 20 shows 30. Newest transactions
        ' come first.
        szSQL = "select " & szWhat & ", (ibtrnDebit - ibtrnCredit) as ibtrnDebit from VIbTrn where {0} Order by ibtrnCreateDate desc"
        szSQL = String.Format(szSQL, szCard)

        mdUtil.mdWait(True)

        ' Clear removes only rows, so the TypeStr column added in InitList survives each refill.
        _dtList.Clear()
        mdSqlComm.mdSQLFillData(szSQL, _dtList, Nothing)
        LVRefreshHeader()
        ' The data source is set only on the first search. Later searches refill the same table
        ' object, which the grid is already bound to.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdUtil.mdWait(False)

    End Sub

    Private Sub LVRefreshHeader()
        Dim dr As DataRow
        For i As Integer = 0 To _dtList.Rows.Count - 1
            dr = _dtList.Rows(i)
            ' Any ibtrnType outside the four listed values gets an empty label.
            If dr("ibtrnType") = enumIBPayType.Bonus Then
                dr("TypeStr") = "Bonus"
            ElseIf dr("ibtrnType") = enumIBPayType.Redeem Then
                dr("TypeStr") = "Redeem"
            ElseIf dr("ibtrnType") = enumIBPayType.RedeemVoid Then
                dr("TypeStr") = "Redeem Void"
            ElseIf dr("ibtrnType") = enumIBPayType.Adjustment Then
                dr("TypeStr") = "Adjustment"
            Else
                dr("TypeStr") = ""
            End If
        Next
    End Sub
    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim dlg As New dlgCstListSel

        ' The search runs as soon as a customer is picked. Any card number already typed still
        ' wins, because DoSch_TransAll checks txtCardNum first.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            _nCstid = dlg._id

            txtCustName.Text = dlg._szCstName
            DoSch_TransAll()
        End If

    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim szFile As String

        ' An empty list exports nothing. Combo text that matches none of the five formats also
        ' leaves the handler without doing anything.
        If _dtList.Rows.Count = 0 Then Exit Sub
        Dim fd As New SaveFileDialog

        If cbExport.Text = "CSV" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.csv"
            fd.Filter = "CSV File|*.csv"

            ' The save dialog is parented to the form's Owner, and cancelling it ends the export
            ' before any file is written.
            If fd.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szFile = fd.FileName
            gcList.ExportToCsv(szFile)
        ElseIf cbExport.Text = "PDF" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.PDF"
            fd.Filter = "PDF File|*.PDF"

            If fd.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            szFile = fd.FileName
            gcList.ExportToPdf(szFile)
        ElseIf cbExport.Text = "Text" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.TXT"
            fd.Filter = "TXT File|*.TXT"

            If fd.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szFile = fd.FileName
            gcList.ExportToText(szFile)

        ElseIf cbExport.Text = "XLS" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.XLS"
            fd.Filter = "XLS File|*.XLS"

            If fd.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szFile = fd.FileName
            gcList.ExportToXls(szFile)

        ElseIf cbExport.Text = "XLSX" Then

            fd.RestoreDirectory = False
            fd.DefaultExt = "*.XLSX"
            fd.Filter = "XLSX File|*.XLSX"

            If fd.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            szFile = fd.FileName
            gcList.ExportToXlsx(szFile)

        End If
    End Sub

End Class
