' Shows the current branch's supplier rows from TCstSpr in a grid and lets the user add, edit,
' delete, export and print them. InitList creates the DataTable _dtList, which is the grid's data
' source, and DispDetail fills it. Add and edit reload only the affected row by id, and delete
' removes the row in place. The design and print paths pass _dtList to clsRptDesigner under the
' same dataset name. At head office (gnBchid 9999), the load step fills _dtGrpEdit, and the delete
' step needs it.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports.UI

Public Class frmSprList

    ''' <summary>
    ''' Grid data source. InitList creates it, DispDetail fills it, and the report and export
    ''' buttons check it before running.
    ''' </summary>
    Private _dtList As DataTable
    Private _gcClass As clsGcClass
    ''' <summary>
    ''' Copied from gnBchid at load and used as the branch filter in every query on this form.
    ''' </summary>
    Private _nBchid As Integer

    ''' <summary>
    ''' Holds the branch ids that a head-office delete removes the supplier from. It is filled only
    ''' when gnBchid is 9999.
    ''' </summary>
    Private _dtGrpEdit As DataTable

    Private Sub frmSalesReport_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        mdChgCulture(Me, GetType(frmSprList))


        ' Only branch 0 and head office 9999 may add or delete. The click handlers check the same
        ' rule again.
        If gnBchid <> 9999 And gnBchid <> 0 Then
            btAdd.Visible = False
            btDel.Visible = False
        End If

        If gnBchid = 9999 Then
            Dim sql As String

            ' The alias bchid lets the delete loop read Item("bchid") from these rows.
            sql = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"

            _dtGrpEdit = New System.Data.DataTable
            mdSQLFillData(sql, _dtGrpEdit, Nothing)
        End If

        _nBchid = gnBchid
        ' InitList must run first because it creates the _dtList that DispDetail fills.
        InitList()

        ' An id of 0 adds no cstsprid filter, so every supplier of the branch is loaded.
        DispDetail(0)

        ' And keeps only the permission bit. A nonzero result converts to True, so the control is
        ' shown only when that flag is set in glUsrRptLevel.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport)
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport)
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport)
    End Sub

    Private Sub btReportDesign_Click(sender As Object, e As EventArgs) Handles btReportDesign.Click
        Dim _RptDesigner As clsRptDesigner

        ' The check uses columns, not rows, so a list with columns but no rows can still be
        ' designed.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        _RptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSupplierList, 0)

        If _RptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If

        ' The dataset name SupplierList matches the one used in print, so a layout designed here
        ' binds to the same fields when printed.
        _RptDesigner.Run(clsRptDesigner.CreateDataSet(_dtList, "SupplierList", False, ""))


    End Sub

    Private Sub btReportPrint_Click(sender As Object, e As EventArgs) Handles btReportPrint.Click

        Dim _RptDesigner As clsRptDesigner
        Dim objRpt As DevExpress.XtraReports.UI.XtraReport

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        _RptDesigner = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSupplierList, 0)

        If _RptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If

        objRpt = _RptDesigner.LoadRpt

        objRpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "SupplierList", False, "")
        objRpt.ShowPreview()

    End Sub

    Private Sub printingSystem_StartPrint(sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends the job to the first entry in the installed-printer list. Indexing entry 0 raises
        ' an exception when no printer is installed.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        Dim _dsXmlSto As dsXmlSto

        _dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptSupplierList)

        ' If no stored layouts of this report type exist, the manage dialog is not opened.
        If _dsXmlSto.Tables("TXmlSto").Rows.Count <= 0 Then
            Exit Sub
        End If


        Dim dlg As dlgRptSelect
        dlg = New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptSupplierList
        dlg._dsXmlSto = _dsXmlSto
        dlg._Action = dlgRptSelect.enumAction.Manage
        If dlg.ShowDialog(Me) = DialogResult.Cancel Then
            Return
        End If

    End Sub

    Sub InitList()

        _dtList = New System.Data.DataTable

        gcList.DataSource = _dtList

        _gcClass = New clsGcClass(gcList, Me.Name, "TCstSpr", "", "")

        InitVal()

    End Sub

    ''' <summary>
    ''' btExport matches cbExport.Text against these exact strings, so renaming one here disables
    ''' that format.
    ''' </summary>
    Private Sub InitVal()
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
    End Sub

    Private Sub DispDetail(id As Integer)
        Dim sWriter, sWhere As String


        ''hashtable of fields
        Dim _Col As New Hashtable
        Dim _lstField As New List(Of String)

        ' GetField supplies column names in two collections, the hashtable keys and the list. Both
        ' are joined into the SELECT list, keys first.
        GetField("TCstSpr", _Col, Me.Name, _lstField, Nothing)

        sWriter = ""

        ' For keys a and b and list entry c, sWriter becomes " a" then " a,  b" then " a,  b,  c".
        ' Hashtable key order is not defined, so column order may vary.
        For i As Integer = 0 To _Col.Count - 1
            If sWriter <> "" Then
                sWriter = sWriter & ", "
            End If

            sWriter += " " & _Col.Keys(i) & ""

        Next

        For jLoop As Integer = 0 To _lstField.Count - 1
            If sWriter <> "" Then
                sWriter = sWriter & ", "
            End If

            sWriter = sWriter + " " + _lstField(jLoop) + ""

        Next

        sWhere = " SELECT " + sWriter + "  FROM TCstSpr where cstsprIsCst=0 and bchid=" & (_nBchid)

        ' A positive id loads just that one supplier into the existing table. Add and edit use
        ' this to bring in only the changed row.
        If id > 0 Then

            sWhere = sWhere & " AND cstsprid=" & (id)

        End If

        mdSQLFillData(sWhere, _dtList, Nothing)

    End Sub

    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        ' An empty list opens no dialog.
        If _dtList.Rows.Count = 0 Then Exit Sub

        Dim sfile As String
        Dim dia_open As New SaveFileDialog


        ' Each branch sets the extension and filter, then calls the matching grid export. Text
        ' matching none of the five formats does nothing.
        If cbExport.Text = "CSV" Then
            dia_open.RestoreDirectory = False
            dia_open.DefaultExt = "*.csv"
            dia_open.Filter = "CSV File|*.csv"


            If dia_open.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sfile = dia_open.FileName
            gcList.ExportToCsv(sfile)


        ElseIf cbExport.Text = "PDF" Then

            dia_open.RestoreDirectory = False
            dia_open.DefaultExt = "*.PDF"
            dia_open.Filter = "PDF File|*.PDF"

            If dia_open.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sfile = dia_open.FileName
            gcList.ExportToPdf(sfile)

        ElseIf cbExport.Text = "Text" Then

            dia_open.RestoreDirectory = False
            dia_open.DefaultExt = "*.TXT"
            dia_open.Filter = "TXT File|*.TXT"

            If dia_open.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sfile = dia_open.FileName
            gcList.ExportToText(sfile)
        ElseIf cbExport.Text = "XLS" Then

            dia_open.RestoreDirectory = False
            dia_open.DefaultExt = "*.XLS"
            dia_open.Filter = "XLS File|*.XLS"

            If dia_open.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sfile = dia_open.FileName
            gcList.ExportToXls(sfile)

        ElseIf cbExport.Text = "XLSX" Then

            dia_open.RestoreDirectory = False
            dia_open.DefaultExt = "*.XLSX"
            dia_open.Filter = "XLSX File|*.XLSX"

            If dia_open.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sfile = dia_open.FileName
            gcList.ExportToXlsx(sfile)

        End If

    End Sub

    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click

        If gnBchid = 9999 Or gnBchid = 0 Then

            Dim dlog As New dlgSprInfo

            ' An id of 0 opens the dialog for a new supplier. After OK, the dialog's _id is the id
            ' that gets loaded into the list.
            dlog._id = 0
            If dlog.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            DispDetail(dlog._id)


        End If
    End Sub

    Private Sub btDel_Click(sender As Object, e As EventArgs) Handles btDel.Click

        If gnBchid = 9999 Or gnBchid = 0 Then
            ' The confirmation comes before the selection check, so the user is asked even when no
            ' row is selected.
            If (MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisSupplier", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.No) Then
                Exit Sub
            End If

            Dim dr As DataRow
            Dim dt As New DataTable
            Dim uid As Integer

            If gvList.SelectedRowsCount = 0 Then Exit Sub

            dr = gvList.GetDataRow(gvList.GetSelectedRows(0))
            uid = dr.Item("cstsprid")

            Dim myProc As String = ""

            Dim sRet As Object

            Dim sSQL As String
            Dim sWhere As String = ""

            sSQL = ""
            sWhere = ""

            mdWait(True)

            ' Builds one SQL batch. If the supplier appears in TStoTrans or TGdRcvHdr for this
            ' branch, the batch selects a message string and returns. Otherwise it deletes and
            ' ends with select 1.
            sWhere += " declare @usrid int " & vbCrLf
            sWhere += " declare @Count int " & vbCrLf

            sWhere += " select @usrid=" & (uid) & vbCrLf

            sWhere += " select @Count=(Select count(*) From TStoTrans Where stotransSprid=@usrid and bchid=" & (_nBchid) & ") " & vbCrLf
            sWhere += " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdGetLangString(Me.Name, "NameAlreadyExist", "Supplier Already In Use. Cannot Delete."))) & "' RETURN END " & vbCrLf

            sWhere += " select @Count=(Select count(*) From TGdRcvHdr Where Sprid=@usrid and bchid=" & (_nBchid) & ") " & vbCrLf
            sWhere += " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdGetLangString(Me.Name, "NameAlreadyExist", "Supplier Already In Use. Cannot Delete."))) & "' RETURN END " & vbCrLf

            ' At head office, one delete is added per branch id in _dtGrpEdit, and
            ' mdDBUpdateChangeTable is called with that branch id. Other branches delete only
            ' their own row.
            If _nBchid = 9999 Then

                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    sWhere += " delete from TCstSpr where cstsprid=@usrid and bchid=" & (_dtGrpEdit.Rows(i).Item("bchid")) & vbCrLf

                    mdDBUpdateChangeTable(sWhere, "TCstSpr", _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                sWhere += " delete from TCstSpr where cstsprid=@usrid and bchid=" & (_nBchid) & vbCrLf

            End If

            sWhere += " select 1 " & vbCrLf

            sRet = mdSQLTransEndRet(sWhere)

            ' An Integer result means the batch reached select 1, so a value above 0 removes the
            ' row from the grid. Any other result is the in-use message and is shown as is.
            If TypeOf sRet Is Integer Then
                If sRet > 0 Then
                    _dtList.Rows.Remove(dr)
                Else
                    MsgBox(mdGetLangString("Global", "SQLInternelError", ""), MsgBoxStyle.Exclamation)
                End If

            Else
                MsgBox(sRet, MsgBoxStyle.Exclamation)
            End If

            mdWait(False)

        End If

    End Sub

    Private Sub btEdit_Click(sender As Object, e As EventArgs) Handles btEdit.Click
        Dim dlog As New dlgSprInfo

        If gvList.SelectedRowsCount = 0 Then Exit Sub

        Dim dr As DataRow = gvList.GetDataRow(gvList.GetSelectedRows(0))

        dlog._id = dr("cstsprid")

        If dlog.ShowDialog(Me) = DialogResult.OK Then

            ' The old row is removed before the reload, so the list holds one copy. DispDetail
            ' adds the new copy at the end, so focus moves to the last row.
            _dtList.Rows.Remove(dr)

            DispDetail(dlog._id)

            gvList.FocusedRowHandle = gvList.DataRowCount - 1

        End If

    End Sub

    Private Sub frmSalesReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Disposing once and clearing the field stops a second FormClosing from disposing it
        ' again.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub
End Class
