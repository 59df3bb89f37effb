' Lists deposit transactions from the VTrnHdrMapDpst view in a grid, filtered by view type,
' branch, date range and search text, and lets the user print, design, manage or export that list.
' Loading the form sets up the branch picker, builds the list table and grid columns, and fills
' the filter combos. The Search button calls DispDetail, which builds a WHERE clause, refills the
' shared _dtList and, under the deposit-without-items module, derives claim and balance amounts
' through LVRefreshHeader. Printing, design and export all read that table or grid, so they act on
' whatever the last search loaded. Viewing a row opens dlgAxisDeposit; a modal caller gets OK and
' _trnhdrid when the returned record is still a deposit.
Imports DevExpress.XtraReports.UI

Public Class frmAxisDpstList
    ''' <summary>
    ''' Table behind the grid: created in InitList, refilled by DispDetail, and read by the print,
    ''' design and export handlers.
    ''' </summary>
    Dim _dtList As DataTable
    ''' <summary>
    ''' Grid helper bound to gcList in InitList and released when the form closes.
    ''' </summary>
    Dim _gcClass As clsGcClass
    Public _dtSpr As New DataTable
    Public _trnhdrid As Int32 ' the deposit confirmed in dlgAxisDeposit, for the POS screens that open this list as a dialog
    ''' <summary>The stored layouts the list prints through; Deposit Details opens it with the details ones.</summary>
    Public _XmlStoType As clsXmlSto.enumXmlStoType = clsXmlSto.enumXmlStoType.TypeRptAxisDpstList

    ''' <summary>
    ''' The null check skips Dispose when the helper was never created or was already released.
    ''' </summary>
    Private Sub frmSalesReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _gcClass Is Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockItemsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmAxisDpstList))

        ' Only branch 9999 gets the branch picker; its rows come from TBchInfo for that bchid.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Dim drw As DataRow

            mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; ", ds, Nothing)

            ' An "(All)" row with id -1 is placed first so that DispDetail can leave out the
            ' branch filter when it is chosen.
            drw = ds.Tables(0).NewRow
            drw("bchinfoid") = -1
            drw("bchinfoCode") = "(All)"
            drw("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(drw, 0)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"


            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

            ' Starts with the picker set to gnBchid, which is 9999 in this path.
            sluBch.EditValue = gnBchid
        Else
            ' Other branches cannot choose; DispDetail filters on gnBchid itself.
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitList()

        ' Each control is shown only when its bit is set in glUsrRptLevel; the export label, combo
        ' and button all follow the same export bit.
        btReportManage.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0
        btReportDesign.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0
        lbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        cbExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        ' _dtList has no columns until a search fills it, unless InitList added the two amount
        ' columns, so with none there is nothing to lay out.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' _XmlStoType picks the stored layout family, so a caller that changes it before showing
        ' the form designs its own layouts.
        Dim rptClass As New clsRptDesigner(Me, _XmlStoType, 0)

        If Not rptClass.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        ' The designer gets the current list plus a title from GetReportName.
        rptClass.Run(clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, GetReportName))
    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        ' Same guard as design: an unfilled table is refused before any layout is chosen.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim rptClass As New clsRptDesigner(Me, _XmlStoType, 0)
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        If Not rptClass.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        ' Loads the layout chosen in the selection dialog; the data is attached afterwards.
        rpt = rptClass.LoadRpt

        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "StockItemsList", True, GetReportName)
        rpt.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        ' Sends the print job to the first printer in the installed printer list.
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub

    ''' <summary>
    ''' Opens the manage dialog only when at least one stored layout exists for _XmlStoType;
    ''' otherwise the click does nothing.
    ''' </summary>
    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto

        dsXmlSto = dlgRptSelect.LoadData(_XmlStoType)

        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim f As New dlgRptSelect

            f._XmlStoType = _XmlStoType
            f._dsXmlSto = dsXmlSto
            f._Action = dlgRptSelect.enumAction.Manage
            If f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the title from cbView's text and appends the range as dd/MM/yyyy; "All" falls
    ''' through to "Deposit Report (from - to)". The range is shown for every view, including Bal.
    ''' Deposit, whose search ignores the dates.
    ''' </summary>
    Private Function GetReportName() As String
        GetReportName = ""

        If cbView.Text = "Bal. Deposit" Then
            GetReportName = "Balance Outstanding Report (" & Format(dpFrom.Value, "dd/MM/yyyy") & " - " & Format(dpTo.Value, "dd/MM/yyyy") & ")"
        ElseIf cbView.Text = "Claim Deposit" Then
            GetReportName = "Claim Deposit Report (" & Format(dpFrom.Value, "dd/MM/yyyy") & " - " & Format(dpTo.Value, "dd/MM/yyyy") & ")"
        ElseIf cbView.Text = "Void & Refund" Then
            GetReportName = "Void Deposit Report (" & Format(dpFrom.Value, "dd/MM/yyyy") & " - " & Format(dpTo.Value, "dd/MM/yyyy") & ")"
        Else
            GetReportName = "Deposit Report (" & Format(dpFrom.Value, "dd/MM/yyyy") & " - " & Format(dpTo.Value, "dd/MM/yyyy") & ")"
        End If
    End Function

    Sub InitList()
        _dtList = New DataTable
        ' Under DepositNoItem the two decimal columns are created before any fill, so
        ' LVRefreshHeader has somewhere to write the derived amounts.
        If (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            _dtList.Columns.Add("ClaimAmt", Type.GetType("System.Decimal"))
            _dtList.Columns.Add("BalanceAmt", Type.GetType("System.Decimal"))
        End If

        ' The helper is given the view name that DispDetail queries.
        _gcClass = New clsGcClass(gcList, Me.Name, "VTrnHdrMapDpst", "", "")

        If (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            Dim gcStockCode As DevExpress.XtraGrid.Columns.GridColumn

            ' Grid columns for the two derived amounts, shown as currency with two decimals.
            gcStockCode = gvList.Columns.AddField("ClaimAmt")
            gcStockCode.FieldName = "ClaimAmt"
            gcStockCode.Caption = mdTools.mdGetLangString(Me.Name, "ClaimAmount", "")
            gcStockCode.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gcStockCode.DisplayFormat.FormatString = "{0:c2}"
            gcStockCode.Visible = True

            gcStockCode = gvList.Columns.AddField("BalanceAmt")
            gcStockCode.FieldName = "BalanceAmt"
            gcStockCode.Caption = mdTools.mdGetLangString(Me.Name, "BalanceAmount", "")
            gcStockCode.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gcStockCode.DisplayFormat.FormatString = "{0:c2}"
            gcStockCode.Visible = True
        End If


        ' The list is read-only; changes go through dlgAxisDeposit.
        gvList.OptionsBehavior.Editable = False

        InitVal()
    End Sub

    Private Sub InitVal()
        ' Item order and texts matter: DispDetail and the pickers' handler treat index 0 as Bal.
        ' Deposit, and DispDetail and GetReportName compare the texts, so renaming an item changes
        ' the query.
        cbView.Items.Add("Bal. Deposit")
        cbView.Items.Add("Claim Deposit")
        cbView.Items.Add("Void & Refund")
        cbView.Items.Add("All")
        ' Selecting index 0 raises SelectedIndexChanged, which disables the date pickers at start.
        cbView.SelectedIndex = 0

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' Index 0 filters on trnhdrCreateDate; any other index filters on DpstRefRcpDate.
        cbDateType.Items.Add("Create Date")
        cbDateType.Items.Add("Claim Date")
        cbDateType.SelectedIndex = 0

        ' Default range runs from the first of the current month to today.
        dpFrom.Value = New Date(Now.Year, Now.Month, 1, 0, 0, 0)
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"

        dpTo.Value = Today
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
    End Sub

    ''' <summary>
    ''' With id 0 it runs a full search into a cleared table; with a nonzero id it refreshes one
    ''' record by removing its row and reloading it, skipping the date filter.
    ''' </summary>
    Private Sub DispDetail(ByVal id As Int32)
        Dim sqlstr, str As String
        Dim strTemp As String = ""
        Dim i As Integer

        If cbView.Text = "Bal. Deposit" Then
            If strTemp <> "" Then
                strTemp = strTemp & " AND "
            End If

            ' Bal. Deposit: deposits that no later record references yet.
            strTemp = strTemp & "trnhdrType=" & enumTrnHdrType.Deposit & " AND trnhdrDpstRefid is null "
        ElseIf cbView.Text = "Claim Deposit" Then
            If strTemp <> "" Then
                strTemp = strTemp & " AND "
            End If

            ' Claim Deposit: deposits whose referencing record is a conversion.
            strTemp = strTemp & "trnhdrType=" & enumTrnHdrType.Deposit & " AND DpstRefType=" & enumTrnHdrType.TypeConversion
        ElseIf cbView.Text = "Void & Refund" Then
            If strTemp <> "" Then
                strTemp = strTemp & " AND "
            End If

            ' Void & Refund: void-deposit records whose reference is not a conversion.
            strTemp = strTemp & "trnhdrType=" & enumTrnHdrType.VoidDeposit & " AND DpstRefType<>" & enumTrnHdrType.TypeConversion
        Else
            ' "All" wraps the two types in parentheses so that the later AND terms apply to both.
            strTemp = strTemp & "(trnhdrType=" & enumTrnHdrType.Deposit & " OR trnhdrType=" & enumTrnHdrType.VoidDeposit & ")"
        End If

        If gnBchid = 9999 Then
            ' -1 is the "(All)" row, which adds no branch term.
            If sluBch.EditValue <> -1 Then
                If strTemp <> "" Then
                    strTemp = strTemp & " AND "
                End If
                strTemp = strTemp + ("bchid=" & sluBch.EditValue)
            End If
        Else
            If strTemp <> "" Then
                strTemp = strTemp & " AND "
            End If
            strTemp = strTemp + "bchid=" & gnBchid
        End If

        If id <> 0 Then
            If strTemp <> "" Then
                strTemp = strTemp & " AND "
            End If
            strTemp = strTemp + "trnhdrid=" & id
        Else
            _dtList.Clear()

            ' Dates only apply when the view index is above 0, so Bal. Deposit lists every open
            ' deposit whatever its date.
            If cbView.SelectedIndex > 0 Then
                If cbDateType.SelectedIndex = 0 Then
                    If strTemp <> "" Then
                        strTemp = strTemp & " AND "
                    End If
                    ' SQLGetDayShiftedTime supplies the range expression that follows the column
                    ' name.
                    strTemp = strTemp & "trnhdrCreateDate " + clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
                Else
                    If strTemp <> "" Then
                        strTemp = strTemp & " AND "
                    End If
                    strTemp = strTemp & "DpstRefRcpDate " + clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
                End If
            End If
        End If

        ' The text is matched with LIKE against four columns after passing through
        ' mdSQLMakeSearchString, and it is added once to cbSch's drop-down for reuse.
        If Trim(cbSch.EditValue) <> "" Then
            If strTemp <> "" Then
                strTemp = strTemp & " AND "
            End If
            str = cbSch.EditValue
            strTemp = strTemp + " (cstDispName LIKE N'" & mdSQLMakeSearchString(str) & "' OR"
            strTemp = strTemp + " trnhdrRcpStr LIKE N'" & mdSQLMakeSearchString(str) & "' OR"
            strTemp = strTemp + " DpstRefRcpStr LIKE N'" & mdSQLMakeSearchString(str) & "' OR"
            strTemp = strTemp + " trnhdrRefNo LIKE N'" & mdSQLMakeSearchString(str) & "') "

            If Not cbSch.Properties.Items.Contains(str) Then
                cbSch.Properties.Items.Add(str)
            End If
        End If

        If strTemp <> "" Then
            strTemp = " WHERE " + strTemp
        End If

        ' Example: Claim Deposit, picker hidden with gnBchid 3, Create Date, empty search gives
        ' WHERE trnhdrType=<Deposit> AND DpstRefType=<TypeConversion> AND bchid=3 AND
        ' trnhdrCreateDate <range>.
        sqlstr = " SELECT * FROM  VTrnHdrMapDpst " + strTemp

        If id <> 0 Then
            ' The old copy of the record is removed first so the reload does not show it twice;
            ' the loop stops at the first match.
            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i)("trnhdrid") = id Then
                    _dtList.Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        End If

        ' Fills the existing table rather than a new one, so the grid binding below keeps pointing
        ' at it.
        mdSQLFillData(sqlstr, _dtList, Nothing)
        LVRefreshHeader()

        ' The grid is bound once; later searches update the same table in place.
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If
    End Sub


    ''' <summary>
    ''' Under DepositNoItem only: a row with no DpstRefRcpStr counts its whole total as balance,
    ''' otherwise as claimed. A total of 50 with no reference gives Claim 0 and Balance 50; with a
    ''' reference, Claim 50 and Balance 0.
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim i As Integer

        If (gModuleType And enumModuleType.DepositNoItem) = 0 Then
            Exit Sub
        End If

        For i = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(i)("DpstRefRcpStr") Is DBNull.Value OrElse _dtList.Rows(i)("DpstRefRcpStr") = "" Then
                _dtList.Rows(i)("ClaimAmt") = 0
                _dtList.Rows(i)("BalanceAmt") = _dtList.Rows(i)("trnhdrTotalAmt")
            Else
                _dtList.Rows(i)("ClaimAmt") = _dtList.Rows(i)("trnhdrTotalAmt")
                _dtList.Rows(i)("BalanceAmt") = 0
            End If
        Next
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail(0)
    End Sub

    Private Sub btView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btView.Click
        ' Acts on the first selected row only.
        If gvList.SelectedRowsCount = 0 Then Exit Sub

        Dim dr As DataRow
        Dim trnhdrid As Int32
        Dim bchid As Int32

        dr = gvList.GetDataRow(gvList.GetSelectedRows(0))
        trnhdrid = dr("trnhdrid")
        bchid = dr("bchid")

        Dim f As New dlgAxisDeposit

        ' The dialog gets the record and its branch.
        f._nTrnhdrid = trnhdrid
        f._nBchid = bchid

        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _trnhdrid = f._nTrnhdrid ' the dialog's record: a top-up's new deposit, not the one it closed
            ' Only a deposit still open is a bill for the POS; a refund or Convert Sales record is not.
            If CInt(mdSQLFillParam(" Select trnhdrType from TTrnHdr where trnhdrid=@p0 ", _trnhdrid).Tables(0).Rows(0)(0)) <> enumTrnHdrType.Deposit Then Exit Sub
            ' Only a form opened as a dialog closes with OK; otherwise it stays open.
            If Me.Modal Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Exports the grid as displayed, not _dtList; an empty list exports nothing.
        If _dtList.Rows.Count = 0 Then Exit Sub
        Dim f As New SaveFileDialog
        Dim strFileName As String
        ' No format is preselected in cbExport, so with empty text no branch matches and nothing
        ' happens.
        If cbExport.Text = "CSV" Then
            f.RestoreDirectory = False
            f.DefaultExt = "*.csv"
            f.Filter = "CSV File|*.csv"

            ' The save dialog is owned by this form's Owner.
            If f.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = f.FileName
            gcList.ExportToCsv(strFileName)
        ElseIf cbExport.Text = "PDF" Then
            f.RestoreDirectory = False
            f.DefaultExt = "*.PDF"
            f.Filter = "PDF File|*.PDF"

            If f.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = f.FileName
            gcList.ExportToPdf((strFileName))
        ElseIf cbExport.Text = "Text" Then
            f.RestoreDirectory = False
            f.DefaultExt = "*.TXT"
            f.Filter = "TXT File|*.TXT"

            If f.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = f.FileName
            gcList.ExportToText((strFileName))
        ElseIf cbExport.Text = "XLS" Then
            f.RestoreDirectory = False
            f.DefaultExt = "*.XLS"
            f.Filter = "XLS File|*.XLS"

            If f.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = f.FileName
            gcList.ExportToXls((strFileName))
        ElseIf cbExport.Text = "XLSX" Then
            f.RestoreDirectory = False
            f.DefaultExt = "*.XLSX"
            f.Filter = "XLSX File|*.XLSX"

            If f.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = f.FileName
            gcList.ExportToXlsx((strFileName))
        End If
    End Sub

    Private Sub cbView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbView.SelectedIndexChanged
        ' The pickers are off for Bal. Deposit because DispDetail ignores the dates at index 0.
        If cbView.SelectedIndex = 0 Then
            dpFrom.Enabled = False
            dpTo.Enabled = False
        Else
            dpFrom.Enabled = True
            dpTo.Enabled = True
        End If

    End Sub
End Class
