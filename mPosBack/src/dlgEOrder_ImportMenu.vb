' Moves a merchant's menu items, menu properties and order time schedule between the local
' database, the web ordering service reached through clsApiSvc, and Excel workbooks. Six buttons
' each open a save or open dialog, store the chosen path in _szFileName and start
' BackgroundWorker1 with the button's name. DoWork uses that name to pick either an export, or a
' verify step followed by an import. The verify methods load the workbook into _dtImport and check
' its marker column and contents; the matching import reads _dtImport and posts JSON to the
' service, item by item for menus and properties. Progress reaches txtMsg through AddMsg_CallBack,
' and the Stop button sets _bStop, which the import loops poll between items.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class dlgEOrder_ImportMenu
    ''' <summary>
    ''' Path picked in btBrowser_Click before the worker starts; the exports write to it and the
    ''' verify methods read from it.
    ''' </summary>
    Dim _szFileName As String
    ''' <summary>
    ''' Set by the Stop button and reset at the start of each run; the import loops read it from the
    ''' worker thread.
    ''' </summary>
    Dim _bStop As Boolean
    ''' <summary>
    ''' Filled by a Verify method and then read by the matching Import method, so verify has to run
    ''' first, which DoWork guarantees by importing only after a successful verify.
    ''' </summary>
    Dim _dtImport As DataTable
    ''' <summary>
    ''' Filled by VerifyMnItm: maps each column name after #Session#, up to the ## column, to its
    ''' column index held as a string.
    ''' </summary>
    Dim _dicSsn As Dictionary(Of String, String)
    Dim _bchid As Integer = gnBchid
    ''' <summary>
    ''' Merchant option flags read in Load; the NoReservation bit keeps the time schedule group
    ''' disabled at load and again each time the worker finishes.
    ''' </summary>
    Dim _lEorOption As enumEOrder_MchOption = enumEOrder_MchOption.Non '20141021

    Const szDblQuote As String = "%)#" '20141107
    ''' <summary>
    ''' Stands in for commas inside quoted CSV fields: Convertstring swaps it in so a plain
    ''' Split(",") keeps the field whole, and ReadCSV swaps the real comma back into each cell.
    ''' </summary>
    Const szComma As String = "!*{"

    ''' <summary>
    ''' The dialog needs a merchant code and the merchant's option flags before any job can run;
    ''' without either it closes itself.
    ''' </summary>
    Private Sub dlgImportMenu_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim szSQL As String
        Dim dt As New DataTable

        szSQL = " Select * from TCompany "
        dt = New DataTable
        mdSQLFillData(szSQL, dt)

        ' With no TCompany row the global keeps whatever value it already held; the IsDBNull guard
        ' turns a null column into "", so the check below rejects null and empty codes alike.
        If dt.Rows.Count > 0 Then
            gszEOderMchtCode = If(IsDBNull(dt.Rows(0)("cmpEOrderMchtCode")) = True, "", dt.Rows(0)("cmpEOrderMchtCode"))
        End If
        If gszEOderMchtCode = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "MerchantCodeNotFound"))
            Me.Close()
            Return
        End If

        Try
            Dim dsMcht As DataSet = clsApiSvc.GetMchtConfig(gszEOderMchtCode)

            ' Only the first ListOfMcht row is read. Its "ol" value is treated as a bit set tested
            ' with And, so NoReservation disables the schedule group whatever other bits are set.
            _lEorOption = CLng(dsMcht.Tables("ListOfMcht").Rows(0)("ol"))
            If (_lEorOption And enumEOrder_MchOption.NoReservation) <> 0 Then
                gbxSchd.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Me.Close()
        End Try
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' Closing while a job runs is refused silently; the click does nothing until the worker
        ' has finished.
        If BackgroundWorker1.IsBusy = True Then
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all six buttons. The sender decides the dialog type and the default file
    ''' name, and the button's Name is passed to DoWork as the job selector.
    ''' </summary>
    Private Sub btBrowser_Click(sender As System.Object, e As System.EventArgs) Handles btExportMenu.Click, btExportSchd.Click, btExportProp.Click, btImportSchd.Click, btImportMenu.Click, btImportProp.Click
        ' Declared as Object so the one With block below can set properties on either a
        ' SaveFileDialog or an OpenFileDialog through late binding.
        Dim Dlg As Object
        Dim szFileName As String = ""

        ' Cleared on each run so that a Stop pressed during an earlier job does not end this one
        ' at its first check.
        _bStop = False
        If sender.Equals(btExportMenu) Then
            Dlg = New System.Windows.Forms.SaveFileDialog
            szFileName = "eOrderMenu"
        ElseIf sender.Equals(btExportSchd) Then
            Dlg = New System.Windows.Forms.SaveFileDialog
            szFileName = "eOrderSchdule"
        ElseIf sender.Equals(btExportProp) Then
            Dlg = New System.Windows.Forms.SaveFileDialog
            szFileName = "eOrderProp"
        ElseIf sender.Equals(btImportSchd) Then
            Dlg = New System.Windows.Forms.OpenFileDialog
            szFileName = "eOrderSchdule"
        ElseIf sender.Equals(btImportMenu) Then
            Dlg = New System.Windows.Forms.OpenFileDialog
            szFileName = "eOrderMenu"
        ElseIf sender.Equals(btImportProp) Then
            Dlg = New System.Windows.Forms.OpenFileDialog
            szFileName = "eOrderProp"
        Else
            Return
        End If

        With Dlg
            .RestoreDirectory = True
            .AddExtension = True
            .FileName = szFileName
            ' The same checkbox tells clsDevEx which format to write on export, so the filter
            ' shown and the format written agree.
            If ckUseXlsx.Checked Then
                .Filter = "Excel Workbook (*.xlsx)|*.xlsx"
            Else
                .Filter = "Excel 97-2003 Workbook (*.xls)|*.xls"
            End If
        End With
        If Dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' All groups and OK are disabled so no second job can be started while
            ' BackgroundWorker1 is busy; RunWorkerCompleted enables them again.
            gbxSchd.Enabled = False
            gbxMenu.Enabled = False
            gbxProp.Enabled = False
            gbxQty.Enabled = False
            OK_Button.Enabled = False
            _szFileName = Dlg.FileName
            ' The DirectCast holds because only buttons are wired to this handler; DoWork compares
            ' this name against each button's Name to choose the job.
            BackgroundWorker1.RunWorkerAsync(DirectCast(sender, System.Windows.Forms.Button).Name)
        End If

    End Sub

    Private Sub btStop_Click(sender As System.Object, e As System.EventArgs) Handles btStop.Click
        ' Stop works once per run and RunWorkerCompleted re-enables it. The loops check _bStop
        ' only between items, so the item in progress still completes.
        btStop.Enabled = False
        _bStop = True
    End Sub

    Private Delegate Sub DoStuffDelegate(ByVal data As String)
    ''' <summary>
    ''' Called from the worker thread. Invoke is synchronous, so the worker waits until the message
    ''' is shown; once the form is disposed, messages are dropped instead of invoked.
    ''' </summary>
    Public Sub AddMsg_CallBack(ByVal data As String)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Me.Invoke(New DoStuffDelegate(AddressOf AddMsg_CallBack), New Object() {data})
        Else
            AddMsg(data)
        End If
    End Sub

    ''' <summary>
    ''' Newest message goes on top: adding "B" after "A" gives "B", a line break, then "A".
    ''' </summary>
    Private Sub AddMsg(ByVal szMsg As String)
        If txtMsg.Text = "" Then
            txtMsg.Text = szMsg
        Else
            txtMsg.Text = szMsg + vbCrLf + txtMsg.Text
        End If
    End Sub

    ''' <summary>
    ''' Undoes the disabling done in btBrowser_Click, except that the schedule group stays off under
    ''' the NoReservation option, as in Load.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If (_lEorOption And enumEOrder_MchOption.NoReservation) <> 0 Then
            gbxSchd.Enabled = False
        Else
            gbxSchd.Enabled = True
        End If

        gbxMenu.Enabled = True
        gbxProp.Enabled = True
        gbxQty.Enabled = True
        OK_Button.Enabled = True
        btStop.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and dispatches on the button name. Each import runs only when its
    ''' verify step returned True, since verify is what fills _dtImport. A finish message appears
    ''' only on success, while " -EXIT- " is written whatever the outcome.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim bRet As Boolean = False
        If e.Argument = btImportMenu.Name Then
            AddMsg_CallBack(" -VERIFY MENU START- ")
            bRet = VerifyMnItm()
            If bRet Then
                AddMsg_CallBack(" -VERIFY MENU FINISH- ")
                AddMsg_CallBack(" -IMPORT MENU START- ")
                bRet = ImportMnItm()
                If bRet Then
                    AddMsg_CallBack(" -IMPORT MENU FINISH- ")
                End If
            End If
        ElseIf e.Argument = btExportMenu.Name Then
            AddMsg_CallBack(" -EXPORT MENU START- ")
            bRet = ExportMnItm()
            If bRet Then
                AddMsg_CallBack(" -EXPORT MENU FINISH- ")
            End If
        ElseIf e.Argument = btImportSchd.Name Then
            AddMsg_CallBack(" -VERIFY TIME SCHEDULE START- ")
            bRet = VerifyTimeSchd()
            If bRet Then
                AddMsg_CallBack(" -VERIFY TIME SCHEDULE FINISH- ")
                AddMsg_CallBack(" -IMPORT TIME SCHEDULE START- ")
                bRet = ImportTimeSchd()
                If bRet Then
                    AddMsg_CallBack(" -IMPORT TIME SCHEDULE FINISH- ")
                End If
            End If
        ElseIf e.Argument = btExportSchd.Name Then
            AddMsg_CallBack(" -EXPORT TIME SCHEDULE START- ")
            bRet = ExportTimeSchd()
            If bRet Then
                AddMsg_CallBack(" -EXPORT TIME SCHEDULE FINISH- ")
            End If
        ElseIf e.Argument = btExportProp.Name Then
            AddMsg_CallBack(" -EXPORT MENU PROPERTIES START- ")
            bRet = ExportMnProp()
            If bRet Then
                AddMsg_CallBack(" -EXPORT MENU PROPERTIES FINISH- ")
            End If
        ElseIf e.Argument = btImportProp.Name Then
            AddMsg_CallBack(" -VERIFY MENU PROPERTIES START- ")
            bRet = VerifyMnProp()
            If bRet Then
                AddMsg_CallBack(" -VERIFY MENU PROPERTIES FINISH- ")
                AddMsg_CallBack(" -IMPORT MENU PROPERTIES START- ")
                bRet = ImportMnProp()
                If bRet Then
                    AddMsg_CallBack(" -IMPORT MENU PROPERTIES FINISH- ")
                End If
            End If
        End If
        AddMsg_CallBack(" -EXIT- ")
    End Sub

    ''' <summary>
    ''' Returns True and hands back the TMnPrice rows when department ktnid has a price named
    ''' szName; with no match it returns False and dtRet is left as passed. The name goes through
    ''' mdSQLMkStr before it is placed in the N'' literal.
    ''' </summary>
    Function GetPriceID(ByVal szName As String, ByVal ktnid As Integer, _
                ByRef dtRet As DataTable) As Boolean
        Dim dt As New DataTable
        Dim szSQL As String

        szSQL = " Select * from TMnPrice where ktnid=" & ktnid & " and mnPriceName=N'" & _
                    mdSQLMkStr(szName) & "' "

        mdSQLFillData(szSQL, dt)

        If dt.Rows.Count = 0 Then
            Return False
        Else
            dtRet = dt
            Return True
        End If
    End Function

    ''' <summary>
    ''' Price type from the first TMapItmPrice row of the item, or -1 when the item has no price
    ''' mapping; ImportMnItm accepts only 0 and 1.
    ''' </summary>
    Function GetPriceType(ByVal mnitmid As Integer) As Integer
        Dim dt As New DataTable
        Dim szSQL As String

        szSQL = " Select TOP 1 * from TMapItmPrice where mnitmid=" & mnitmid & " "

        mdSQLFillData(szSQL, dt)

        If dt.Rows.Count = 0 Then
            Return -1
        Else
            Return dt.Rows(0)("mapItmPriceType")
        End If

    End Function

    ''' <summary>
    ''' Default flag of the item's price with this name, read from VMapItmPrice; False when no such
    ''' mapping exists.
    ''' </summary>
    Function GetPriceDefault(ByVal mnitmid As Integer, ByVal szPriceName As String) As Boolean
        Dim dt As New DataTable
        Dim szSQL As String

        szSQL = " Select TOP 1 * from VMapItmPrice where mnitmid=" & mnitmid & " AND mnPriceName=N'" & mdSQLMkStr(szPriceName) & "'"
        mdSQLFillData(szSQL, dt)
        If dt.Rows.Count = 0 Then
            Return False
        Else
            Return dt.Rows(0)("mapItmPriceDefault")
        End If

    End Function

#Region " Deal With Time Schedule "
    ''' <summary>
    ''' Builds a sheet with #TMSCHD# as its marker column, a Date column, one column per time
    ''' session and a closing ## column, then writes it through clsDevEx. A "1" in a cell marks that
    ''' session as scheduled on that date.
    ''' </summary>
    Private Function ExportTimeSchd() As Boolean
        Dim bRet As Boolean = False
        Dim dt As DataTable
        Dim dtTmId As DataTable
        Dim dtSchd As DataTable
        Dim hsh As New Hashtable
        Dim i As Integer


        dtTmId = New DataTable
        dt = New DataTable
        dtSchd = New DataTable
        Try
            clsApiSvc.GetTimeSessionList(0, "", dtTmId)
            clsApiSvc.GetTimeSchdList(dtSchd)

            dt.Columns.Add("#TMSCHD#", Type.GetType("System.String"))
            dt.Columns.Add("Date", Type.GetType("System.DateTime"))

            ' With no sessions defined, three fixed session columns are used instead, so the sheet
            ' still has a usable layout.
            If dtTmId.Rows.Count = 0 Then
                dt.Columns.Add("Breakfast", Type.GetType("System.String"))
                dt.Columns.Add("Lunch", Type.GetType("System.String"))
                dt.Columns.Add("Dinner", Type.GetType("System.String"))
            Else
                For i = 0 To dtTmId.Rows.Count - 1
                    ' hsh maps each session's "la" value to its "lb" value, which is also the
                    ' column name, so schedule entries can find their column below. A repeated
                    ' "la" value throws and fails the export.
                    hsh.Add(dtTmId.Rows(i)("la"), dtTmId.Rows(i)("lb"))
                    dt.Columns.Add(dtTmId.Rows(i)("lb"), Type.GetType("System.String"))
                Next
            End If

            dt.Columns.Add("##", Type.GetType("System.String"))

            Dim dr As DataRow
            Dim drr As DataRow()
            ' With no schedule yet, a 30-day template is written starting today with every session
            ' marked: a run on any day gives rows for today through today plus 29.
            If dtSchd.Rows.Count = 0 Then
                For x As Integer = 0 To 29
                    dr = dt.NewRow
                    dr("Date") = Now.AddDays(x).Date
                    If dtTmId.Rows.Count = 0 Then
                        dr("Breakfast") = "1"
                        dr("Lunch") = "1"
                        dr("Dinner") = "1"
                    Else
                        For Each obj In dtTmId.Rows
                            dr(obj("lb")) = "1"
                        Next
                    End If
                    dt.Rows.Add(dr)
                Next
            Else
                ' Entries are grouped by date. The first entry for a date creates its row, and
                ' later entries for the same date mark another column on that row: two entries on
                ' one date, in sessions A and B, give a single row with "1" under both.
                For x As Integer = 0 To dtSchd.Rows.Count - 1
                    Dim dtRow As DataRow = dtSchd.Rows(x)
                    drr = dt.Select("Date='" & dtRow("odrtmschdDate") & "'")
                    If drr.Length = 0 Then
                        dr = dt.NewRow
                        dr("Date") = dtRow("odrtmschdDate")
                        dr(hsh(dtRow("odrtmssnid"))) = "1"
                        dt.Rows.Add(dr)
                    Else
                        drr(0)(hsh(dtRow("odrtmssnid"))) = "1"
                    End If
                Next
            End If

            dt.AcceptChanges()
            If clsDevEx.DataTableToExcel(_szFileName, dt, ckUseXlsx.Checked) = False Then
                AddMsg_CallBack("ExportTimeSchd.Error : LVExportToCSV Error ")
                Exit Try
            End If
            bRet = True

        Catch ex As Exception
            clsCommon.LogException("ExportTimeSchd.Error : ", ex)
            AddMsg_CallBack("ExportTimeSchd.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Accepts the workbook only if it has rows and the #TMSCHD# marker column written by
    ''' ExportTimeSchd; a read error is logged and counts as failure.
    ''' </summary>
    Private Function VerifyTimeSchd() As Boolean
        Dim bRet As Boolean = False

        Try
            _dtImport = clsDevEx.ExcelToDataTable(Me._szFileName)
            If _dtImport.Rows.Count = 0 Then
                AddMsg_CallBack("VerifyTimeSchd.Error : No Record ")
                Exit Try
            End If
            If _dtImport.Columns.Contains("#TMSCHD#") = False Then
                AddMsg_CallBack("VerifyTimeSchd.Error : Invalid Format ")
                Exit Try
            End If

            bRet = True
        Catch ex As Exception
            clsCommon.LogException("VerifyTimeSchd.Error : ", ex)
            AddMsg_CallBack("VerifyTimeSchd.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Resolves every session column to a session id, creating unknown sessions through a dialog,
    ''' then builds one JSON object per dated row and sends the whole sheet in one AddTimeSchd call.
    ''' </summary>
    Function ImportTimeSchd() As Boolean
        Dim bRet As Boolean = False
        Dim jar As New JArray
        Dim jo As JObject
        Dim i As Integer
        Dim hsh As New Dictionary(Of String, String)
        Dim bStop As Boolean = False

        ' Session columns are the ones after Date. #TMSCHD# comes before Date, so it is never
        ' taken for a session, and ## is skipped by name.
        For i = _dtImport.Columns.IndexOf("Date") + 1 To _dtImport.Columns.Count - 1
            If _bStop = True Then
                GoTo ImportTimeSchd_ExitPoint
            End If

            If _dtImport.Columns(i).ColumnName.Trim = "##" Then
                Continue For
            End If

            Dim dt As New DataTable
            ' Each column header is looked up as a session name. A known session supplies its "la"
            ' value as the key, while an unknown one has to be created first.
            If clsApiSvc.GetTimeSessionList(0, _dtImport.Columns(i).ColumnName, dt) = True Then
                If dt.Rows.Count = 0 Then
                    ' The session dialog is UI, so it is shown through Invoke on the form's thread
                    ' while the worker waits. Cancelling sets the local bStop, which ends the
                    ' import before anything is sent; this flag is separate from _bStop, which
                    ' comes from the Stop button.
                    Invoke(Sub()
                               Dim frm As New dlgEOrder_TmSsn
                               frm._lId = 0
                               frm._szName = _dtImport.Columns(i).ColumnName
                               If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                                   hsh.Add(_dtImport.Columns(i).ColumnName, frm._lId)
                               Else
                                   AddMsg_CallBack("Session Not Created. ")
                                   bStop = True
                               End If
                           End Sub)
                Else
                    hsh.Add(_dtImport.Columns(i).ColumnName, dt.Rows(0)("la"))
                End If
            End If

            If bStop = True Then GoTo ImportTimeSchd_ExitPoint
        Next

        ' Rows without a date are skipped. Each other row becomes a Date property plus one
        ' property per session, keyed by session id and holding the cell text, which is empty when
        ' the cell is null.
        For Each dr As DataRow In _dtImport.Rows
            If dr("Date") Is DBNull.Value Then Continue For

            If _bStop = True Then
                GoTo ImportTimeSchd_ExitPoint
            End If

            jo = New JObject
            ' Excel may deliver the Date column as a decimal serial number or as a date value, so
            ' the converter is chosen from the column's data type.
            If _dtImport.Columns("Date").DataType.Name.ToLower = "decimal" Then
                jo.Add("Date", mdConvertExcelDateToLong(dr("Date")))
            Else
                jo.Add("Date", mdConvertDateToLong(dr("Date")))
            End If

            ' Keys and values are read by position, which pairs each column name with the session
            ' id stored for it in insertion order.
            For i = 0 To hsh.Count - 1
                Dim szTmp As String = ""

                If dr(hsh.Keys(i)) IsNot DBNull.Value Then
                    szTmp = dr(hsh.Keys(i))
                End If
                jo.Add(hsh.Values(i), szTmp)
            Next
            jar.Add(jo)
        Next

        ' Nothing has been sent yet at this point, so stopping here leaves the server schedule
        ' untouched.
        If _bStop = True Then
            GoTo ImportTimeSchd_ExitPoint
        End If

        If clsApiSvc.AddTimeSchd(jar) = False Then
            AddMsg_CallBack("Error ")
        Else
            bRet = True
        End If

ImportTimeSchd_ExitPoint:
        Return bRet
    End Function

#End Region

#Region " Deal With Menu Item "

    ''' <summary>
    ''' Produces one row per local item and price, with its web counterpart filled in beside it. The
    ''' marker columns #WEBMENU#, #Session#, #Price# and ## separate item data, session flags and
    ''' price data, and the import code and ClearRowData find them by name. The local price name '-'
    ''' is exported as '#', and ImportMnItm maps '#' back to '-'.
    ''' </summary>
    Private Function ExportMnItm(Optional ByVal bWebData As Boolean = False) As Boolean
        Dim bRet As Boolean = False
        Dim dtRes As DataTable
        Dim hsh As New Dictionary(Of String, String)
        Dim dsApi As DataSet
        Try

            Dim xel As XElement
            xel = <a><![CDATA[
SELECT	N'' as '#WEBMENU#', 
        ktnid as 'DepartmentID', mnitmid as 'ItemID', (SELECT ktnName FROM TKitchen WHERE TKitchen.ktnid=VMnItemList.ktnid AND TKitchen.bchid=VMnItemList.bchid)  as 'Department',
        mncatName as 'Category', mnitmName as 'ItemName',
        (CASE WHEN mnitmActive=1 THEN '1' ELSE '0' END) as 'WebActive', N'' as 'WebCategory', N'' as 'WebName', N'' as 'WebDescription', N'' as 'WebSoldOut',
        (CASE WHEN mnitmHide=1 THEN '1' ELSE '0' END) as 'WebHide', (CASE WHEN mnitmSvcChg=1 THEN '1' ELSE '0' END) as 'WebSvcChg', sstaccCode as 'WebTaxCode', sstaccPercent as 'WebTaxPercent',
        N'' as 'WebTNFileName', N'' as 'WebFSFileName',
		N'' as '#Session#',
		N'' as '#Price#', ISNULL((CASE WHEN mnPriceName='-' THEN '#' ELSE mnPriceName END),'') as 'PriceName', mapItmPricePrice as 'PricePrice', N'' as 'WebPriceName', CAST(NULL as money) as 'WebPricePrice',
		N'' as '##'
FROM	VMnItemList
WHERE   mapItmPriceType IN (0,1)
ORDER BY Department, Category, mnitmName, mnitmid, mnPriceName
     ]]></a>
            Dim szSQL As String = xel.Value
            dtRes = New DataTable
            Using conn As New clsSQLConn(mdGetSQLConnectString)
                conn.FillData(szSQL, dtRes)
            End Using

            If dtRes.Rows.Count = 0 Then
                AddMsg_CallBack("ExportMenuItem.Error : No Record ")
                Exit Try
            End If

            ' An item listed under several categories yields one row per category for the same
            ' price. These are merged into the first row, with the categories joined by ", ", and
            ' the others are deleted: item 12 with price "#" in Food and Drinks leaves one row
            ' whose Category is "Food, Drinks". Deleted rows are skipped so a merged duplicate is
            ' not processed again.
            For i As Integer = 0 To dtRes.Rows.Count - 1
                If dtRes.Rows(i).RowState = DataRowState.Deleted Then Continue For

                Dim dr As DataRow = dtRes.Rows(i)
                Dim drsTmp As DataRow() = dtRes.Select("ItemID=" & dr("ItemID") & " AND PriceName='" & mdSQLMkStr(dr("PriceName")) & "'")
                If drsTmp.Length > 1 Then
                    Dim szCat As String = ""
                    For ic As Integer = 0 To drsTmp.Length - 1
                        If szCat <> "" Then
                            szCat += ", "
                        End If
                        szCat += drsTmp(ic)("Category")
                    Next
                    drsTmp(0)("Category") = szCat
                    For ic As Integer = 1 To drsTmp.Length - 1
                        drsTmp(ic).Delete()
                    Next
                End If
            Next
            dtRes.AcceptChanges()

            ' The result of GetItemList(1) is read for its ListOfSession, ListOfItem and
            ' ListOfMapSsn tables; an export with no sessions defined is refused.
            dsApi = clsApiSvc.GetItemList(1)
            hsh = New Dictionary(Of String, String)
            If dsApi.Tables("ListOfSession").Rows.Count = 0 Then
                AddMsg_CallBack("ExportMenuItem.Error : Must Create Session First ")
                Exit Try
            Else
                Dim i2 As Integer
                ' Session columns are inserted straight after #Session#, in the order the service
                ' lists them, so they sit before #Price# and count as item-level columns for
                ' ClearRowData. hsh maps session id to column name.
                Dim i3 As Integer = dtRes.Columns.IndexOf("#Session#") + 1
                For i2 = 0 To dsApi.Tables("ListOfSession").Rows.Count - 1
                    dtRes.Columns.Add(dsApi.Tables("ListOfSession").Rows(i2)("odrtmssnName"), Type.GetType("System.String")).SetOrdinal(i3)
                    hsh.Add(dsApi.Tables("ListOfSession").Rows(i2)("odrtmssnid"), dsApi.Tables("ListOfSession").Rows(i2)("odrtmssnName"))
                    i3 += 1
                Next
            End If
            If dsApi.Tables("ListOfItem").Rows.Count = 0 Then
            Else
                Dim i2 As Integer
                Dim i3 As Integer
                For i2 = 0 To dsApi.Tables("ListOfItem").Rows.Count - 1
                    Dim dr As DataRow = dsApi.Tables("ListOfItem").Rows(i2)
                    Dim drSelWeb As DataRow()

                    ' Web data goes onto the first sheet row of the item. WebActive can only be
                    ' lowered: an item that is locally inactive stays "0" whatever the web says.
                    drSelWeb = dtRes.Select("ItemID=" & dr("mnitmid"), "")
                    If drSelWeb.Length > 0 Then
                        drSelWeb(0)("WebName") = dr("odrmnitmName")
                        drSelWeb(0)("WebDescription") = dr("odrmnitmDesp")
                        drSelWeb(0)("WebCategory") = dr("odrmnitmCatName")
                        If drSelWeb(0)("WebActive") = "1" Then
                            drSelWeb(0)("WebActive") = If(dr("odrmnitmActive") = True, "1", "0")
                        End If
                        drSelWeb(0)("WebTNFileName") = dr("odrmnitmTNFileUrl")
                        drSelWeb(0)("WebFSFileName") = dr("odrmnitmFSFileUrl")

                        If dsApi.Tables("ListOfMapSsn").Rows.Count > 0 Then
                            Dim dra As DataRow()
                            ' Each session mapped to the web item gets "1" in its column; the
                            ' other session cells stay empty.
                            dra = dsApi.Tables("ListOfMapSsn").Select("odrmnitmid=" & dr("odrmnitmid"))
                            For i3 = 0 To dra.Count - 1
                                drSelWeb(0)(hsh(dra(i3)("odrtmssnid"))) = "1"
                            Next
                        End If

                        ' The web price is written on the row whose local price name matches,
                        ' after the same '-' to '#' mapping the query applied.
                        If dr("mnPriceName") IsNot DBNull.Value Then
                            Dim szPriceName As String = If(dr("mnPriceName") = "-", "#", CStr(dr("mnPriceName")))
                            Dim drsTmp As DataRow() = dtRes.Select("ItemID=" & dr("mnitmid") & " AND PriceName='" & mdSQLMkStr(szPriceName) & "' ", "")
                            If drsTmp.Length > 0 Then
                                drsTmp(0)("WebPriceName") = dr("odrmnprcName")
                                drsTmp(0)("WebPricePrice") = dr("odrmnprcPrice")
                            End If
                        End If
                    ElseIf bWebData = True Then
                        Dim dr2 As DataRow = dtRes.NewRow
                        dr2("DepartmentID") = -1
                        dr2("ItemID") = -1
                        dr2("Department") = ""
                        dr2("Category") = ""
                        dr2("ItemName") = ""
                        dr2("WebActive") = If(dr("odrmnitmActive") = True, "1", "")
                        dr2("WebCategory") = dr("odrmnitmCatName")
                        dr2("WebName") = dr("odrmnitmName")
                        dr2("WebDescription") = dr("odrmnitmDesp")
                        dr2("WebSoldOut") = If(dr("odrmnitmSoldOut") = True, "1", "")
                        dr2("WebHide") = If(dr("odrmnitmHide") = True, "1", "")
                        dr2("WebSvcChg") = If(dr("odrmnitmSvcChg") = True, "1", "")
                        dr2("WebTaxCode") = dr("odrmnitmTaxCode")
                        dr2("WebTaxPercent") = dr("odrmnitmTaxPercent")
                        dr2("WebTNFileName") = dr("odrmnitmTNFileUrl")
                        dr2("WebFSFileName") = dr("odrmnitmFSFileUrl")
                        dr2("PriceName") = dr("mnPriceName")
                        dr2("WebPriceName") = dr("odrmnprcName")
                        dr2("WebPricePrice") = dr("odrmnprcPrice")

                        If dsApi.Tables("ListOfMapSsn").Rows.Count > 0 Then
                            Dim dra As DataRow()
                            Dim szSsn As String
                            dra = dsApi.Tables("ListOfMapSsn").Select("odrmnitmid=" & dr("odrmnitmid"))
                            For i3 = 0 To dra.Count - 1
                                szSsn = hsh(dra(i3)("odrtmssnid"))
                                If dtRes.Columns.Contains(szSsn) = True Then
                                    dr2(szSsn) = "1"
                                End If
                            Next
                        End If
                        dtRes.Rows.Add(dr2)
                    End If
                Next
            End If

            ' Without web data the two image file columns are dropped; ImportMnItm checks that
            ' they exist before reading them, so those fields are then sent empty.
            If bWebData = False Then
                If dtRes.Columns.Contains("WebTNFileName") = True Then
                    dtRes.Columns.Remove("WebTNFileName")
                End If
                If dtRes.Columns.Contains("WebFSFileName") = True Then
                    dtRes.Columns.Remove("WebFSFileName")
                End If
            End If

            ' Blanks the repeated item-level cells, so each item's details appear once, on its
            ' first row, and its further rows carry price data with an empty ItemID.
            ClearRowData(dtRes)
            dtRes.AcceptChanges()

            If clsDevEx.DataTableToExcel(_szFileName, dtRes, ckUseXlsx.Checked) = False Then
                AddMsg_CallBack("ExportMenuItem.Error : LVExportToCSV Error ")
                Exit Try
            End If
            bRet = True
        Catch ex As Exception
            clsCommon.LogException("ExportMenuItem.Error : ", ex)
            AddMsg_CallBack("ExportMenuItem.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Loads the workbook into _dtImport, checks for the #Price# marker, then checks that its item
    ''' ids match the local items, so that ImportMnItm works from a sheet exported from the current
    ''' menu.
    ''' </summary>
    Private Function VerifyMnItm() As Boolean
        Dim bRet As Boolean = False

        Try
            _dtImport = clsDevEx.ExcelToDataTable(Me._szFileName)
            If _dtImport.Rows.Count = 0 Then
                AddMsg_CallBack("VerifyMenuItem.Error : No Record ")
                Exit Try
            End If
            If _dtImport.Columns.Contains("#Price#") = False Then
                AddMsg_CallBack("VerifyMenuItem.Error : Invalid Format ")
                Exit Try
            End If
            If CompareWebAndLocalItem(_dtImport) = False Then
                AddMsg_CallBack("VerifyMenuItem.Error : Excel item does not match with local item. Please perform export menu again. ")
                Exit Try
            End If

            ' Rebuilt on every verify, so no columns from an earlier workbook remain.
            _dicSsn = New Dictionary(Of String, String)
            Dim iStrt As Integer = _dtImport.Columns.IndexOf("#Session#") + 1
            For i = iStrt To _dtImport.Columns.Count - 1
                If _dtImport.Columns(i).ColumnName = "##" Then Exit For

                _dicSsn.Add(_dtImport.Columns(i).ColumnName, i)
            Next

            bRet = True
        Catch ex As Exception
            clsCommon.LogException("VerifyMnItm.Error : ", ex)
            AddMsg_CallBack("VerifyMenuItem.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Compares the positive ItemIDs in the sheet with the distinct local item ids of price type 0
    ''' or 1. Both lists are sorted and compared element by element, so each local item must appear
    ''' exactly once: sheet 3,1 against local 1,3 matches, but 1,1,3 or a missing id fails. Rows
    ''' with an empty or non-positive id, such as price continuation rows and web-only rows, are
    ''' ignored, and any error yields False.
    ''' </summary>
    Private Function CompareWebAndLocalItem(data As DataTable) As Boolean
        Dim bEqual As Boolean = False
        Dim dtItem As DataTable
        Dim bMatch As Boolean

        Try
            Dim szSQL As String = " SELECT DISTINCT mnitmid FROM VMnItemList WHERE mapItmPriceType IN (0,1) ORDER BY mnitmid "

            dtItem = New DataTable
            Using conn As New clsSQLConn(mdGetSQLConnectString)
                conn.FillData(szSQL, dtItem)
            End Using

            Dim drWbMus As New List(Of Integer)
            Dim drWbItm As New List(Of Integer)
            For Each drWb As DataRow In data.Rows
                If drWb("ItemID") Is DBNull.Value Then Continue For
                If mdVal(drWb("ItemID")) <= 0 Then Continue For
                drWbMus.Add(mdVal(drWb("ItemID")))
            Next
            For Each drLcal As DataRow In dtItem.Rows
                drWbItm.Add(drLcal("mnitmid"))
            Next
            bMatch = drWbMus.OrderBy(Function(e) e).SequenceEqual(drWbItm.OrderBy(Function(e) e))
            bEqual = bMatch

        Catch ex As Exception
            clsCommon.LogException("VerifyMnItm.CheckMnItmCount : ", ex)
            AddMsg_CallBack("VerifyMenuItem.CheckMnItmCount : " + ex.Message)
        End Try

        Return bEqual
    End Function

    ''' <summary>
    ''' Walks _dtImport top to bottom and groups each item's rows. A positive new ItemID starts an
    ''' item, rows that evaluate to 0 add prices to it, and negative ids are skipped. When a group
    ''' ends, the item is posted to AddEditItem with its prices and session flags. Afterwards
    ''' DeleteExcessItem receives the posted ids, ImportMnCombo runs, and its result is returned; an
    ''' error or Stop returns False through the exit label.
    ''' </summary>
    Function ImportMnItm() As Boolean
        Dim bEndImport As Boolean
        Dim bLastItem As Boolean
        Dim dMenuPrice As Decimal
        Dim bRet As Boolean = False
        Dim jar As New JArray
        Dim lssMnItmPrice As New List(Of Object)
        Dim lssMnTmSsn As New List(Of Object)
        Dim lId As Integer = 0
        Dim lKt As Integer = 0, lLu As Integer = 0, iLv As Integer = 0
        Dim szName As String = ""
        Dim bLc, bOc, bSq, bOf As Boolean
        Dim szKw, szKx As String
        Dim szKu As String = "", szKv As String = "", szKz As String = ""
        Dim szOw As String = "", szKid As String = ""
        Dim dOd As Decimal = 0
        Dim szMc As String = ""
        Dim szKvAdd As String = ""
        szKw = ""
        szKx = ""
        Dim bCombo As Boolean = False
        Dim bWhile As Boolean = False
        Dim bLastRow As Boolean
        bEndImport = False

        Dim _dtCount As Integer = _dtImport.Rows.Count - 1
        Dim szItemName As String = ""
        For i As Integer = 0 To _dtImport.Rows.Count - 1
            Dim dr As DataRow = _dtImport.Rows(i)
            If mdVal(dr("ItemID")) < 0 Then
                Continue For
            ElseIf mdVal(dr("ItemID")) = 0 Then
            ElseIf mdVal(dr("ItemID")) <> lLu Then
                szKv = mdTrimRet(dr("WebName"))
                ' A new item with an empty WebName is skipped together with its continuation rows,
                ' because bCombo stays True until the next item id resets it.
                If szKv = "" Then
                    bCombo = True
                Else
                    bCombo = False
                    szItemName = mdTrimRet(dr("ItemName"))
                    AddMsg_CallBack(String.Format("{0} of {1} : {2}", i, _dtCount, szItemName))


                    ' The lists and fields set here belong to the current item and carry over to
                    ' each continuation row until the next item starts.
                    lssMnItmPrice = New List(Of Object)
                    lssMnTmSsn = New List(Of Object)
                    lKt = mdVal(dr("DepartmentID"))
                    lLu = mdVal(dr("ItemID"))
                    szMc = mdTrimRet(dr("WebDescription"))
                    szKu = mdTrimRet(dr("WebCategory"))
                    bLc = mdVal(dr("WebActive")) = 1
                    bOc = mdVal(dr("WebSoldOut")) = 1
                    bSq = mdVal(dr("WebHide")) = 1
                    bOf = mdVal(dr("WebSvcChg")) = 1
                    szOw = mdTrimRet(dr("WebTaxCode"))
                    dOd = mdVal(dr("WebTaxPercent"))
                    If _dtImport.Columns.Contains("WebTNFileName") = True Then
                        szKw = dr("WebTNFileName")
                    End If
                    If _dtImport.Columns.Contains("WebFSFileName") = True Then
                        szKx = dr("WebFSFileName")
                    End If

                    ' Session cells are the columns after #Session#, stopping at #Price# or ##.
                    ' Each becomes an object holding the column name passed through mdCastVal and
                    ' the cell text.
                    Dim iStrt = _dtImport.Columns.IndexOf("#Session#") + 1
                    For iClmn As Integer = iStrt To _dtImport.Columns.Count - 1
                        If _dtImport.Columns(iClmn).ColumnName = "##" Then Exit For
                        If _dtImport.Columns(iClmn).ColumnName = "#Price#" Then Exit For
                        Dim szItem As String = ""
                        If dr(_dtImport.Columns(iClmn).ColumnName) IsNot DBNull.Value Then
                            szItem = dr(_dtImport.Columns(iClmn).ColumnName)
                        End If
                        lssMnTmSsn.Add(New JObject From {{"Session", mdCastVal(_dtImport.Columns(iClmn).ColumnName)}, {"Value", szItem}})
                    Next


                End If
            End If
            If bCombo = True Then
                Continue For
            End If

            ' A row without a web price name adds no price, but it still takes part in the
            ' end-of-item check below.
            Dim szMenuPriceName As String = mdTrimRet(dr("WebPriceName"))
            If szMenuPriceName = "" Then
            Else
                ' '#' in the sheet stands for the local price name '-', reversing the mapping used
                ' on export.
                Dim szPriceName As String = If(mdTrimRet(dr("PriceName")) = "#", "-", mdTrimRet(dr("PriceName")))
                Dim iPriceType As Integer = GetPriceType(lLu)
                Dim bPriceDefault As Boolean = GetPriceDefault(lLu, szPriceName)
                Dim lPriceid As Integer
                Dim szPriceDespKtn As String
                Dim szPriceDespRcp As String

                ' Type 0 items use named prices, resolved in the item's department to get the
                ' price id and both descriptions, while type 1 items send blank price fields. Any
                ' other type, including -1 for an item with no mapping, stops the import.
                If iPriceType = 0 Then
                    Dim dtPrice As New DataTable
                    If GetPriceID(szPriceName, lKt, dtPrice) = True Then
                        lPriceid = dtPrice.Rows(0)("mnPriceid")
                        szPriceName = dtPrice.Rows(0)("mnPriceName")
                        szPriceDespKtn = dtPrice.Rows(0)("mnPriceDespKtn")
                        szPriceDespRcp = dtPrice.Rows(0)("mnPriceDespRcp")
                    Else
                        AddMsg_CallBack("Error Price Name For : " & dr("PriceName") & " Not Found")
                        GoTo ImportMnItm_ExitPoint
                    End If
                ElseIf iPriceType = 1 Then
                    lPriceid = 0 'mnPriceid
                    szPriceName = ""
                    szPriceDespKtn = ""
                    szPriceDespRcp = ""
                Else
                    AddMsg_CallBack("Error Price Type For : " & szItemName & " Not valid ")
                    GoTo ImportMnItm_ExitPoint
                End If

                Dim szMenuPriceNameAlias As String = CStr(dr("WebPriceName")).Trim
                Dim dMenuPricePrice As Decimal = mdVal(dr("WebPricePrice"))

                lssMnItmPrice.Add(New JObject From {{"PriceID", lPriceid}, {"ItemID", 0}, {"Name", szMenuPriceNameAlias}, {"Price", dMenuPricePrice}, {"Type", iPriceType}, {"PriceName", szPriceName},
                                            {"PriceDefault", bPriceDefault}, {"PriceDespKtn", szPriceDespKtn}, {"PriceDespRcp", szPriceDespRcp}})
            End If

            ' An item ends at the last row or when the next row starts another item; a next row
            ' with id 0 continues it. A negative next id changes nothing, so the previous decision
            ' stands. With ids 5,0,0,8, the two zero rows add prices to item 5, and it is posted
            ' while the third row is processed.
            If i + 1 = _dtImport.Rows.Count OrElse mdVal(_dtImport.Rows(i + 1)("ItemID")) > 0 Then
                bEndImport = True
            ElseIf mdVal(_dtImport.Rows(i + 1)("ItemID")) = 0 Then
                bEndImport = False
            End If

            ' An item with no web price is never posted, so its id is also missing from the list
            ' sent to DeleteExcessItem.
            If bEndImport AndAlso lssMnItmPrice.Count > 0 Then
                Try
                    Dim jo As New JObject
                    jo.Add("av", "5000")
                    jo.Add("f", 40000)                                  ''msgapiFunc_AddEditItem:
                    jo.Add("kp", gszEOderMchtCode)
                    jo.Add("mc", "")
                    jo.Add("kt", 0) 'Menu Icon
                    jo.Add("ku", szKv)
                    jo.Add("kv", szMc)
                    jo.Add("mb", 1) 'Menu Qty
                    jo.Add("mr", szKu)
                    jo.Add("md", 999) 'Menu High Selection
                    jo.Add("lu", lLu)                                   '' Menu Item ID
                    jo.Add("lv", iLv)                                   '' Menu Department ID
                    jo.Add("lc", bLc)                                   '' Menu Active
                    jo.Add("oc", bOc)                                   '' Menu Sold Out
                    jo.Add("sq", bSq)                                   '' Menu Hide
                    jo.Add("of", bOf)                                   '' Menu SvcChg
                    jo.Add("ow", szOw)                                  '' Menu Tax Code
                    jo.Add("od", dOd)                                   '' Menu Tax Percent
                    jo.Add("ih", 0)                                   '' Updated
                    jo.Add("kw", szKw)                                  '' Menu TN File Name
                    jo.Add("kx", szKx)                                  '' Menu Full Screen File Name
                    jo.Add("ListOfItemPrice", JsonConvert.SerializeObject(lssMnItmPrice))
                    jo.Add("ListOfTmSsn", JsonConvert.SerializeObject(lssMnTmSsn))
                    Dim obj As Object = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddEditItem", jo)
                    ' A reply counts as success when its text is wrapped in braces. Anything else
                    ' is shown and ends the import, so the later items are not sent.
                    If obj.ToString().StartsWith("{") AndAlso obj.ToString().EndsWith("}") Then
                        jar.Add(lLu)
                    Else
                        AddMsg_CallBack(String.Format("{0} of {1} : {2} : Error : {3}", i, _dtCount, szItemName, obj.ToString))
                        GoTo ImportMnItm_ExitPoint
                    End If
                Catch ex As Exception
                    AddMsg_CallBack(String.Format("{0} of {1} : {2} : Error : {3}", i, _dtCount, szItemName, ex.Message))
                    GoTo ImportMnItm_ExitPoint
                End Try

ImportMnItm_NextIteration:
                ' Stop is checked only after an item has been posted, so the current item always
                ' completes.
                If _bStop = True Then
                    GoTo ImportMnItm_ExitPoint
                End If
            End If
        Next

        ' Sent only when at least one item was posted; its reply is not examined.
        If jar.Count > 0 Then
            Dim jo As New JObject
            jo.Add("av", "5000")
            jo.Add("kp", gszEOderMchtCode)
            jo.Add("ListOfItemID", jar)
            Dim obj As Object = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/DeleteExcessItem", jo)
        End If

        ' Combos are sent after all items; ImportMnCombo reports any combo item the service cannot
        ' find.
        Return ImportMnCombo()

ImportMnItm_ExitPoint:
        Return bRet
    End Function

    ''' <summary>
    ''' Sends the whole local TMnCmb table, with its columns renamed to short aliases and ordered by
    ''' parent, group and index. An empty table sends DelMenuCmb with lu 0 and counts as success
    ''' without reading the reply. Otherwise AddMenuCmb receives the rows, and a braces-wrapped
    ''' reply counts as success unless it carries "jb".
    ''' </summary>
    Private Function ImportMnCombo() As Boolean
        Dim bRet As Boolean = False
        Try
            Dim dt As DataTable
            Dim szSQL As String = ""
            Dim szClmn As String = ""
            Dim dtMnCmb As DataTable

            szClmn += "mncmbParentid AS 'sj'"
            szClmn += ", mncmbChildid AS 'sk'"
            szClmn += ", mncmbChildGrp AS 'sl'"
            szClmn += ", mncmbChildIndex AS 'sm'"
            szClmn += ", mncmbMinSel AS 'sn'"
            szClmn += ", mncmbMaxSel AS 'so'"
            szClmn += ", mncmbFreeQty AS 'su'"
            szClmn += ", mncmbMaxPerItem AS 'tm'"
            szClmn += ", mncmbName AS 'st'"
            szClmn += ", mncmbDesp AS 'sx'"
            szClmn += ", mncmbTN AS 'sv'"
            szClmn += ", mncmbFS AS 'sw'"

            Dim szArrMnitmid As String = ""

            szSQL = " SELECT " & szClmn & " FROM TMnCmb ORDER BY mncmbParentid,mncmbChildGrp,mncmbChildIndex "
            dtMnCmb = New DataTable
            Using conn As New clsSQLConn(mdGetSQLConnectString)
                conn.FillData(szSQL, dtMnCmb)
            End Using

            If dtMnCmb.Rows.Count = 0 Then
                Dim jo As New JObject
                jo.Add("av", "5000")
                jo.Add("kp", gszEOderMchtCode)
                jo.Add("lu", 0)
                Dim obj As Object = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/DelMenuCmb", jo)
                bRet = True
            Else
                Dim jo As New JObject
                jo.Add("av", "5000")
                jo.Add("kp", gszEOderMchtCode)
                jo.Add("bo", True)
                jo.Add("ListOfCmb", mdDataTableToJToken(dtMnCmb))
                Dim obj As Object = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddMenuCmb", jo)
                If obj.ToString().StartsWith("{") AndAlso obj.ToString().EndsWith("}") Then
                    ' With "jb" present, the "kt" part of the reply is read as a table whose first
                    ' column holds item ids; their local names are looked up and reported one by
                    ' one, and the result stays False.
                    If obj("jb") IsNot Nothing Then
                        Dim dtMnItmNotFound As DataTable = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(obj("kt")))
                        szArrMnitmid = ""
                        For i As Integer = 0 To dtMnItmNotFound.Rows.Count - 1
                            If szArrMnitmid <> "" Then szArrMnitmid += ","
                            Dim lMnitmid As Long
                            ' An id that fails to parse is put in the list as 0.
                            Long.TryParse(dtMnItmNotFound(i)(0).ToString, lMnitmid)
                            szArrMnitmid += lMnitmid.ToString
                        Next

                        szSQL = " SELECT mnitmName FROM TMnItem WHERE mnitmid IN (" + szArrMnitmid + ") "
                        dt = New DataTable
                        Using conn As New clsSQLConn(mdGetSQLConnectString)
                            conn.FillData(szSQL, dt)
                        End Using

                        For i As Integer = 0 To dt.Rows.Count - 1
                            AddMsg_CallBack(String.Format("{0} of {1} : {2} : Error : {3}", i + 1, dt.Rows.Count, dt.Rows(i)("mnitmName"), "Combo Item Not Found"))
                        Next
                    Else
                        bRet = True
                    End If
                Else
                    AddMsg_CallBack("Import Combo Error : " & obj.ToString)
                End If
            End If
        Catch ex As Exception
            clsCommon.LogException("ImportMnCombo.Error : ", ex)
            AddMsg_CallBack("ImportMnCombo.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

#End Region

#Region " Deal With Menu Properties "
    ''' <summary>
    ''' Requires at least one web item. The query gives one row per local property of each item from
    ''' VMapItmProp, under a #Prop# marker; web name and price are filled in when a web property
    ''' matches the item id and the local property name. Rows keep all their cells, because
    ''' ClearRowData is not applied here.
    ''' </summary>
    Private Function ExportMnProp() As Boolean
        Dim bRet As Boolean = False
        Dim dtRes As DataTable

        Try
            Dim dsApi As DataSet = clsApiSvc.GetItemList(1)
            If dsApi.Tables("ListOfItem").Rows.Count = 0 Then
                AddMsg_CallBack("ExportMenuProperties.Error : No Item. Please Import Menu Item First.")
                Exit Try
            End If

            Dim xel As XElement
            xel = <a><![CDATA[
SELECT  N'' as '#WEBMENU#', TMnItem.mnitmid as 'ItemID', mnitmName as 'ItemName',
        N'' as '#Prop#', mnpropType as 'PropType', ISNULL(mnpropName,'') as 'PropName', ISNULL(mnpropPrice,0) as 'PropPrice',
		'' as 'WebPropName', '' as 'WebPropPrice',
        N'' as '##'
FROM    TMnItem RIGHT JOIN VMapItmProp ON TMnItem.mnitmid=VMapItmProp.mnitmid
ORDER BY TMnItem.mnitmid, mnpropIndex
]]></a>
            Dim szSQL As String = xel.Value

            dtRes = New DataTable
            Using conn As New clsSQLConn(mdGetSQLConnectString)
                conn.FillData(szSQL, dtRes)
            End Using

            If dtRes.Rows.Count = 0 Then
                AddMsg_CallBack("ExportMenuProperties : No Item Properties.")
                Exit Try
            End If

            Dim drsTmp As DataRow()
            Dim drProp As DataRow
            ' With no web properties, the local rows are written with empty web columns for the
            ' user to fill in.
            If dsApi.Tables("ListOfProp").Rows.Count > 0 Then
                For Each drProp In dtRes.Rows
                    drsTmp = dsApi.Tables("ListOfProp").Select("mnitmid=" & drProp("ItemID") & " AND mnpropName='" & mdSQLMkStr(drProp("PropName")) & "' ")
                    If drsTmp.Length > 0 Then
                        drProp("WebPropName") = drsTmp(0)("odrmnpropName")
                        drProp("WebPropPrice") = drsTmp(0)("odrmnpropPrice")
                    End If
                Next
                dtRes.AcceptChanges()
            End If

            If clsDevEx.DataTableToExcel(_szFileName, dtRes, ckUseXlsx.Checked) = False Then
                AddMsg_CallBack("ExportMenuProperties.Error : LVExportToCSV Error ")
                Exit Try
            End If
            bRet = True

        Catch ex As Exception
            clsCommon.LogException("ExportMenuItem.Error : ", ex)
            AddMsg_CallBack("ExportMenuProperties.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Loads the workbook, checks for the #Prop# marker, then checks that the sheet lists the same
    ''' item and property pairs as the local data.
    ''' </summary>
    Private Function VerifyMnProp() As Boolean
        Dim bRet As Boolean = False

        Try
            _dtImport = clsDevEx.ExcelToDataTable(Me._szFileName)
            If _dtImport.Rows.Count = 0 Then
                AddMsg_CallBack("VerifyMnProp.Error : No Record ")
                Exit Try
            End If
            If _dtImport.Columns.Contains("#Prop#") = False Then
                AddMsg_CallBack("VerifyMnProp.Error : Invalid Format ")
                Exit Try
            End If
            If CompareWebAndLocalProp(_dtImport) = False Then
                AddMsg_CallBack("VerifyMnProp.Error : Excel property does not match with local property. Please perform export property again. ")
                Exit Try
            End If

            bRet = True
        Catch ex As Exception
            clsCommon.LogException("VerifyMnProp.Error : ", ex)
            AddMsg_CallBack("VerifyMnProp.Error : " + ex.Message)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Matches by deletion. Each local (item, property name) pair removes one matching row from a
    ''' copy of the sheet, so repeated names must occur equally often on both sides. Working on a
    ''' copy leaves _dtImport intact for ImportMnProp, and the first local pair with no match
    ''' returns False at once.
    ''' </summary>
    Private Function CompareWebAndLocalProp(data As DataTable) As Boolean
        Dim bEqual As Boolean = False

        Try
            Dim szSQL = " SELECT mnitmid, mnpropName FROM VMapItmProp ORDER BY mnitmid, mnpropIndex "

            Dim dt As New DataTable
            Using conn As New clsSQLConn(mdGetSQLConnectString)
                conn.FillData(szSQL, dt)
            End Using

            Dim dCloneData As DataTable = data.Copy
            For Each drLclItm As DataRow In dt.Rows
                ' Select skips rows already deleted, so a second local property with the same name
                ' matches the next sheet row.
                Dim drSelTmp As DataRow() = dCloneData.Select("ItemID=" & drLclItm("mnitmid") & " AND PropName='" & mdSQLMkStr(drLclItm("mnpropName")) & "'")
                If drSelTmp.Length = 0 Then
                    bEqual = False
                    Exit Try
                End If
                drSelTmp(0).Delete()
                drLclItm.Delete()
            Next
            dt.AcceptChanges()
            dCloneData.AcceptChanges()

            ' Both tables must end up empty. Local {(1,Hot),(1,Cold)} against a sheet that also
            ' has (2,Ice) leaves one sheet row, so the result is False.
            If dt.Rows.Count = 0 And dCloneData.Rows.Count = 0 Then
                bEqual = True
            Else
                bEqual = False
            End If
        Catch ex As Exception
            clsCommon.LogException("VerifyMnProp.CheckMnPropCount : ", ex)
            AddMsg_CallBack("VerifyMnProp.CheckMnPropCount : " + ex.Message)
        End Try

        Return bEqual
    End Function

    ''' <summary>
    ''' Groups the rows by ItemID, skipping rows whose id evaluates to 0. At the end of each group,
    ''' the item's whole property list is posted to AddMenuProp, even when the list is empty.
    ''' </summary>
    Function ImportMnProp() As Boolean
        Dim bRet As Boolean = False
        Dim lssMnItmProp As New List(Of Object)
        Dim j As Integer
        Dim lLu As Integer = 0
        Dim i As Integer = 0
        Dim ciName As Integer = 0
        Dim iLv As Integer = 0
        Dim szLz As String = ""                                 '' Menu Name
        Dim dMenuPrice As Decimal = 0
        Dim bEndImport As Boolean = False
        Dim bLastRow As Boolean
        Dim bUpdate As Boolean = False
        Dim szMnName As String = ""
        Dim szTmp As String
        bLastRow = False

        For counter As Integer = 0 To _dtImport.Rows.Count - 1
            Dim dr As DataRow = _dtImport.Rows(counter)
            bEndImport = False

            If mdVal(dr("ItemID")) = 0 Then
                Continue For
            ElseIf mdVal(dr("ItemID")) <> lLu Then
                szMnName = mdTrimRet(dr("ItemName"))
                AddMsg_CallBack(String.Format("{0} of {1} : {2}", counter, _dtImport.Rows.Count - 1, szMnName))

                lssMnItmProp = New List(Of Object)
                j = 1
                lLu = mdVal(dr("ItemID"))
            End If

            ' Rows with an empty web name are left out and do not advance j, so the indexes stay
            ' consecutive: web names on the first and third rows of an item become indexes 1 and
            ' 2.
            If mdTrimRet(dr("WebPropName")) = "" Then
            Else
                lssMnItmProp.Add(New JObject From {{"Index", j}, {"Name", mdTrimRet(dr("WebPropName"))}, {"Type", CInt(mdVal(dr("PropType")))},
                                           {"Price", mdVal(dr("WebPropPrice"))}, {"RefName", mdTrimRet(dr("PropName"))}})
                j += 1
            End If


            ' A group ends at the last row or where the next row's id differs, including a next
            ' row whose id is 0.
            If counter + 1 = _dtImport.Rows.Count OrElse mdVal(_dtImport.Rows(counter + 1)("ItemID")) <> lLu Then
                bEndImport = True
            End If

            If bEndImport Then
                Try
                    Dim obj As Object
                    Dim jo As New JObject
                    jo.Add("av", "5000")
                    jo.Add("f", 40000)
                    jo.Add("kp", gszEOderMchtCode)
                    jo.Add("mc", "")
                    jo.Add("lu", lLu)                                   '' Menu Item ID
                    jo.Add("ListOfProp", JsonConvert.SerializeObject(lssMnItmProp))
                    obj = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddMenuProp", jo)
                    ' A braces-wrapped reply other than "Record Saved" is passed over without a
                    ' message and the import goes on; only a non-JSON reply or an exception stops
                    ' it.
                    If obj.ToString().StartsWith("{") AndAlso obj.ToString().EndsWith("}") Then
                        If obj("ht") = "Record Saved" Then
                        Else
                            GoTo ImportMnProp_NextIteration
                        End If
                    Else
                        AddMsg_CallBack(String.Format("{0} of {1} : {2} : Error : {3}", counter, _dtImport.Rows.Count - 1, szMnName, obj.ToString))
                        GoTo ImportMnProp_ExitPoint
                    End If
                Catch ex As Exception
                    AddMsg_CallBack(String.Format("{0} of {1} : {2} : Error : {3}", counter, _dtImport.Rows.Count - 1, szMnName, ex.Message))
                    GoTo ImportMnProp_ExitPoint
                End Try

ImportMnProp_NextIteration:
                If _bStop = True Then
                    GoTo ImportMnProp_ExitPoint
                End If
            End If
        Next

        ' Reaching the end returns True even if some items were not saved; False comes only
        ' through the exit label.
        Return True
ImportMnProp_ExitPoint:
        Return bRet
    End Function

#End Region

    ''' <summary>
    ''' On each second or later row of an item, blanks every column left of #Price# (or #Prop#),
    ''' ItemID included. With ids 5,5,7, the second row loses its department, ids, names and session
    ''' cells. Rows of one item must be adjacent, as the export query orders them. Negative ids are
    ''' left alone, and without either marker iStartClmn stays -1 and nothing is blanked.
    ''' </summary>
    Private Sub ClearRowData(ByRef dt As DataTable)
        Dim iItem As Integer = 0
        Dim iStartClmn As Integer = -1

        If dt.Columns.Contains("#Price#") Then
            iStartClmn = dt.Columns.IndexOf("#Price#")
        ElseIf dt.Columns.Contains("#Prop#") Then
            iStartClmn = dt.Columns.IndexOf("#Prop#")
        End If

        For i As Integer = 0 To dt.Rows.Count - 1
            Dim dr = dt.Rows(i)
            If dr("ItemID") < 0 Then
                Continue For
            ElseIf iItem <> dr("ItemID") Then
                iItem = dr("ItemID")
                Continue For
            Else
                For iClmn As Integer = 0 To dt.Columns.Count - 1
                    If iClmn < iStartClmn Then
                        dr(iClmn) = DBNull.Value
                    End If
                Next
            End If
        Next
    End Sub

#Region " CSV File R/W "

#Region " Write CSV File "

    ''' <summary>
    ''' Overwrites _szFileName as UTF-8. The header names are quoted, and each value is quoted with
    ''' its inner quotes doubled by DblQuoteStr, while a null becomes an empty quoted field. For
    ''' tables with #WEBMENU#, it tracks whether a row starts a new ItemID.
    ''' </summary>
    Private Function DataTableToCSV(dt As DataTable) As Boolean
        Using sw As New System.IO.StreamWriter(_szFileName, False, System.Text.Encoding.UTF8)
            Dim szRow As String
            szRow = ""
            For iClmn As Integer = 0 To dt.Columns.Count - 1
                If iClmn <> 0 Then szRow += ","
                Dim ColumnName As String = dt.Columns(iClmn).ColumnName
                szRow += """" & ColumnName & """"
            Next
            sw.WriteLine(szRow)

            Dim iItem As Integer = 0
            Dim bDataRow As Boolean = True
            Dim iStartClmn As Integer = -1
            Dim WebMenu As Boolean = dt.Columns.Contains("#WEBMENU#")
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim dr = dt.Rows(i)

                If WebMenu = True Then
                    If iItem <> dr("ItemID") Then
                        iItem = dr("ItemID")
                        bDataRow = True
                    Else
                        bDataRow = False
                    End If
                Else
                    bDataRow = True
                End If

                szRow = ""
                For iClmn As Integer = 0 To dt.Columns.Count - 1
                    If iClmn <> 0 Then szRow += ","
                    If bDataRow Then
                        If dr(iClmn) Is DBNull.Value Then
                            szRow += """"""
                        Else
                            szRow += """" & DblQuoteStr(dr(iClmn)) & """"
                        End If
                    Else
                        If iClmn < iStartClmn Then
                            szRow += """"""
                        Else
                            If dr(iClmn) Is DBNull.Value Then
                                szRow += """"""
                            Else
                                szRow += """" & DblQuoteStr(dr(iClmn)) & """"
                            End If
                        End If
                    End If
                Next
                sw.WriteLine(szRow)
            Next
        End Using

        Return True
    End Function
#End Region

#Region " Read CSV File 1 "
    ''' <summary>
    ''' Reads the whole file and splits it into lines. The first line gives the column names, and
    ''' each later line goes through Convertstring, so quoted commas survive the comma split, before
    ''' it becomes a row.
    ''' </summary>
    Private Function ReadCSV(ByVal szFileName As String) As DataTable
        Try
            Dim strr As IO.StreamReader = New IO.StreamReader(szFileName)
            Dim szAllDta, szRow As String
            Dim temp() As String
            Dim dt As DataTable
            szAllDta = strr.ReadToEnd
            szRow = ""

            Dim lsColName As New List(Of String)

            strr.Close()
            strr.Dispose()

            temp = szAllDta.Split(vbCrLf)
            dt = New DataTable
            Dim bIsEmptyRow = True
            Dim sHeader() As String
            Dim szColName As String
            ' Empty header cells get a generated name, collected in lsColName; those columns are
            ' removed after loading, so their data is dropped as well.
            szRow = Convertstring(temp(0))
            sHeader = szRow.Split(",")
            For i = 0 To sHeader.Length - 1
                If sHeader(i).Trim = "" Then
                    szColName = "@colempty@" & i
                    lsColName.Add(szColName)
                Else
                    szColName = sHeader(i).Trim
                End If
                dt.Columns.Add(New DataColumn(szColName))
            Next

            Dim drNew As DataRow
            bIsEmptyRow = True
            For Each sTmp In temp
                If sTmp = temp(0) Then Continue For

                If sTmp.Trim = "" Then Continue For

                ' A line whose comma-separated cells are all blank is not loaded.
                For Each sTmp2 As String In sTmp.Split(",")
                    If sTmp2.Trim <> "" Then
                        bIsEmptyRow = False
                        Exit For
                    End If
                Next
                If bIsEmptyRow Then Continue For

                drNew = dt.NewRow
                ' After the split, each cell gets its real commas back from the placeholder, and
                ' doubled quotes are collapsed into single ones.
                szRow = Convertstring(sTmp)
                If szRow.Contains(vbCr) Then
                    szRow = szRow.Replace(vbCr, "")
                End If
                drNew.ItemArray = szRow.Split(",")
                For r As Integer = 0 To drNew.ItemArray.Count - 1
                    drNew(r) = drNew(r).ToString.Replace(szComma, ",")
                    drNew(r) = drNew(r).ToString.Replace("""""", """")
                Next
                dt.Rows.Add(drNew)
            Next

            For i As Integer = 0 To lsColName.Count - 1
                dt.Columns.Remove(lsColName(i))
            Next

            dt.AcceptChanges()
            Return dt
        Catch ex As Exception
            ' Rethrows, so callers see the read error.
            Throw ex
        End Try
    End Function
#End Region

#Region " Function For Read Csv File 2 "

    ''' <summary>
    ''' Unwraps quoted fields and replaces the commas inside them with szComma. For 1,"a,b",2 it
    ''' finds ," at 1 and ", at 6, strips the quotes from "a,b", and returns
    ''' 1,a&lt;placeholder&gt;b,2; the next search for ," finds none, which ends the loop.
    ''' </summary>
    Private Function Convertstring(ByVal str As String) As String
        Dim FirstQuote As Integer
        Dim SecoundQuote As Integer
        Dim temp As String
        Dim SubStr1 As String
        Dim SubStr2 As String
        Dim szRet As String = str

        SubStr1 = ""
        SubStr2 = ""
        SecoundQuote = 0
        temp = ""
        Do
            If szRet.StartsWith(ControlChars.Quote) Then
            Else
                ' Position just past the comma that opens the next quoted field, searched from the
                ' end of the previous one; IndexOf gives -1 when there is none, so the sum 0 means
                ' no quoted field is left.
                SecoundQuote = CInt(szRet.IndexOf("," & ControlChars.Quote, SecoundQuote)) + 1
                If SecoundQuote = 0 Then Exit Do
            End If
            FirstQuote = CInt(szRet.IndexOf(ControlChars.Quote & ",", SecoundQuote + 1)) + 1
            ' Without a closing quote followed by a comma, the field is taken to run to the last
            ' character of the line.
            If FirstQuote = 0 Then FirstQuote = szRet.Length - 1

            SubStr1 = szRet.Substring(0, SecoundQuote)
            SubStr2 = szRet.Substring(SecoundQuote, FirstQuote - SecoundQuote)
            temp = szRet.Substring(FirstQuote)
            If SubStr2.Count > 1 AndAlso SubStr2.StartsWith(ControlChars.Quote) AndAlso SubStr2.EndsWith(ControlChars.Quote) Then
                SubStr2 = SubStr2.Substring(1, SubStr2.Count - 2)
            End If
            SubStr2 = SubStr2.Replace(",", szComma)
            szRet = SubStr1 & SubStr2 & temp
        Loop

        Return szRet
    End Function

    ''' <summary>
    ''' Doubles each double quote for CSV output: a"b becomes a""b. lPos moves two places past each
    ''' quote it handles, so the inserted quote is not found again; an empty input returns "".
    ''' </summary>
    Function DblQuoteStr(ByVal szRef As String) As String
        Dim lPos As Integer
        Dim szPart1 As String
        Dim szPart2 As String

        lPos = 1
        If szRef.Length > 0 Then
            While lPos
                lPos = InStr(lPos, szRef, """")
                If lPos > 0 Then
                    szPart1 = Strings.Left(szRef, lPos)
                    szPart2 = Strings.Right(szRef, Len(szRef) - lPos)
                    szRef = szPart1 & """" & szPart2
                    lPos += 2
                End If
            End While
            Return szRef
        End If
        Return ""
    End Function

#End Region

#End Region

End Class
