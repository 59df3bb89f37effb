' Shows one member's TCstPym payment rows in a grid and lets the user print them through a stored
' report layout, design or manage that layout, or export the grid to a file. Choosing a member
' sets _nCstid and calls DoSch_TransAll, which builds a column list through clsSQLColumn, refills
' the shared _dtList and then fills its TypeStr column in LVRefreshHeader. Load must run first,
' because it picks _szConString and then calls InitList, which creates _dtList and the clsGcClass
' helper that the query and export paths rely on. ReportDataSet wraps a copy of _dtList with
' company and header tables for printing and designing.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports mPosBack.mdRptFile
Imports DevExpress.XtraEditors.Controls
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports DevExpress.Export
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports mPosBack.frmSlsItemReport

Public Class frmMemberTransactionHistory
    ''' <summary>
    ''' Grid rows for the current member. InitList defines only TypeStr, and LVRefreshHeader reads
    ''' cstpymType from each row, so the query must return that column.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Created in InitList with the chosen connection string and released when the form closes.
    ''' </summary>
    Private _gcClass As clsGcClass
    Private _szConString As String

    ''' <summary>
    ''' Zero means no member is chosen, and DoSch_TransAll then empties the list instead of
    ''' querying.
    ''' </summary>
    Private _nCstid As Int32 = 0

    Private Sub frmSalesReport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the field after Dispose makes a repeated closing event skip the helper.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        mdTools.mdChgCulture(Me, GetType(frmMemberTransactionHistory))

        ' Under POS_MSSG or DepositPoint, branch id 0 or 9999 uses the local connection and any
        ' other branch, such as 5, uses the cloud server.
        If gStartUpType = enumStartUpType.POS_MSSG OrElse (gModuleType And enumModuleType.DepositPoint) <> 0 Then
            If gnBchid = 0 OrElse gnBchid = 9999 Then
                _szConString = mdGetSQLConnectString()
            Else
                _szConString = mdGetCloudSvrSQLConnectString()
            End If
        ElseIf clsKeyCode.GetKeyCode = "AhF7R4" Then
            _szConString = mdGetCloudSvrSQLConnectString()
        Else
            ' A DebitCard module uses the cloud only when CustomerCentralized is also set;
            ' otherwise it uses the local connection.
            If (gModuleType And enumModuleType.DebitCard) <> 0 Then
                If (gModuleType And enumModuleType.CustomerCentralized) <> 0 Then
                    _szConString = mdGetCloudSvrSQLConnectString()
                Else
                    _szConString = mdGetSQLConnectString()
                End If
            Else
                _szConString = mdGetSQLConnectString()
            End If
        End If
        ' Must come after the connection string is set, because InitList passes _szConString to
        ' clsGcClass.
        InitList()

        ' Each button shows only when its bit is set in glUsrRptLevel; the export label, combo and
        ' button share one bit.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0&
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0&
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0&
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0&
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0&
    End Sub

    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim szSQL As String
        szSQL = ""
        ' Doubling single quotes lets the user name sit inside a SQL string literal.
        szSQL += " Select *, GETDATE() as Now, '" + Replace(glUsrName, "'", "''") + "' as UserLogon from TCompany ; " + vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' Naming by index assumes the fill returned the company query as the first table.
        ds.Tables(0).TableName = "TCompany"

        ' A copy is added, so the report never holds the grid's live table.
        ds.Tables.Add(_dtList.Copy())
        ds.Tables(1).TableName = "ItemTransactionList"

        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("SummaryReportName")
        ds.Tables("ReportInfo").Columns.Add("DetailReportName")
        ds.Tables("ReportInfo").Columns.Add("SearchingDate")

        dr = ds.Tables("ReportInfo").NewRow
        dr("SummaryReportName") = "Member Transaction Report"
        dr("DetailReportName") = "Member Transaction Report"
        ' Today's date is formatted day/month/year.
        dr("SearchingDate") = "As At " & Format(Now(), "dd/MM/yyyy")
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds
    End Function

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim design As clsRptDesigner

        ' Checks columns, not rows: TypeStr always exists after InitList, so designing is allowed
        ' even with an empty list.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Name, "NoItemTodesign", "No Item to design"), vbExclamation)
            Exit Sub
        End If

        ' Design and print both use the TypeRptSalesItemReport store with id 0, so they share
        ' their layouts with that store type.
        design = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesItemReport, 0)
        If Not design.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        design.Run(ReportDataSet())

    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim Rpt As XtraReport
        Dim design As clsRptDesigner

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Name, "NoItemToPrint", "No Item to Print"), vbExclamation)
            Exit Sub
        End If

        design = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptSalesItemReport, 0)
        If Not design.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        ' Each preview binds a freshly built DataSet, so it shows the rows loaded at the moment of
        ' printing.
        Rpt = design.LoadRpt
        Rpt.DataSource = ReportDataSet()
        Rpt.ShowPreview()
    End Sub


    Private Sub printingSystem_StartPrint(sender As System.Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dlgReportSelect As dlgRptSelect
        Dim dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptSalesItemReport)

        ' The manage dialog opens only when at least one stored layout exists; otherwise the click
        ' does nothing.
        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            dlgReportSelect = New dlgRptSelect
            dlgReportSelect._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptSalesItemReport
            dlgReportSelect._dsXmlSto = dsXmlSto
            dlgReportSelect._Action = dlgRptSelect.enumAction.Manage
            If dlgReportSelect.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

    End Sub

    Public Sub InitList()
        Dim gcCol As DevExpress.XtraGrid.Columns.GridColumn

        _dtList = New DataTable()
        ' TypeStr is added before clsGcClass is built, so the grid shows it beside the columns the
        ' helper adds.
        _dtList.Columns.Add("TypeStr", Type.GetType("System.String"))

        gcCol = gvList.Columns.AddField("TypeStr")
        gcCol.FieldName = "TypeStr"
        gcCol.Caption = mdTools.mdGetLangString(Name, "Type", "")
        gcCol.Visible = True

        _gcClass = New clsGcClass(gcList, Name, "TCstPym", "", _szConString)
        ' Totals are added only for columns the helper actually created, shown as currency with
        ' two decimals.
        If gvList.Columns.ColumnByFieldName("cstpymPay") IsNot Nothing Then
            gvList.Columns.Item("cstpymPay").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cstpymPay", "{0:c2}")
        End If

        If gvList.Columns.ColumnByFieldName("cstpymDeposit") IsNot Nothing Then
            gvList.Columns.Item("cstpymDeposit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cstpymDeposit", "{0:c2}")
        End If

        InitVal()

    End Sub

    ''' <summary>
    ''' Each call appends five entries; their texts must match the strings btExport_Click compares
    ''' against.
    ''' </summary>
    Private Sub InitVal()
        ' Adding items manually  
        cbExport.Properties.Items.Add("CSV")

        cbExport.Properties.Items.Add("PDF")

        cbExport.Properties.Items.Add("Text")

        cbExport.Properties.Items.Add("XLS")

        cbExport.Properties.Items.Add("XLSX")

        ' With typing disabled, cbExport.Text can only be a listed entry or empty.
        cbExport.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

    End Sub
    Private Sub DoSch_TransAll()
        Dim szFieldLst As Hashtable
        Dim szOrderLst As List(Of String)
        Dim szFldStr As String
        Dim szSQL As String
        Dim i As Int32
        Dim szWhere As String
        Dim bLoaded As Boolean

        szWhere = ""

        If _nCstid = 0 Then
            If _dtList.Rows.Count > 0 Then
                _dtList.Clear()
            End If
            Exit Sub
        Else
            ' _nCstid is an integer, so it is appended to the SQL directly.
            szWhere += " cstid=" & _nCstid
        End If

        szFieldLst = New Hashtable
        szOrderLst = New List(Of String)()
        ' Fills the hashtable with field names as keys and szOrderLst with further columns.
        clsSQLColumn.GetField("TCstPym", szFieldLst, Name, szOrderLst, Nothing)

        szFldStr = ""
        ' Hashtable keys come first in hashtable enumeration order, then the order list; keys a, b
        ' and list c give " a,  b,  c".
        For i = 0 To szFieldLst.Count - 1
            If szFldStr <> "" Then
                szFldStr += ", "
            End If
            szFldStr += " " & szFieldLst.Keys(i) & ""
        Next

        For i = 0 To szOrderLst.Count - 1
            If szFldStr <> "" Then
                szFldStr += ", "
            End If

            szFldStr += " " + szOrderLst.Item(i) + ""
        Next
        ' With _nCstid 42 the query ends "where  cstid=42 Order by cstpymCreateDate desc", newest
        ' rows first.
        szSQL = "select " & szFldStr & " from TCstPym where {0} Order by cstpymCreateDate desc"
        szSQL = String.Format(szSQL, szWhere)

        mdUtil.mdWait(True)
        ' Clearing before the fill drops the previous member's rows even if the load then fails.
        _dtList.Clear()

        ' A failed fill is logged and shown to the user. bLoaded stays False, so the list remains cleared and no
        ' grid or header update happens for this load.
        bLoaded = False
        Using conn As New clsSQLConn(_szConString)
            Try
                conn.FillData(szSQL, _dtList, Nothing)
                bLoaded = True
            Catch ex As Exception
                clsCommon.LogException("DoSch_TransAll - Load TCstPym", ex)
                MsgBox(mdTools.mdGetLangString(Name, "LoadFailed", "Failed to load transactions") & vbCrLf & ex.Message, vbExclamation)
            End Try
        End Using

        If bLoaded Then
            LVRefreshHeader()
            ' The grid is bound on the first successful load only; later loads refill the same
            ' table in place.
            If gcList.DataSource Is Nothing Then
                gcList.DataSource = _dtList
            End If
        End If
        ' Runs on success and failure alike, since the exception is caught above.
        mdUtil.mdWait(False)

    End Sub

    Private Sub LVRefreshHeader()
        Dim i As Int32

        ' Codes map as 1 Opening, 2 Deposit, 4 Spend, and any other value, such as 3, Void.
        For i = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(i).Item("cstpymType") = 1 Then
                _dtList.Rows(i).Item("TypeStr") = "Opening"
            ElseIf _dtList.Rows(i).Item("cstpymType") = 2 Then
                _dtList.Rows(i).Item("TypeStr") = "Deposit"
            ElseIf _dtList.Rows(i).Item("cstpymType") = 4 Then
                _dtList.Rows(i).Item("TypeStr") = "Spend"
            Else
                _dtList.Rows(i).Item("TypeStr") = "Void"
            End If
        Next
    End Sub

    Private Sub btCustomer_Click(sender As System.Object, e As System.EventArgs) Handles btCustomer.Click
        Dim dlgCst As dlgCstListSel

        dlgCst = New dlgCstListSel
        ' Cancel leaves the current member and list unchanged.
        If dlgCst.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtCustName.Text = dlgCst._szCstName
            _nCstid = dlgCst._id
            DoSch_TransAll()
        End If
    End Sub

    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        ' Reloads for the current member; with none chosen it just empties the list.
        DoSch_TransAll()
    End Sub

    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim dlgExport As SaveFileDialog
        Dim szFilePath As String

        ' An empty list exits silently without a dialog.
        If _dtList.Rows.Count = 0 Then
            Exit Sub
        End If

        dlgExport = New System.Windows.Forms.SaveFileDialog
        ' Each branch exports from gcList, so the file follows the grid's columns; empty combo
        ' text matches no branch and does nothing.
        If cbExport.Text = "CSV" Then
            dlgExport.RestoreDirectory = False
            dlgExport.DefaultExt = "*.csv"
            dlgExport.Filter = "CSV File|*.csv"

            ' The save dialog is owned by this form's owner; Cancel aborts without writing.
            If dlgExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szFilePath = dlgExport.FileName
            gcList.ExportToCsv(szFilePath)
        ElseIf cbExport.Text = "PDF" Then
            dlgExport.RestoreDirectory = False
            dlgExport.DefaultExt = "*.PDF"
            dlgExport.Filter = "PDF File|*.PDF"

            If dlgExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szFilePath = dlgExport.FileName
            gcList.ExportToPdf(szFilePath)
        ElseIf cbExport.Text = "Text" Then
            dlgExport.RestoreDirectory = False
            dlgExport.DefaultExt = "*.TXT"
            dlgExport.Filter = "TXT File|*.TXT"

            If dlgExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szFilePath = dlgExport.FileName
            gcList.ExportToText(szFilePath)
        ElseIf cbExport.Text = "XLS" Then
            dlgExport.RestoreDirectory = False
            dlgExport.DefaultExt = "*.XLS"
            dlgExport.Filter = "XLS File|*.XLS"

            If dlgExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szFilePath = dlgExport.FileName
            gcList.ExportToXls(szFilePath)
        ElseIf cbExport.Text = "XLSX" Then
            dlgExport.RestoreDirectory = False
            dlgExport.DefaultExt = "*.XLSX"
            dlgExport.Filter = "XLSX File|*.XLSX"

            If dlgExport.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szFilePath = dlgExport.FileName
            gcList.ExportToXlsx(szFilePath)
        End If
    End Sub
End Class
