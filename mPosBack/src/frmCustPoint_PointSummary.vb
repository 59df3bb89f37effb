' Lists customers with the loyalty points they gained and spent in a chosen date range, and lets
' the user print, design or export that list. Load runs InitList, which creates the empty _dtList,
' the grid columns and the filter controls. DoSch_TransAll builds one SQL batch from those
' filters, refills _dtList and binds it to gcList the first time. The print and design handlers
' wrap a copy of _dtList in a report DataSet, and export writes the grid itself. The report
' handlers need a search to have run first, because _dtList has no columns until the first fill.
Imports DevExpress.XtraGrid
Imports System.IO
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraReports.UI

''' <summary>
''' Form holding the point summary grid; all its state lives in the three fields below and in the
''' filter controls.
''' </summary>
Public Class frmCustPoint_PointSummary

    ''' <summary>
    ''' Rows of the last search; created empty in InitList, then cleared and refilled by each search
    ''' while staying bound to gcList.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Grid helper created in InitList and released when the form closes.
    ''' </summary>
    Private _gcClass As clsGcClass
    Private _szConString As String

    ''' <summary>
    ''' Disposes the grid helper once and clears the field so a second close does nothing.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmMemberTransactionHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Culture is applied before InitList so the captions it reads come from the current
        ' language.
        mdTools.mdChgCulture(Me, GetType(frmCustPoint_PointSummary))

        ' Builds the columns and filter defaults before any permission check or search can touch
        ' _dtList.
        Call InitList()

        'If use DevExpress Report do this else no need , remark it 
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        ' glUsrRptLevel is a bit mask; each button shows only when its own bit is set, so a level
        ' holding just the design bit shows Design and hides Manage and the export controls.
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0

        ' The export label, format list and button share one permission bit, so they appear or
        ' hide together.
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    ''' <summary>
    ''' Packs three tables for the report: company details at index 0, the item list at index 1 and
    ''' a one-row ReportInfo table with titles and the date range.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim dsRpt As New DataSet
        Dim szSQL As String
        Dim drReport As DataRow
        'If use DevExpress Report do this else no need , remark it 
        szSQL = ""
        ' The user name is put inside a SQL string literal, so each single quote is doubled to
        ' keep it as text; GETDATE and the user name are added to every company row for the report
        ' header.
        szSQL += " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, dsRpt, Nothing)
        dsRpt.Tables(0).TableName = "TCompany"

        ' A copy is added so the report gets its own snapshot and _dtList is not placed in this
        ' DataSet while it still feeds the grid.
        dsRpt.Tables.Add(_dtList.Copy)
        dsRpt.Tables(1).TableName = "ItemList"

        'If use DevExpress Report do this else no need , remark it 
        dsRpt.Tables.Add("ReportInfo")
        ' ReportInfo columns are untyped strings, so the date range is preformatted here.
        dsRpt.Tables("ReportInfo").Columns.Add("SummaryReportName")
        dsRpt.Tables("ReportInfo").Columns.Add("DetailReportName")
        dsRpt.Tables("ReportInfo").Columns.Add("SearchingDate")
        drReport = dsRpt.Tables("ReportInfo").NewRow
        drReport("SummaryReportName") = "Member Point Summary Report"
        drReport("DetailReportName") = "Member Point Summary Report"
        ' With 1 March to 31 March picked, this gives "From Date 01/03/2024 To 31/03/2024" style
        ' text in dd/MM/yyyy order.
        drReport("SearchingDate") = "From Date " & Format(dpFrom.Value, "dd/MM/yyyy") & " To " & Format(dpTo.Value, "dd/MM/yyyy")
        dsRpt.Tables("ReportInfo").Rows.Add(drReport)
        Return dsRpt

    End Function

    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        ' No columns means no search has filled _dtList yet, so there is no field list to design
        ' against.
        If (_dtList.Columns.Count = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Return
        End If


        ' The report type ties the designer to the stored layouts for this summary; the third
        ' argument is passed as 0.
        Dim RptDesigner As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointSummary, 0)


        ' Returns when the user picks no report in the selection dialog.
        If (RptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) = False) Then
            Return
        End If

        ' The designer receives the same DataSet as printing, so designed fields match what print
        ' binds.
        RptDesigner.Run(ReportDataSet)

    End Sub

    ''' <summary>
    ''' Print follows the same path as design, but loads the chosen layout and previews it.
    ''' </summary>
    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        If (_dtList.Columns.Count = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Return
        End If

        'If use DevExpress Report do this else no need , remark it 
        Dim RptDesigner As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptCustPointSummary, 0)

        If (RptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) = False) Then
            Return
        End If

        Dim RepX As DevExpress.XtraReports.UI.XtraReport

        ' Loads the layout picked by SelectReportid and binds it to a freshly built DataSet.
        RepX = RptDesigner.LoadRpt
        RepX.DataSource = ReportDataSet()

        ' Opens a preview; printing is started from the preview window.
        RepX.ShowPreview()

    End Sub


    ''' <summary>
    ''' Sends the print job to the first installed printer, whatever printer was chosen before.
    ''' </summary>
    Private Sub printingSystem_StartPrint(sender As System.Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        ' Loads the stored report layouts of this report type.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptCustPointSummary)

        ' The manage dialog opens only when at least one stored layout exists; otherwise the click
        ' does nothing.
        If (dsXmlSto.Tables("TXmlSto").Rows.Count > 0) Then
            Dim vManage As New dlgRptSelect()
            vManage._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCustPointSummary
            vManage._dsXmlSto = dsXmlSto
            vManage._Action = dlgRptSelect.enumAction.Manage
            If (vManage.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the grid columns in display order, creates the empty _dtList and the grid helper, then
    ''' sets filter defaults through InitVal.
    ''' </summary>
    Public Sub InitList()
        Dim mColumn As DevExpress.XtraGrid.Columns.GridColumn

        ' A new empty table with no columns; its columns come from the first search's result set.
        _dtList = New DataTable


        mColumn = gvList.Columns.AddField("cstActive")
        mColumn.FieldName = "cstActive"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Active", "")
        mColumn.Visible = True

        '---------------------------
        mColumn = gvList.Columns.AddField("LastActiveDate")
        mColumn.FieldName = "LastActiveDate"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "LastActiveDate", "")
        mColumn.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        mColumn.DisplayFormat.FormatString = gszDateTimeShortFormat
        mColumn.Visible = True
        '---------------------------
        If (gnBchid <> 0) Then
            ' The branch name column is added only when gnBchid is non-zero.
            mColumn = gvList.Columns.AddField("bchinfoName")
            mColumn.FieldName = "bchinfoName"
            mColumn.Caption = mdTools.mdGetLangString(Me.Name, "BranchName", "")
            mColumn.Visible = True
        End If
        '---------------------------
        mColumn = gvList.Columns.AddField("CstName")
        mColumn.FieldName = "CstName"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "CustomerName", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstCardNum")
        mColumn.FieldName = "cstCardNum"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "CardNum", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstid")
        mColumn.FieldName = "cstid"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "CustomerID", "")
        mColumn.Visible = False
        '---------------------------
        mColumn = gvList.Columns.AddField("cstTel")
        mColumn.FieldName = "cstTel"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Tel", "")
        mColumn.Visible = True
        '----------------------------
        mColumn = gvList.Columns.AddField("cstSMS")
        mColumn.FieldName = "cstSMS"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "TelSMS", "")
        mColumn.Visible = True
        '----------------------------
        mColumn = gvList.Columns.AddField("cstEmail")
        mColumn.FieldName = "cstEmail"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Email", "")
        mColumn.Visible = True
        '----------------------------
        mColumn = gvList.Columns.AddField("cstAddr1")
        mColumn.FieldName = "cstAddr1"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Address1", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstAddr2")
        mColumn.FieldName = "cstAddr2"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Address2", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstAddr3")
        mColumn.FieldName = "cstAddr3"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Address3", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstAddr4")
        mColumn.FieldName = "cstAddr4"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "City", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstAddr5")
        mColumn.FieldName = "cstAddr5"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Postcode", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstAddr6")
        mColumn.FieldName = "cstAddr6"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "State", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("cstAddr7")
        mColumn.FieldName = "cstAddr7"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Country", "")
        mColumn.Visible = True
        '----------------------------
        mColumn = gvList.Columns.AddField("Credit") 'decimal
        mColumn.FieldName = "Credit"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Credit(-)", "")
        mColumn.Visible = True
        '---------------------------
        mColumn = gvList.Columns.AddField("Debit") 'decimal
        mColumn.FieldName = "Debit"
        mColumn.Caption = mdTools.mdGetLangString(Me.Name, "Debit(+)", "")
        mColumn.Visible = True
        '---------------------------

        _gcClass = New clsGcClass(gcList, Me.Name, "TDummy", "", _szConString)


        If gvList.Columns.ColumnByFieldName("Credit") IsNot Nothing Then
            ' Footer totals of the Credit and Debit columns are shown with the "0" format, so
            ' 1234.6 shows as 1235.
            gvList.Columns("Credit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Credit", "{0:0}")
        End If

        If gvList.Columns.ColumnByFieldName("Debit") IsNot Nothing Then
            gvList.Columns("Debit").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Debit", "{0:0}")
        End If

        ' Runs last, after the columns exist.
        InitVal()

    End Sub

    ''' <summary>
    ''' Sets the date pickers, export formats and filter lists; DoSch_TransAll compares the list
    ''' texts set here, so a changed item text silently drops its filter.
    ''' </summary>
    Private Sub InitVal()
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"

        Dim dtNow As Date

        ' Defaults to the current month: on 15 February 2024 the start is 1 February and the end
        ' is 1 March minus one day, 29 February.
        dtNow = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dtNow
        dpTo.Value = dtNow.AddMonths(1).AddDays(-1)


        ' These texts must match the cbExport.Text checks in btExport_Click exactly.
        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        ' Blocking typing limits the format to the listed items.
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        cbView.Items.Add("ALL")
        cbView.Items.Add("Show Zero Point")
        cbView.Items.Add("Hide Zero Point")
        ' Index 0 is "ALL", which adds no condition in DoSch_TransAll.
        cbView.SelectedIndex = 0

        cbStatus.Items.Add("ALL")
        cbStatus.Items.Add("Active")
        cbStatus.Items.Add("Inactive")
        cbStatus.SelectedIndex = 0

        cbCompany.Items.Add("ALL")
        cbCompany.Items.Add("Northwind")
        cbCompany.Items.Add("Eastgate")
        cbCompany.SelectedIndex = 0

        ' The company picker shows only when GetKeyCode returns this one value, the same check
        ' DoSch_TransAll uses before it applies the company filter.
        If clsKeyCode.GetKeyCode() = "Fg4weR" Then
            lbCompany.Visible = True
            cbCompany.Visible = True
        Else
            lbCompany.Visible = False
            cbCompany.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Builds and runs the summary query from the filters, then refreshes _dtList and the grid.
    ''' </summary>
    Private Sub DoSch_TransAll()
        Dim xCmd, szSchTxt As String
        Dim xRoot As String
        ' Placeholder {0} is the point row condition repeated in each correlated subquery on
        ' TCstPoint a; {1} is the WHERE clause on the temp table. ISNULL makes customers without
        ' rows in the range show 0 points, while their LastActiveDate stays NULL. The results go
        ' to #tmp first so the outer filter can test the Debit and Credit aliases as plain
        ' columns.
        xRoot = <a><![CDATA[
SELECT  TCst.cstActive, TCst.cstid, TCst.cstDispName AS CstName, TCst.cstCardNum, TCst.cstTel, TCst.cstSMS, TCst.cstEmail,
        TCst.cstAddr1, TCst.cstAddr2, TCst.cstAddr3, TCst.cstAddr4, TCst.cstAddr5, TCst.cstAddr6, TCst.cstAddr7, TCst.cstType,
		ISNULL((SELECT SUM(cstpointDebit) FROM TCstPoint as a WHERE TCst.cstid=a.cstid and TCst.bchid=a.bchid AND {0}),0) as Debit,
		ISNULL((SELECT SUM(cstpointCredit) FROM TCstPoint as a WHERE TCst.cstid=a.cstid and TCst.bchid=a.bchid AND {0}),0) as Credit,
		(SELECT MAX(cstpointCreateDate) FROM TCstPoint as a WHERE TCst.cstid=a.cstid and TCst.bchid=a.bchid AND {0}) as 'LastActiveDate',
        (SELECT bchinfoName FROM TBchInfo as d WHERE TCst.bchid=d.bchinfoid and TCst.bchid=d.bchid) as 'bchinfoName'
INTO	#tmp
FROM    TCst

SELECT * FROM #tmp {1}

DROP TABLE #tmp
     ]]></a>.Value
        Dim szHavingcmd As String = ""
        Dim szFromDate As String = ""

        ' The date condition on cstpointCreateDate comes from the helper given both picker dates.
        szFromDate = "a.cstpointCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)


        ' With the key code matched, the first company option keeps points whose receipt number or
        ' remarks start with ARC, the second those starting with RC; "ALL" adds nothing.
        If clsKeyCode.GetKeyCode() = "Fg4weR" Then
            If cbCompany.Text = "Northwind" Then
                szFromDate = szFromDate & "AND (a.cstpointRcpNo like 'ARC%' OR a.cstpointRemarks like 'ARC%')"
            ElseIf cbCompany.Text = "Eastgate" Then
                szFromDate = szFromDate & "AND (a.cstpointRcpNo like 'RC%' OR a.cstpointRemarks like 'RC%')"
            End If
        End If

        ' szHavingcmd is still empty here, so no AND is added.
        If szHavingcmd <> "" Then szHavingcmd += " AND "

        ' cstType=0 is always added, so the outer query always has a WHERE clause.
        szHavingcmd += "cstType=0 "

        ' "ALL" adds no status condition.
        If cbStatus.Text = "Active" Then
            If szHavingcmd <> "" Then szHavingcmd += " AND "
            szHavingcmd += "cstActive=1 "
        ElseIf cbStatus.Text = "Inactive" Then
            If szHavingcmd <> "" Then szHavingcmd += " AND "
            szHavingcmd += "cstActive=0 "
        End If

        ' Zero means no debit and no credit in the range; Hide and Show are exact opposites, and
        ' "ALL" lists both.
        If cbView.Text = "Hide Zero Point" Then
            If szHavingcmd <> "" Then szHavingcmd += " AND "
            szHavingcmd += "(Debit<>0 OR Credit<>0) "
        ElseIf cbView.Text = "Show Zero Point" Then
            If szHavingcmd <> "" Then szHavingcmd += " AND "
            szHavingcmd += "Debit=0 AND Credit=0 "
        End If

        ' Search text matches card number or display name through the pattern that
        ' mdSQLMakeSearchString returns.
        If (txtSch.Text <> "") Then
            szSchTxt = mdSqlTSql.mdSQLMakeSearchString(txtSch.Text)
            If szHavingcmd <> "" Then szHavingcmd += " AND "
            ' Prefix N marks the literal as Unicode, so names in other scripts can match.
            szHavingcmd = szHavingcmd + "(cstCardNum like N'" & szSchTxt & "' or " &
                  "CstName like N'" & szSchTxt & "') "
        End If

        ' Example result: Active, Hide Zero Point and no text give " WHERE cstType=0  AND
        ' cstActive=1  AND (Debit<>0 OR Credit<>0) ".
        If szHavingcmd <> "" Then szHavingcmd = " WHERE " & szHavingcmd

        xCmd = String.Format(xRoot, szFromDate, szHavingcmd)

        'List is include all member transaction(sales,deposit,refund)
        mdUtil.mdWait(True)

        ' Clearing rather than replacing the table keeps the grid bound to the same object.
        _dtList.Clear()
        ' Sync member mode and local branches read from the cloud; only gnBchid 9999 or 0 read
        ' through the direct connection.
        If mdUseSyncMember() Then 'if using syncmember .... 
            mdSqlComm.mdSQLFillDataByCloud(xCmd, _dtList, Nothing)
        ElseIf gnBchid = 9999 Or gnBchid = 0 Then 'if centralize branch / online version.... 
            mdSqlComm.mdSQLFillData(xCmd, _dtList, Nothing)
        Else 'if using server . local branch 
            mdSqlComm.mdSQLFillDataByCloud(xCmd, _dtList, Nothing)
        End If

        LVRefreshHeader()

        ' The data source is set only on the first search; later searches reuse the bound table.
        If (gcList.DataSource Is Nothing) Then
            gcList.DataSource = _dtList
        End If

        mdUtil.mdWait(False)
    End Sub


    Private Sub LVRefreshHeader()
    End Sub

    ''' <summary>
    ''' Every search button click reruns the full query with the current filters.
    ''' </summary>
    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DoSch_TransAll()
    End Sub

    ''' <summary>
    ''' Writes the grid as shown, with its columns and sorting, in the format picked in cbExport.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim oSave As SaveFileDialog
        Dim oFile As String

        ' Nothing is exported before a search returns rows.
        If _dtList.Rows.Count = 0 Then Return

        oSave = New SaveFileDialog

        ' Each branch sets the matching extension and filter and stops on Cancel; with no format
        ' picked, none matches and nothing happens.
        If cbExport.Text = "CSV" Then
            oSave.RestoreDirectory = False
            oSave.DefaultExt = "*.csv"
            oSave.Filter = "CSV File|*.csv"
            ' The dialog is owned by this form's Owner, not the form itself.
            If oSave.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            oFile = oSave.FileName
            gcList.ExportToCsv(oFile)
        ElseIf cbExport.Text = "PDF" Then
            oSave.RestoreDirectory = False
            oSave.DefaultExt = "*.PDF"
            oSave.Filter = "PDF File|*.PDF"
            If oSave.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            oFile = oSave.FileName
            gcList.ExportToPdf(oFile)

        ElseIf cbExport.Text = "Text" Then
            oSave.RestoreDirectory = False
            oSave.DefaultExt = "*.TXT"
            oSave.Filter = "TXT File|*.TXT"
            If oSave.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            oFile = oSave.FileName
            gcList.ExportToText(oFile)
        ElseIf cbExport.Text = "XLS" Then
            oSave.RestoreDirectory = False
            oSave.DefaultExt = "*.XLS"
            oSave.Filter = "XLS File|*.XLS"
            If oSave.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            oFile = oSave.FileName
            gcList.ExportToXls(oFile)
        ElseIf cbExport.Text = "XLSX" Then
            oSave.RestoreDirectory = False
            oSave.DefaultExt = "*.XLSX"
            oSave.Filter = "XLSX File|*.XLSX"
            If oSave.ShowDialog(Owner) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            oFile = oSave.FileName
            gcList.ExportToXlsx(oFile)
        End If

    End Sub


End Class
