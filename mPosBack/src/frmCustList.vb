' A customer list form for the current branch: it filters customers by type and by search text,
' lets only the active flag be edited and written back, and sends the listed rows to report
' designs, print previews or file exports. _dtList is the shared state: a search clears and
' refills it from VCst, the grid binds to it, Save reads its modified rows, and the report and
' export paths read its current contents. Load must run first, because InitList creates _dtList
' and the grid helper that the later handlers rely on.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports.UI
Imports System.IO
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils

Public Class frmCustList

    ''' <summary>
    ''' Created empty by InitList, then cleared and refilled in place by each search, so the grid
    ''' binding and the row-state tracking that Save uses stay on one instance.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Report category handed to clsRptDesigner and dlgRptSelect, so designs are stored, chosen and
    ''' managed under the customer-list type.
    ''' </summary>
    Private _nRptType As clsXmlSto.enumXmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustomerList

    ''' <summary>
    ''' Built in InitList from the grid, the form name and "VCst". It is released when the form
    ''' closes.
    ''' </summary>
    Private _gcClass As clsGcClass

    ''' <summary>
    ''' The reference is cleared after Dispose, so a later close skips the disposal.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing

        End If
    End Sub

    Private Sub frmSalesReport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(frmCustList))
        ' Index 0 makes DoSch_TransAll filter on cstType=0 until the user picks another type.
        cbType.SelectedIndex = 0
        InitList()

        ' Save button visibility only changes when the key code matches. It is shown for branch id
        ' 0 or 9999 and hidden for any other branch; otherwise it keeps its designer setting.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            If gnBchid = 0 OrElse gnBchid = 9999 Then
                btSave.Visible = True
            Else
                btSave.Visible = False
            End If
        End If

        ' Each control depends on one bit of the user's report level. The export label, combo and
        ' button share one bit, so they appear or hide together.
        btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        lbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        cbExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub


    ''' <summary>
    ''' Builds the three tables a report receives. TCompany holds the company rows plus server time
    ''' and logon name, TransactionList is a copy of _dtList, and ReportInfo has one row of header
    ''' text. Copying means later grid edits or searches do not change a report that is already
    ''' open.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim ds As DataSet
        Dim strSQL As String = ""
        Dim dr As DataRow
        ds = New DataSet
        ' Single quotes in the user name are doubled so the name stays inside the SQL literal; for
        ' example ab'c becomes ab''c.
        strSQL += " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " + vbCrLf
        mdSQLFillData(strSQL, ds, Nothing)
        ds.Tables(0).TableName = "TCompany"
        ds.Tables.Add(_dtList.Copy)
        ds.Tables(1).TableName = "TransactionList"
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ' SearchingDate is declared but never set, so the report sees DBNull there.
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")
        ds.Tables("ReportInfo").Columns.Add("HeaderType")
        dr = ds.Tables("ReportInfo").NewRow
        dr.Item("SummaryReportName") = "Customer Info Listing"
        dr.Item("DetailReportName") = ""
        ' The header carries the visible customer type text, not its index.
        dr.Item("HeaderType") = cbType.Text
        ds.Tables("ReportInfo").Rows.Add(dr)
        Return ds
    End Function

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        ' Before the first search, the table from InitList has no columns, so design is refused. A
        ' search that returns no rows still creates columns, so the designer then opens with an
        ' empty list.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim rpt As New clsRptDesigner(Me, _nRptType, 0)
        ' A False result ends the click before any data set is built.
        If Not rpt.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub
        rpt.Run(ReportDataSet)
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim rpt As New clsRptDesigner(Me, _nRptType, 0)
        Dim xtraDesignReport As XtraReport
        If Not rpt.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub
        ' The data source is rebuilt on each print, so the preview reflects the list as it stands
        ' now.
        xtraDesignReport = rpt.LoadRpt
        xtraDesignReport.DataSource = ReportDataSet()

        xtraDesignReport.ShowPreview()
    End Sub

    ''' <summary>
    ''' No Handles clause ties this to an event here. When attached, it sends output to the first
    ''' entry in the installed printer list.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters.Item(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        ' The Manage dialog opens only when at least one stored report exists for this type;
        ' otherwise the click does nothing.
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(_nRptType)
        If ds.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = _nRptType
            dlg._dsXmlSto = ds
            dlg._Action = dlgRptSelect.enumAction.Manage
            ' OK and Cancel both end the handler, because nothing else follows.
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a fresh empty table, then makes every grid column read-only except cstActive. That is
    ''' the only field Save writes back. The loop covers whatever columns gvList holds once
    ''' clsGcClass has been constructed.
    ''' </summary>
    Sub InitList()
        Dim col As GridColumn

        _dtList = New DataTable

        _gcClass = New clsGcClass(gcList, Me.Name, "VCst", "", "")

        For i As Integer = 0 To gvList.Columns.Count - 1
            col = gvList.Columns(i)
            If col.FieldName = "cstActive" Then
                col.OptionsColumn.ReadOnly = False
                col.OptionsColumn.AllowEdit = True
            Else
                col.OptionsColumn.ReadOnly = True
                col.OptionsColumn.AllowEdit = False
            End If
        Next

        gvList.OptionsView.GroupFooterShowMode = GroupFooterShowMode.VisibleAlways
        InitVal()

    End Sub

    ''' <summary>
    ''' Builds a fixed six-column GST schema, adds one formatted grid column per field, and binds
    ''' the grid. Sum footers go on the three amount columns, and each is added only if its column
    ''' is found by field name.
    ''' </summary>
    Sub InitListPurchase()
        Dim col As GridColumn

        _dtList = New DataTable

        _dtList.Columns.Add("gdRcvhdrDocDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("gdRcvdtlGSTCode", Type.GetType("System.String"))
        _dtList.Columns.Add("gdRcvdtlGSTPercent", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("gdRcvdtlGSTAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("gdRcvdtlOrgLineAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("gdRcvdtlGSTLineAmt", Type.GetType("System.Decimal"))

        gvList.OptionsView.GroupFooterShowMode = GroupFooterShowMode.VisibleAlways

        col = gvList.Columns.AddField("gdRcvhdrDocDate")
        col.FieldName = "gdRcvhdrDocDate"
        col.Caption = "Create Date"
        col.DisplayFormat.FormatType = FormatType.Custom
        col.DisplayFormat.FormatString = "dd/MM/yyyy"

        col.Visible = True

        col = gvList.Columns.AddField("gdRcvdtlGSTAmt")
        col.FieldName = "gdRcvdtlGSTAmt"
        col.Caption = "GST Amt"
        col.DisplayFormat.FormatType = FormatType.Custom
        ' Currency with two decimals in the current culture's symbol and separators.
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("gdRcvdtlGSTLineAmt")
        col.FieldName = "gdRcvdtlGSTLineAmt"
        col.Caption = "Line Amt(Incl GST)"
        col.DisplayFormat.FormatType = FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("gdRcvdtlOrgLineAmt")
        col.FieldName = "gdRcvdtlOrgLineAmt"
        col.Caption = "Line Amt(Excl GST)"
        col.DisplayFormat.FormatType = FormatType.Custom
        col.DisplayFormat.FormatString = "{0:c2}"
        col.Visible = True

        col = gvList.Columns.AddField("gdRcvdtlGSTPercent")
        col.FieldName = "gdRcvdtlGSTPercent"
        col.Caption = "GST Percent"
        col.DisplayFormat.FormatType = FormatType.Custom
        ' Whole number only; for example 6.4 displays as 6.
        col.DisplayFormat.FormatString = "{0:0}"
        col.Visible = True

        col = gvList.Columns.AddField("gdRcvdtlGSTCode")
        col.FieldName = "gdRcvdtlGSTCode"
        col.Caption = "GST Code"
        col.Visible = True

        gcList.DataSource = _dtList

        If gvList.Columns.ColumnByFieldName("gdRcvdtlGSTAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "gdRcvdtlGSTAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("gdRcvdtlGSTLineAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "gdRcvdtlGSTLineAmt", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("gdRcvdtlOrgLineAmt") IsNot Nothing Then
            clsSQLColumn.SetSumColumnFooter(gvList, "gdRcvdtlOrgLineAmt", "{0:c2}")
        End If

        InitVal()

    End Sub

    ''' <summary>
    ''' Appends the five format names that btExport compares against cbExport.Text, so a rename here
    ''' needs the matching branch changed. Items are appended, not replaced, so each call adds
    ''' another set. HideTextEditor stops free typing, which limits the text to a listed name or
    ''' empty.
    ''' </summary>
    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = TextEditStyles.HideTextEditor
    End Sub

    ''' <summary>
    ''' Builds one SELECT over VCst for the current branch, with an optional type filter and a
    ''' six-column text match. It then refills _dtList in place.
    ''' </summary>
    Private Sub DoSch_TransAll()

        Dim str_select As String
        Dim hshFld As Hashtable
        Dim strwhere As String
        Dim sField As New List(Of String)

        ' The branch clause always comes first, so strwhere is never empty and the check before
        ' the search text always adds AND.
        strwhere = " bchid=" & gnBchid & " "

        ' Index 0 gives cstType=0 and index 1 gives cstType=1. Any other index adds no type
        ' clause, so both types are listed.
        If cbType.SelectedIndex = 0 Then
            strwhere += " AND cstType=0 "
        ElseIf cbType.SelectedIndex = 1 Then
            strwhere += " AND cstType=1 "
        End If

        If txtSch.Text.Trim <> "" Then
            If strwhere <> "" Then strwhere += " AND "
            ' The N prefix makes each literal Unicode. Only cstAddr4 gets a leading %, so only
            ' that column can match text that starts later in the field.
            strwhere += "(cstDispName like N'" & mdSQLMakeSearchString(txtSch.Text.Trim) & "'"
            strwhere += " OR cstName like N'" & mdSQLMakeSearchString(txtSch.Text.Trim) & "'"
            strwhere += " OR cstIC like N'" & mdSQLMakeSearchString(txtSch.Text.Trim) & "'"
            strwhere += " OR cstCardNum like N'" & mdSQLMakeSearchString(txtSch.Text.Trim) & "'"
            strwhere += " OR cstTel like N'" & mdSQLMakeSearchString(txtSch.Text.Trim) & "'"
            strwhere += " OR cstAddr4 like N'%" & mdSQLMakeSearchString(txtSch.Text.Trim) & "')"
        End If

        hshFld = New Hashtable
        ' The select list is the Hashtable keys followed by the sField entries. Hashtable key
        ' order is not defined, so result column order can vary; the grid binds by field name.
        clsSQLColumn.GetField("VCst", hshFld, Name, sField, Nothing)
        Dim strFld As String = ""
        Dim i As Integer
        For i = 0 To hshFld.Count - 1
            If strFld <> "" Then
                strFld += ", "
            End If
            strFld += " " & hshFld.Keys(i) & ""
        Next
        For i = 0 To sField.Count - 1
            If strFld <> "" Then
                strFld += ", "
            End If
            strFld += " " & sField(i) & ""
        Next
        str_select = "SELECT " & strFld & " FROM VCst WHERE " & strwhere
        mdWait(True)

        ' Clearing first makes each search replace the previous rows instead of appending to them.
        _dtList.Clear()
        mdSQLFillData(str_select, _dtList, Nothing)

        ' The grid is bound only once, because later searches refill the same table.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

        mdWait(False)

    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()

    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click

        ' With no rows, nothing is exported and no message is shown.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim dlg As New SaveFileDialog

        ' The branches differ only in filter, extension and export call. They export from gcList,
        ' so the file follows the grid's current view of the rows. Text matching no branch does
        ' nothing.
        If cbExport.Text = "CSV" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.csv"
            dlg.Filter = "CSV File|*.csv"
            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            Else
                Dim path As String = dlg.FileName
                gcList.ExportToCsv(path)
            End If

        ElseIf cbExport.Text = "PDF" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.PDF"
            dlg.Filter = "PDF File|*.PDF"
            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            Else
                Dim path As String = dlg.FileName
                gcList.ExportToPdf(path)
            End If
        ElseIf cbExport.Text = "Text" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.TXT"
            dlg.Filter = "TXT File|*.TXT"
            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            Else
                Dim path As String = dlg.FileName
                gcList.ExportToText(path)
            End If
        ElseIf cbExport.Text = "XLS" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLS"
            dlg.Filter = "XLS File|*.XLS"
            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            Else
                Dim path As String = dlg.FileName
                gcList.ExportToXls(path)
            End If
        ElseIf cbExport.Text = "XLSX" Then
            dlg.RestoreDirectory = False
            dlg.DefaultExt = "*.XLSX"
            dlg.Filter = "XLSX File|*.XLSX"
            If dlg.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            Else
                Dim path As String = dlg.FileName
                gcList.ExportToXlsx(path)
            End If
        End If

    End Sub

    ''' <summary>
    ''' AcceptChanges runs only after success, which turns Modified rows back to Unchanged so the
    ''' next Save does not resend them. After a failure, the edits stay Modified.
    ''' </summary>
    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        If Save() Then
            MsgBox(mdTools.mdGetLangString("Global", "RecordsSaveSuccessful", ""))
            _dtList.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Sends one batch: begin transaction, one update per Modified row setting cstActive, commit,
    ''' then Select 1. With no modified rows it returns True without contacting the database. It
    ''' succeeds only when the returned value is an Integer above zero.
    ''' </summary>
    Private Function Save() As Boolean
        Dim ret As Boolean = False, bEdit As Boolean = False
        Dim strsql As String = ""

        Dim strAddField As String
        Dim strAddVal As String
        Dim strSet1 As String
        Dim o As Object
        Dim i As Integer
        bEdit = False

        strAddField = ""
        strAddVal = ""
        strSet1 = ""

        mdWait(True)

        strsql += " begin transaction " + vbCrLf

        For i = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(i).RowState = DataRowState.Modified Then
                bEdit = True
                ' The three builders are reset per row, so each update carries only that row's
                ' cstActive value.
                strAddVal = ""
                strAddField = ""
                strSet1 = ""

                mdDBInstString(strAddVal, strAddField, "cstActive", _dtList.Rows(i).Item("cstActive"), strSet1, False)

                ' With the centralized-customer module bit set, the update matches cstid in every
                ' branch. Otherwise it is limited to this branch; for example, cstid 12 in branch
                ' 3 gives "cstid=12 AND bchid=3".
                If (gModuleType And enumModuleType.CustomerCentralized) <> 0 Then
                    mdSQLTransSet(strsql, "TCst", strSet1, "cstid=" & _dtList.Rows(i).Item("cstid"))
                Else
                    mdSQLTransSet(strsql, "TCst", strSet1, "cstid=" & _dtList.Rows(i).Item("cstid") & " AND bchid=" & gnBchid)
                End If

            End If
        Next

        strsql += " COMMIT TRANSACTION " + vbCrLf
        ' The trailing Select 1 gives mdSQLTransEndRet a value to return once the batch completes.
        strsql += " Select 1 " + vbCrLf

        If Not bEdit Then
            ret = True
        Else
            o = mdSQLTransEndRet(strsql)

            If TypeOf (o) Is Integer Then
                If o > 0 Then
                    ret = True

                Else
                    MsgBox(mdTools.mdGetLangString("Global", "SQLInternelError", ""), MsgBoxStyle.Exclamation)
                End If
            Else
                ' A non-Integer result is shown to the user as it stands.
                MsgBox(o, MsgBoxStyle.Exclamation)
            End If
        End If

        mdWait(False)
        Return ret
    End Function


End Class
