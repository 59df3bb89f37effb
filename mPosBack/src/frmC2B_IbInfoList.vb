' Shows the records of the VIbInfo view for one branch picked in a search lookup, and lets the
' user add, edit, delete, export and print them. On load, InitList creates the shared table and
' grid helper, then InitVal fills the branch lookup. Setting the lookup's value raises
' EditValueChanged, which calls DispDetail(0) to fill _dtList, so the table must exist before that
' value is set. Add and edit open dlgC2B_IbInfo and then fetch only the returned id. Delete runs
' one SQL batch that refuses when the customer still has a positive balance.
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Windows.Forms

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraReports.UI

Public Class frmC2B_IbInfoList
    ''' <summary>
    ''' Holds the rows shown in gcList. The grid is bound to it on the first fill, and later fills
    ''' reuse the same instance. A fill with a positive id appends rows, so duplicates are avoided
    ''' only by removing rows first.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Created in InitList with the grid, the form name and "VIbInfo", and disposed when the form
    ''' closes.
    ''' </summary>
    Dim _gcClass As clsGcClass

    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The null check lets the handler run safely when InitList never ran, and clearing the
        ' field stops a second dispose.
        If Not (_gcClass Is Nothing) Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
    Private Sub frmSalesReport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        InitList()
        ' glUsrRptLevel is a bit mask, and each control is shown only when its own bit is set. For
        ' example, a mask holding only the design bit shows Design and hides Manage and the export
        ' controls.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub
    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim mDlgRptSelect As clsRptDesigner
        ' This tests columns rather than rows, so a list that was filled but has no rows still
        ' goes on to the designer.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' SelectReportid returns False when no layout is chosen, and the handler then stops.
        mDlgRptSelect = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvestorBonusInfoList, 0)
        If mDlgRptSelect.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If
        ' The table is passed under the name "ItemList", the same name the print handler uses, so
        ' a layout designed here binds the same way when printed.
        mDlgRptSelect.Run(clsRptDesigner.CreateDataSet(_dtList, "ItemList", False, ""))
    End Sub
    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim mDlgRptSelect As clsRptDesigner
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        mDlgRptSelect = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptInvestorBonusInfoList, 0)
        If mDlgRptSelect.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If
        Dim mRpt As DevExpress.XtraReports.UI.XtraReport
        ' The stored layout is loaded and its data source is set to the current list on each
        ' print.
        mRpt = mDlgRptSelect.LoadRpt
        mRpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "ItemList", False, "")
        mRpt.ShowPreview()

    End Sub
    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim mDs As dsXmlSto

        mDs = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptInvestorBonusInfoList)
        ' When no layouts are stored, nothing happens and no message is shown. Otherwise the
        ' manage dialog gets the stored data ready-made, and both of its results leave this
        ' handler.
        If mDs.Tables("TXmlSto").Rows.Count = 0 Then
        Else
            Dim mDlgRptSelect As New dlgRptSelect
            mDlgRptSelect._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptInvestorBonusInfoList
            mDlgRptSelect._dsXmlSto = mDs
            mDlgRptSelect._Action = dlgRptSelect.enumAction.Manage
            If mDlgRptSelect.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

    End Sub
    Public Sub InitList()
        _dtList = New DataTable()
        ' DispDetail asks clsSQLColumn.GetField for fields using the same view name and form name.
        _gcClass = New clsGcClass(gcList, Me.Name, "VIbInfo", "", "")

        ' The footer format drops trailing zeros and keeps up to four decimals: 12.5 shows "12.5",
        ' 3 shows "3" and 0.123456 shows "0.1235".
        clsSQLColumn.SetSumColumnFooter(gvList, "ibinfoShare", "{0:##0.####}")
        clsSQLColumn.SetSumColumnFooter(gvList, "ibinfoLot", "{0:##0.####}")

        ' InitVal must come last, because it sets sluBch.EditValue, which loads rows into _dtList.
        InitVal()


    End Sub
    Private Sub InitVal()
        Dim strSql As String
        Dim mDs As New DataSet

        ' Lists the active branches of gnBchid except id 9999, ordered by id, so the first row has
        ' the lowest id.
        strSql = " Select bchinfoid,bchinfoName,bchinfoCode" _
                  & " from TBchInfo" _
                  & " where bchid=" & gnBchid _
                  & " and bchinfoid<>9999 and bchinfoActive=1" _
                  & " order by bchinfoid ; "

        mdSQLFillData(strSql, mDs, Nothing)

        sluBch.Properties.DataSource = mDs.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoName"
        sluBch.Properties.TextEditStyle = TextEditStyles.HideTextEditor


        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
        ' Selecting the first branch raises EditValueChanged, which performs the first load of the
        ' list.
        sluBch.EditValue = mDs.Tables(0).Rows(0).Item("bchinfoid")

        ' These texts must match the strings compared in btExport_Click exactly.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
    End Sub
    ''' <summary>
    ''' With id 0 the whole branch is reloaded. With a positive id, only that record is fetched and
    ''' appended to the rows already present. With no branch selected, the list is emptied.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Integer)
        If sluBch.EditValue Is Nothing Then
            _dtList.Clear()
            Exit Sub
        End If

        Dim htFrom As New Hashtable
        Dim strSelected As String, strSelect As String
        Dim strField As New List(Of String)

        clsSQLColumn.GetField("VIbInfo", htFrom, Me.Name, strField, Nothing)

        strSelected = ""
        ' The field names from htFrom's keys come first, then strField, joined by commas. For keys
        ' a and b, field c and branch 3, the query is " SELECT  a,  b,  c  FROM VIbInfo WHERE
        ' bchid=3".
        For I As Integer = 0 To htFrom.Count - 1
            If strSelected <> "" Then strSelected += ", "
            strSelected += " " & htFrom.Keys(I) & ""
        Next
        For I As Integer = 0 To strField.Count - 1
            If strSelected <> "" Then strSelected += ", "
            strSelected += " " & strField(I) & ""
        Next
        strSelect = " SELECT " & strSelected _
                  & "  FROM VIbInfo" _
                  & " WHERE bchid=" & sluBch.EditValue

        ' The list is cleared only for a full reload. The callers that pass an id (add, and edit
        ' after removing the old row) rely on the new row being appended.
        If id > 0 Then
            strSelect += " AND ibinfoid=" & id
        Else
            _dtList.Clear()
        End If
        mdSQLFillData(strSelect, _dtList, Nothing)

        ' The grid is bound once. Later fills change the same table, so the grid follows them.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
    End Sub
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim oDiag As New SaveFileDialog
        Dim sFilename As String
        ' Nothing happens when the list has no rows, or when cbExport's text matches none of the
        ' five formats.
        If _dtList.Rows.Count = 0 Then Exit Sub
        If cbExport.Text = "CSV" Then
            oDiag.RestoreDirectory = False
            oDiag.DefaultExt = "*.csv"
            oDiag.Filter = "CSV File|*.csv"
            ' The save dialog is owned by the form's Owner rather than the form itself. Cancelling
            ' leaves without writing.
            If oDiag.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFilename = oDiag.FileName
            gcList.ExportToCsv(sFilename)
        ElseIf cbExport.Text = "PDF" Then
            oDiag.RestoreDirectory = False
            oDiag.DefaultExt = "*.PDF"
            oDiag.Filter = "PDF File|*.PDF"
            If oDiag.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFilename = oDiag.FileName
            gcList.ExportToPdf(sFilename)
        ElseIf cbExport.Text = "Text" Then
            oDiag.RestoreDirectory = False
            oDiag.DefaultExt = "*.TXT"
            oDiag.Filter = "TXT File|*.TXT"
            If oDiag.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFilename = oDiag.FileName
            gcList.ExportToText(sFilename)
        ElseIf cbExport.Text = "XLS" Then
            oDiag.RestoreDirectory = False
            oDiag.DefaultExt = "*.XLS"
            oDiag.Filter = "XLS File|*.XLS"
            If oDiag.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFilename = oDiag.FileName
            gcList.ExportToXls(sFilename)
        ElseIf cbExport.Text = "XLSX" Then
            oDiag.RestoreDirectory = False
            oDiag.DefaultExt = "*.XLSX"
            oDiag.Filter = "XLSX File|*.XLSX"
            If oDiag.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            sFilename = oDiag.FileName
            gcList.ExportToXlsx(sFilename)
        End If
    End Sub

    Private Sub sluBch_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles sluBch.EditValueChanged
        DispDetail(0)
    End Sub
    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        Dim mDlg As New dlgC2B_IbInfo
        With mDlg
            ._nId = 0
            ' The dialog gets the branch id and its display name. On OK it holds the new record's
            ' id in _nId, which is used to fetch just that record.
            ._nBchid = sluBch.EditValue
            ._szCompany = sluBch.Properties.GetDisplayValueByKeyValue(sluBch.EditValue)
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DispDetail(._nId)
            End If
        End With
    End Sub
    Private Sub btEdit_Click(sender As System.Object, e As System.EventArgs) Handles btEdit.Click
        If gvList.SelectedRowsCount = 0 Then Exit Sub
        Dim mDlg As dlgC2B_IbInfo
        Dim mRow As DataRow

        mRow = gvList.GetDataRow(gvList.GetSelectedRows(0))

        mDlg = New dlgC2B_IbInfo
        With mDlg
            ._nId = mRow.Item("ibinfoid")
            ._nBchid = sluBch.EditValue
            ._szCompany = sluBch.Properties.GetDisplayValueByKeyValue(sluBch.EditValue)
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The old row is removed before the record is fetched again, so the edited record
                ' appears once. Because it is appended at the end, the focus moves to the last
                ' row.
                _dtList.Rows.Remove(mRow)
                DispDetail(._nId)

                gvList.FocusedRowHandle = gvList.DataRowCount - 1
            End If
        End With
    End Sub
    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click
        Dim mRow As DataRow
        Dim mDt As New DataTable

        If gvList.SelectedRowsCount = 0 Then Exit Sub
        ' Answering No leaves before the wait cursor is set.
        If MsgBox("Are you sure to delete this record?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub


        mRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
        Dim sql As String
        Dim nId As Integer
        nId = mRow.Item("ibinfoid")

        sql = ""

        Dim ret As Object
        Dim strPosFr, strPosWh As String
        Dim bchid As Integer
        strPosFr = ""
        strPosWh = ""
        mdWait(True)

        sql += " declare @bchid int " & vbCrLf
        sql += " declare @cstid int " & vbCrLf
        sql += " declare @Count int " & vbCrLf
        sql += " declare @Bal money " & vbCrLf

        ' The customer and branch ids are taken from the selected row and inserted into the batch
        ' as literals.
        sql += " select @cstid=" & mRow.Item("cstid") & vbCrLf
        sql += " select @bchid=" & mRow.Item("bchid") & vbCrLf

        ' The balance is total debit minus total credit in TIbTrn for that customer and branch,
        ' and ISNULL makes it 0 when there are no rows. Debits of 500 and credits of 300 give 200,
        ' so the message is returned and nothing is deleted. Equal totals give 0, so the record is
        ' deleted.
        sql += " select @Bal=ISNULL((SELECT SUM(ibtrnDebit) - SUM(ibtrnCredit) From TIbTrn Where cstid=@cstid and bchid=@bchid),0) " & vbCrLf
        sql += " if @Bal>0 BEGIN select N'" & mdSQLMkStr(mdGetLangString(Me.Name, "NameAlreadyExist", "Still Have Balance Amount. Cannot Delete.")) & "' RETURN END " & vbCrLf

        sql += " delete from TIbInfo where ibinfoid=" & mRow.Item("ibinfoid") & vbCrLf
        ' "select 1" marks success. The balance check returns its message text in its place.
        sql += " select 1 " & vbCrLf
        ret = mdSQLTransEndRet(sql)

        ' An integer above 0 means the delete ran. Any other integer gives a generic error, and
        ' any other value is shown as the message.
        If TypeOf ret Is Integer AndAlso ret > 0 Then

        Else
            If TypeOf ret Is Integer Then
                MsgBox("SQL Internel Error.", MsgBoxStyle.Exclamation)
            Else
                MsgBox(ret, MsgBoxStyle.Exclamation)
            End If
            GoTo Err_Quit
        End If

        ' The local row is removed only after the server delete succeeded. Both paths reach
        ' Err_Quit, so the wait state is always turned off.
        _dtList.Rows.Remove(mRow)
Err_Quit:
        mdWait(False)
    End Sub
    Private Sub gvList_RowClick(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvList.RowClick
        ' A left double-click on a row opens the edit dialog, as the Edit button does.
        If e.Clicks = 2 And e.Button = System.Windows.Forms.MouseButtons.Left Then
            btEdit.PerformClick()
        End If
    End Sub
End Class
