' Lists the TStoCommLvl rows for the current branch in a grid, prints or designs reports over that
' list, exports it to a file, and lets permitted users add, edit or delete rows. On load, _nBchid
' is copied from gnBchid, InitList creates the shared _dtList and the grid helper, and
' DispDetail(0) fills _dtList and binds it to gcList. Later calls to DispDetail with an id query
' only that record into the same table. Add, edit and delete run only when gnBchid is 9999 or 0.
' Edit removes the old row before reloading it, and delete removes it only after the server batch
' returns a positive integer.
Imports System.Collections.Generic

Public Class frmStoCommLvlList

    ''' <summary>
    ''' Shared row table: created in InitList, filled by DispDetail, and used as the source for
    ''' reports and exports; edit and delete remove rows from it directly.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Grid helper built over gcList in InitList and disposed and cleared when the form closes.
    ''' </summary>
    Dim _gcClass As clsGcClass
    ''' <summary>
    ''' Branch id copied from gnBchid at load; it filters every DispDetail query.
    ''' </summary>
    Dim _nBchid As Integer
    ''' <summary>
    ''' Filled only when gnBchid is 9999.
    ''' </summary>
    Dim _dtGrpEdit As DataTable

    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The null check keeps closing harmless if InitList never ran.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmSalesReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(frmStoCommLvlList))

        'permission
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            btAdd.Visible = False
            btEdit.Visible = False
            btDel.Visible = False
        End If

        If gnBchid = 9999 Then
            Dim sSQL As String
            sSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            Call mdSQLFillData(sSQL, _dtGrpEdit, Nothing)
        End If

        ' Order matters: _nBchid must be set and InitList must create _dtList before DispDetail
        ' runs its query.
        _nBchid = gnBchid
        Call InitList()
        ' An id of 0 adds no stocommlvlid filter, so every row for the branch is loaded.
        Call DispDetail(0)

        ' Each report control is visible only when its flag bit is set in glUsrRptLevel.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0

    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim oRptDsg As clsRptDesigner

        ' A table with no columns has nothing to bind to the designer.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        oRptDsg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockCommissionLevelList, 0)
        ' SelectReportid returning False stops the click before the designer runs.
        If oRptDsg.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        ' The list is wrapped under the name "SupplierList", the same name the print handler uses,
        ' so a layout designed here binds to the same table when printed.
        oRptDsg.Run(clsRptDesigner.CreateDataSet(_dtList, "SupplierList", False, ""))
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim oRptDsg As clsRptDesigner
        Dim xrPrn As DevExpress.XtraReports.UI.XtraReport

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        oRptDsg = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockCommissionLevelList, 0)
        If oRptDsg.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        ' LoadRpt returns the layout chosen by SelectReportid, and the current list is then
        ' attached as its data.
        xrPrn = oRptDsg.LoadRpt
        xrPrn.DataSource = clsRptDesigner.CreateDataSet(_dtList, "SupplierList", False, "")
        xrPrn.ShowPreview()

    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Uses the first entry of the installed printers list as the target printer.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockCommissionLevelList)
        ' The manage dialog opens only when at least one stored layout of this report type exists;
        ' otherwise the click does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlgMng As dlgRptSelect
            dlgMng = New dlgRptSelect()
            dlgMng._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockCommissionLevelList
            dlgMng._dsXmlSto = dsXmlSto
            dlgMng._Action = dlgRptSelect.enumAction.Manage
            If dlgMng.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End If
    End Sub

    Sub InitList()

        _dtList = New DataTable()

        _gcClass = New clsGcClass(gcList, Me.Name, "TStoCommLvl", "", "")
        InitVal()

    End Sub

    Private Sub InitVal()
        ' btExport_Click matches cbExport.Text against these exact strings, so a change here needs
        ' the same change there.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
    End Sub

    Private Sub DispDetail(ByVal id As Integer)
        Dim sSQL As String
        Dim hField As Hashtable
        ' GetField puts field names into hField as keys and extra column names into ctColumn, and
        ' both are appended to the select list.
        Dim ctColumn As List(Of String) = New List(Of String)

        hField = New Hashtable
        clsSQLColumn.GetField("TStoCommLvl", hField, Me.Name, ctColumn, Nothing)
        Dim sFld As String = ""

        '// SELECT
        For i As Integer = 0 To hField.Count - 1
            If sFld <> "" Then
                sFld = sFld & ", "
            End If
            sFld += " " & (hField.Keys(i)) & ""
        Next

        For iCount As Integer = 0 To ctColumn.Count - 1
            If sFld <> "" Then
                sFld &= ", "
            End If
            sFld &= " " & ctColumn(iCount) & ""
        Next

        ' With _nBchid 5 and id 12 the query ends "FROM TStoCommLvl where bchid=5 AND
        ' stocommlvlid=12".
        sSQL = " SELECT " & sFld & "  FROM TStoCommLvl where bchid=" & _nBchid

        If id > 0 Then
            sSQL &= " AND stocommlvlid=" & id
        End If

        ' _dtList is reused across calls rather than recreated.
        Call mdSQLFillData(sSQL, _dtList, Nothing)

        ' The data source is set only on the first call; later calls change the same bound table
        ' in place.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If

    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' An empty list exports nothing, and a cbExport text matching none of the five choices
        ' falls through every branch without writing a file.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim sfile As String
        Dim saveFile As New SaveFileDialog
        If cbExport.Text = "CSV" Then
            saveFile.RestoreDirectory = False
            saveFile.DefaultExt = "*.csv"
            saveFile.Filter = "CSV File|*.csv"
            ' Cancel leaves without writing; the dialog is owned by the form's owner.
            If saveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                sfile = saveFile.FileName
                gcList.ExportToCsv(sfile)
            End If
        ElseIf cbExport.Text = "PDF" Then
            saveFile.RestoreDirectory = False
            saveFile.DefaultExt = "*.PDF"
            saveFile.Filter = "PDF File|*.PDF"
            If saveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                sfile = saveFile.FileName
                gcList.ExportToPdf(sfile)
            End If
        ElseIf cbExport.Text = "Text" Then
            saveFile.RestoreDirectory = False
            saveFile.DefaultExt = "*.TXT"
            saveFile.Filter = "TXT File|*.TXT"
            If saveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                sfile = saveFile.FileName
                gcList.ExportToText(sfile)
            End If
        ElseIf cbExport.Text = "XLS" Then
            saveFile.RestoreDirectory = False
            saveFile.DefaultExt = "*.XLS"
            saveFile.Filter = "XLS File|*.XLS"
            If saveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                sfile = saveFile.FileName
                gcList.ExportToXls(sfile)
            End If
        ElseIf cbExport.Text = "XLSX" Then
            saveFile.RestoreDirectory = False
            saveFile.DefaultExt = "*.XLSX"
            saveFile.Filter = "XLSX File|*.XLSX"
            If saveFile.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                sfile = saveFile.FileName
                gcList.ExportToXlsx(sfile)
            End If
        End If
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        ' Same branch rule that hid the buttons at load.
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            Dim frmStoCommLvl As New dlgStoCommLvlInfo
            ' An _nId of 0 opens the dialog for a new record; on OK, whatever _nId then holds is
            ' passed to DispDetail, so only that record is queried.
            frmStoCommLvl._nId = 0
            If frmStoCommLvl.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Call DispDetail(frmStoCommLvl._nId)
            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            Dim frmStoCommLvl As dlgStoCommLvlInfo
            Dim frmRow As DataRow

            ' Only the first selected row is edited, even when several rows are selected.
            If gvList.SelectedRowsCount = 0 Then Exit Sub

            frmRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
            frmStoCommLvl = New dlgStoCommLvlInfo
            frmStoCommLvl._nId = frmRow("stocommlvlid")

            If frmStoCommLvl.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The old row is removed before the reload so the record is not listed twice;
                ' focus then moves to the last data row.
                _dtList.Rows.Remove(frmRow)
                Call DispDetail(frmStoCommLvl._nId)
                gvList.FocusedRowHandle = gvList.DataRowCount - 1
            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            Dim frmRow As DataRow
            Dim dtbListData As DataTable
            Dim nId As Integer
            Dim sCode As String
            Dim sSQL As String = ""
            Dim sSQLRem As String = ""

            ' The confirmation is asked before the selection is checked.
            If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisRecord", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical) = MsgBoxResult.No Then Exit Sub

            dtbListData = New DataTable()
            If gvList.SelectedRowsCount = 0 Then Exit Sub
            frmRow = gvList.GetDataRow(gvList.GetSelectedRows(0))
            nId = frmRow("stocommlvlid")
            sCode = ""

            Call mdWait(True)

            ' The batch counts TStoItmAcc rows that reference the id; if there are any, it returns
            ' the localized in-use text and stops, otherwise it deletes the record and returns 1.
            sSQL &= " declare @id int " & vbCrLf
            sSQL &= " declare @Count int " & vbCrLf
            sSQL &= " select @id=" & nId & vbCrLf
            sSQL &= " select @Count=(Select count(*) From TStoItmAcc Where stocommlvlid=@id) " & vbCrLf
            ' The message passes through mdSQLMkStr before it is placed inside the N'' literal.
            sSQL &= " if @Count>0 BEGIN select N'" & mdSQLMkStr(mdGetLangString("Global", "ItemAlreadyInUseCannotDelete", "")) & "' RETURN END " & vbCrLf
            sSQL &= " delete from TStoCommLvl where stocommlvlid=@id " & vbCrLf
            sSQL &= " select 1 " & vbCrLf

            Dim oRet As Object
            oRet = mdSQLTransEndRet(sSQL)

            ' An integer above 0 removes the row locally without a new query; a non-integer
            ' result, such as the in-use text, is shown as the message.
            If TypeOf (oRet) Is Integer Then
                If oRet > 0 Then
                    Call _dtList.Rows.Remove(frmRow)
                Else
                    MsgBox(mdGetLangString("Global", "SQLInternelError", ""), MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(oRet, MsgBoxStyle.Exclamation)
            End If

            Call mdWait(False)
        Else
            Exit Sub
        End If
    End Sub

End Class
