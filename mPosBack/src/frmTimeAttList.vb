' Shows a month of time-attendance punches: a list of user names with an "(All)" entry, and beside
' it either a per-day summary or the raw punch log for the selected name, for the year, month and
' (where offered) branch chosen on the form. The search button runs DisplayUser to fill the name
' list and then RefreshDetail. RefreshDetail builds one summary row per day and calls LoadAtn for
' each user, which pulls that user's log rows and places each punch into a daily slot. The three
' DataTables are bound to their grids once at load through DataViews, and afterwards are only
' cleared and refilled. The _bInit flag stops selection events from reloading details while lists
' are being rebuilt, and ReportDataSet packages the summary for the report designer and print
' preview.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data
Imports DevExpress.XtraTab
Imports DevExpress.XtraBars
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports System.Drawing.Printing

Public Class frmTimeAttList

    ''' <summary>
    ''' Backs the name list with a single UserName column; row 0 is "(All)" whenever any user was
    ''' found for the month.
    ''' </summary>
    Public _dtHdr As New DataTable
    ''' <summary>
    ''' Daily summary with one row per day of the month per user, plus a DateTime column and a
    ''' display string column for each punch slot; in "(All)" mode an empty row with no Day or Date
    ''' follows each user's days.
    ''' </summary>
    Public _dtDtlList As New DataTable
    ''' <summary>
    ''' Raw log rows merged from VTmAttLog for every user loaded by the current refresh, plus the
    ''' FullName, Type and Hours columns this form fills.
    ''' </summary>
    Public _dtDtlFull As New DataTable
    ''' <summary>
    ''' False while the form or the name list is being built, so dgLV_SelectionChanged does not
    ''' reload details for the selections that binding produces along the way.
    ''' </summary>
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' Set by DisplayUser from the branch's count of fingerprint punches.
    ''' </summary>
    Dim _bFingerPrint As Boolean = False

    ''' <summary>
    ''' Order matters here: each grid is styled, then its table gets its columns and is bound,
    ''' because the later column lookups by name need the grid columns generated at binding; the
    ''' year and month combos are filled before any query reads them.
    ''' </summary>
    Private Sub frmTimeAttList_Load(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(frmTimeAttList))
        ' When gnBchid is 9999 the form offers a branch lookup, filled from active TBchInfo rows
        ' for that bchid, and the lookup's value becomes the bchid filter in DisplayUser and
        ' LoadAtn; otherwise the lookup is hidden and gnBchid itself filters.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode" & _
                          " from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1" & _
                          " order by bchinfoid ; ", ds, Nothing)
            Me.sluBch.Properties.DataSource = ds.Tables(0)
            Me.sluBch.Properties.ValueMember = "bchinfoid"
            Me.sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(Me.sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            ' HideTextEditor makes the lookup pick-only, so no branch value outside the list can
            ' be typed.
            Me.sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            Me.sluBch.EditValue = gnBchid
        Else
            Me.lbBch.Visible = False
            Me.sluBch.Visible = False
        End If

        'InitListStyle
        InitListStyle()

        InitListStyle_Dtl(dgDtlList)
        InitListStyle_Dtl(dgDtlFull)

        'InitListItem
        InitListItem()

        InitListItem_DtlList()
        InitListItem_DtlFull()

        dgDtlList.Dock = DockStyle.Fill
        dgDtlFull.Dock = DockStyle.Fill

        LoadVal()

        ' glUsrLevel is a bit mask; when the edit-time-attendance bit is clear, adding and
        ' deleting punches is hidden.
        If (glUsrLevel And enumUsrLevel.LevelCanEditTimeAtt) = 0 Then
            btAdd.Visible = False
            btDel.Visible = False
        End If
        ' Each report button follows its own bit of glUsrRptLevel.
        Me.btReportManage.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanManageReport) <> 0)
        Me.btReportDesign.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanDesignReport) <> 0)
        Me.btExpCSV.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

        ' Selection events raised while binding dgLV above were ignored; from here on a selection
        ' change reloads the details.
        _bInit = True

        ' Called directly so the visible grid and the delete button match the checkbox's initial
        ' state, since no CheckedChanged event fires for it at load.
        Me.ckShowDetail_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub frmTimeAttList_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Stretches the split container so its right margin equals its left one; this runs on
        ' Shown, once the form has its final size.
        SplitContainer1.Width = Me.Width - SplitContainer1.Left * 2
    End Sub

    ''' <summary>
    ''' Fills the year combo with 2012 to 2050 and the month combo with 1 to 12, preselecting the
    ''' current year and month. DisplayUser, LoadAtn and RefreshDetail pass both texts to the Date
    ''' constructor, so they must convert to a valid year and month or those calls throw.
    ''' </summary>
    Private Sub LoadVal()
        Dim i As Integer

        For i = 2012 To 2050
            cbYear.Items.Add(i)
        Next
        cbYear.Text = Now.Year

        For i = 1 To 12
            Me.cbMonth.Items.Add(i)
        Next
        Me.cbMonth.Text = Now.Month
    End Sub

    ''' <summary>
    ''' Style for the two detail grids: columns and rows size to all cells so times and reasons show
    ''' in full; the grids are read-only, select one full row at a time, and offer no add or delete
    ''' rows.
    ''' </summary>
    Private Sub InitListStyle_Dtl(dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False 'Turn off WordWrap
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False 'Turn off WordWrap
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False 'Turn off WordWrap
        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Style for the name list: the same read-only, single full-row selection as the detail grids,
    ''' but columns and rows keep fixed sizes and rows cannot be resized.
    ''' </summary>
    Private Sub InitListStyle()
        Me.dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False 'Turn off WordWrap
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False 'Turn off WordWrap
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False 'Turn off WordWrap
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Builds the data set the time-attendance report layouts bind to by table name: TCompany with
    ''' server time and the logged-in user, AttendanceTimeIn and AttendanceTimeOut from TCommon, a
    ''' filtered copy of the daily summary as ItemTransactionList, and a one-row ReportInfo holding
    ''' the titles. The indexes 0 to 3 assume mdSQLFillData yields one table per statement of the
    ''' batch, in order.
    ''' </summary>
    Private Function ReportDataSet() As DataSet
        Dim szSQL As String = ""
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim bFingerPrint As Boolean
        szSQL = ""
        ' The user name goes through mdSQLMkStr before it is placed inside the quoted literal.
        szSQL += " Select *, GETDATE() as Now, '" & mdSQLMkStr(glUsrName) & "' as UserLogon from TCompany ; " & vbCrLf
        szSQL += " SELECT comDateTime FROM TCommon where comid=" & enumTCommon.AttendanceTimeIn & vbCrLf
        szSQL += " SELECT comDateTime FROM TCommon where comid=" & enumTCommon.AttendanceTimeOut & vbCrLf
        ' Table 3 holds the TimeAttReportShowAllDate setting; it is read only for the day filter
        ' below and is not renamed.
        szSQL += " SELECT comInt32 FROM TCommon where comid=" & enumTCommon.TimeAttReportShowAllDate & vbCrLf
        mdSQLFillData(szSQL, ds, Nothing)
        bFingerPrint = False
        ' With no setting row the flag stays False, so days without punches are dropped.
        If ds.Tables(3).Rows.Count > 0 Then
            bFingerPrint = Not (mdVal(ds.Tables(3)(0)(0)) = 0)
        End If
        ds.Tables(0).TableName = "TCompany"
        ds.Tables(1).TableName = "AttendanceTimeIn"
        ds.Tables(2).TableName = "AttendanceTimeOut"
        ' A copy, so deleting rows for the report leaves the grid's table untouched.
        ds.Tables.Add((_dtDtlList.Copy))
        ds.Tables(4).TableName = "ItemTransactionList"
        ' Accepting first turns the copied Added rows into Unchanged ones, so Delete below only
        ' marks a row and the indexes stay stable during the loop. Deleting an Added row removes
        ' it at once; later rows would shift down, the loop would skip rows and run past the end.
        ds.Tables(4).AcceptChanges()
        For i As Integer = 0 To ds.Tables(4).Rows.Count - 1
            ' Rows without a Date are the separators RefreshDetail places between users, and they
            ' are always dropped. When the setting is 0, a day is also dropped if all six punch
            ' strings are null: a day with only TimeInStr set is kept, a day with no punch is not.
            If ds.Tables(4).Rows(i).Item("Date") Is DBNull.Value Then
                ds.Tables(4).Rows(i).Delete()
            ElseIf bFingerPrint = False Then
                If ds.Tables(4).Rows(i).Item("TimeInStr") Is DBNull.Value AndAlso _
                   ds.Tables(4).Rows(i).Item("TimeM1InStr") Is DBNull.Value AndAlso _
                   ds.Tables(4).Rows(i).Item("TimeM2InStr") Is DBNull.Value AndAlso _
                   ds.Tables(4).Rows(i).Item("TimeOutStr") Is DBNull.Value AndAlso _
                   ds.Tables(4).Rows(i).Item("TimeM1OutStr") Is DBNull.Value AndAlso _
                   ds.Tables(4).Rows(i).Item("TimeM2OutStr") Is DBNull.Value Then
                    ds.Tables(4).Rows(i).Delete()
                End If
            End If
        Next
        ' This second accept physically removes the rows marked Deleted.
        ds.Tables(4).AcceptChanges()
        ' ReportInfo has a single row; both titles carry the month and year exactly as typed in
        ' the combos, month first.
        ds.Tables.Add("ReportInfo")
        ds.Tables("ReportInfo").Columns.Add("ReportNameByStaff")
        ds.Tables("ReportInfo").Columns.Add("ReportNameByDate")

        dr = ds.Tables("ReportInfo").NewRow()
        dr("ReportNameByStaff") = "Staff Attendance Report by Staff ( " & Me.cbMonth.Text & "/" & Me.cbYear.Text & " )"
        dr("ReportNameByDate") = "Staff Attendance Report by Date ( " & Me.cbMonth.Text & "/" & Me.cbYear.Text & " )"
        ds.Tables("ReportInfo").Rows.Add(dr)

        Return ds
    End Function

    ''' <summary>
    ''' Opens the report designer on the stored layout the user picks, fed with the current summary;
    ''' if no report is chosen in the selection dialog, nothing else happens.
    ''' </summary>
    Private Sub btReportDesign_Click(sender As System.Object, e As System.EventArgs) Handles btReportDesign.Click
        Dim rpt As clsRptDesigner

        If _dtDtlFull.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return
        End If

        rpt = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptTimeAttendanceList, 0)
        If rpt.SelectReportid(dlgRptSelect.enumAction.Design) = False Then
            Exit Sub
        End If
        rpt.Run(ReportDataSet())
    End Sub

    ''' <summary>
    ''' Print preview needs at least one raw log row from a search; the chosen layout is loaded and
    ''' bound to the same kind of data set the designer receives.
    ''' </summary>
    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click
        Dim rpt As clsRptDesigner
        Dim repx As DevExpress.XtraReports.UI.XtraReport

        If _dtDtlFull.Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return
        End If

        rpt = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptTimeAttendanceList, 0)
        If rpt.SelectReportid(dlgRptSelect.enumAction.Print) = False Then
            Exit Sub
        End If

        repx = rpt.LoadRpt
        ' The data set is built fresh for each preview, from the summary as it stands now.
        repx.DataSource = ReportDataSet()

        repx.ShowPreview()
    End Sub

    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters(0)
    End Sub
    ''' <summary>
    ''' Opens the report selection dialog in Manage mode for time-attendance layouts; when none are
    ''' stored it returns without showing anything, and the dialog's result does not change this
    ''' form.
    ''' </summary>
    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim ds As dsXmlSto
        ds = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptTimeAttendanceList)
        If ds.Tables("TXmlSto").Rows.Count = 0 Then
            Exit Sub
        End If
        Dim dlg As New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptTimeAttendanceList
        dlg._dsXmlSto = ds
        dlg._Action = dlgRptSelect.enumAction.Manage
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Defines and binds the raw-log columns. Columns named like VTmAttLog fields receive values
    ''' through Merge in LoadAtn, where MissingSchemaAction.Ignore drops every other field of the
    ''' view; FullName, Type and Hours are filled by this form.
    ''' </summary>
    Private Sub InitListItem_DtlFull()
        ' The view is created before the columns exist; it follows the table's schema, so the grid
        ' sees all of them when bound below.
        Dim vw As New DataView(_dtDtlFull)
        _dtDtlFull.Columns.Add("UserName", Type.GetType("System.String"))
        _dtDtlFull.Columns.Add("FullName", Type.GetType("System.String"))
        _dtDtlFull.Columns.Add("tmattlogid", Type.GetType("System.Int32"))
        _dtDtlFull.Columns.Add("tmattlogTime", Type.GetType("System.DateTime"))
        _dtDtlFull.Columns.Add("tmattLogType", Type.GetType("System.Int32"))
        _dtDtlFull.Columns.Add("Type", Type.GetType("System.String"))
        _dtDtlFull.Columns.Add("tmattlogMAC", Type.GetType("System.String"))
        _dtDtlFull.Columns.Add("tmattlogPCName", Type.GetType("System.String"))
        _dtDtlFull.Columns.Add("tmattlogPunchType", Type.GetType("System.Int32"))
        _dtDtlFull.Columns.Add("tmattlogReason", Type.GetType("System.String"))
        _dtDtlFull.Columns.Add("Hours", Type.GetType("System.Decimal"))

        vw.AllowNew = True
        ' Binding while AutoGenerateColumns is still on creates one grid column per table column,
        ' which the lookups by name below rely on; switching it off afterwards keeps that column
        ' set fixed.
        dgDtlFull.DataSource = vw
        dgDtlFull.AutoGenerateColumns = False
        dgDtlFull.Columns("UserName").HeaderText = mdTools.mdGetLangString(Me.Name, "UserName", "")
        dgDtlFull.Columns("UserName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlFull.Columns("FullName").HeaderText = mdTools.mdGetLangString(Me.Name, "FullName", "")
        dgDtlFull.Columns("FullName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlFull.Columns("Type").SortMode = DataGridViewColumnSortMode.NotSortable
        ' tmattlogid stays in the grid, though hidden, because btDel reads the id from the current
        ' row's cell.
        dgDtlFull.Columns("tmattlogid").Visible = False
        dgDtlFull.Columns("tmattLogType").Visible = False
        dgDtlFull.Columns("tmattlogTime").HeaderText = mdTools.mdGetLangString(Me.Name, "Time", "")
        dgDtlFull.Columns("tmattlogTime").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Day first and a 12-hour clock, so a 13:05 punch shows as 01:05 followed by the culture's
        ' PM designator.
        dgDtlFull.Columns("tmattlogTime").DefaultCellStyle.Format = "dd/MM/yyyy hh:mm tt"
        dgDtlFull.Columns("Type").HeaderText = mdTools.mdGetLangString(Me.Name, "Type", "")
        dgDtlFull.Columns("tmattlogMAC").HeaderText = mdTools.mdGetLangString(Me.Name, "MACAddress", "")
        dgDtlFull.Columns("tmattlogMAC").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlFull.Columns("tmattlogPCName").HeaderText = mdTools.mdGetLangString(Me.Name, "PCName", "")
        dgDtlFull.Columns("tmattlogPCName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlFull.Columns("tmattlogPunchType").HeaderText = mdTools.mdGetLangString(Me.Name, "PunchType", "")
        dgDtlFull.Columns("tmattlogPunchType").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlFull.Columns("tmattlogReason").HeaderText = mdTools.mdGetLangString(Me.Name, "Reason", "")
        dgDtlFull.Columns("tmattlogReason").SortMode = DataGridViewColumnSortMode.NotSortable

        ' Hours arrive from RefreshDetail as fractional hours and show with two decimals, e.g. 4.5
        ' as 4.50.
        dgDtlFull.Columns("Hours").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgDtlFull.Columns("Hours").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtlFull.Columns("Hours").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgDtlFull.Columns("Hours").HeaderText = mdTools.mdGetLangString(Me.Name, "Hours", "")

        dgDtlFull.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub


    ''' <summary>
    ''' Defines the daily summary. Each punch slot (TimeIn, TimeM1Out, TimeM1In, TimeM2Out,
    ''' TimeM2In, TimeOut) has a hidden DateTime column used for the work-hour sum and a visible Str
    ''' column holding the formatted time with its punch-type marker. WorkHour is hours:minutes
    ''' text; WorkHourInDecimal holds the same span as fractional hours and stays hidden.
    ''' </summary>
    Private Sub InitListItem_DtlList()
        Dim vw As New DataView(_dtDtlList)
        _dtDtlList.Columns.Add("UserName", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("FullName", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("Day", Type.GetType("System.Int32"))
        _dtDtlList.Columns.Add("Date", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("DOW", Type.GetType("System.String"))

        _dtDtlList.Columns.Add("TimeIn", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("TimeInStr", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("TimeM1Out", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("TimeM1OutStr", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("TimeM1In", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("TimeM1InStr", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("TimeM2Out", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("TimeM2OutStr", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("TimeM2In", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("TimeM2InStr", Type.GetType("System.String"))

        _dtDtlList.Columns.Add("TimeOut", Type.GetType("System.DateTime"))
        _dtDtlList.Columns.Add("TimeOutStr", Type.GetType("System.String"))

        _dtDtlList.Columns.Add("WorkHour", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("WorkHourInDecimal", Type.GetType("System.Decimal"))
        _dtDtlList.Columns.Add("ReasonIn", Type.GetType("System.String"))
        _dtDtlList.Columns.Add("ReasonOut", Type.GetType("System.String"))

        vw.AllowNew = True
        dgDtlList.DataSource = vw
        dgDtlList.AutoGenerateColumns = False
        dgDtlList.Columns("UserName").HeaderText = mdTools.mdGetLangString(Me.Name, "UserName", "")
        dgDtlList.Columns("UserName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("FullName").HeaderText = mdTools.mdGetLangString(Me.Name, "FullName", "")
        dgDtlList.Columns("FullName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("Day").HeaderText = mdTools.mdGetLangString(Me.Name, "Day", "")
        dgDtlList.Columns("Day").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("DOW").HeaderText = mdTools.mdGetLangString(Me.Name, "DOW", "")
        dgDtlList.Columns("DOW").SortMode = DataGridViewColumnSortMode.NotSortable

        ' Day is hidden, but it is the key AddDate, AddReason and AddFullName match rows on; a
        ' null Day marks a separator row.
        dgDtlList.Columns("Day").Visible = False

        dgDtlList.Columns("Date").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgDtlList.Columns("Date").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlList.Columns("Date").HeaderText = mdTools.mdGetLangString(Me.Name, "Date", "")

        dgDtlList.Columns("TimeIn").Visible = False
        dgDtlList.Columns("TimeM1In").Visible = False
        dgDtlList.Columns("TimeM2In").Visible = False
        dgDtlList.Columns("TimeOut").Visible = False
        dgDtlList.Columns("TimeM1Out").Visible = False
        dgDtlList.Columns("TimeM2Out").Visible = False
        dgDtlList.Columns("WorkHourInDecimal").Visible = False

        dgDtlList.Columns("TimeInStr").HeaderText = mdTools.mdGetLangString(Me.Name, "TimeIn", "")
        dgDtlList.Columns("TimeIn").DefaultCellStyle.Format = "hh:mm tt"
        dgDtlList.Columns("TimeInStr").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("TimeM1InStr").HeaderText = mdTools.mdGetLangString(Me.Name, "TimeIn1", "")
        dgDtlList.Columns("TimeM1In").DefaultCellStyle.Format = "hh:mm tt"
        dgDtlList.Columns("TimeM1InStr").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("TimeM2InStr").HeaderText = mdTools.mdGetLangString(Me.Name, "TimeIn2", "")
        dgDtlList.Columns("TimeM2In").DefaultCellStyle.Format = "hh:mm tt"
        dgDtlList.Columns("TimeM2InStr").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("TimeOutStr").HeaderText = mdTools.mdGetLangString(Me.Name, "TimeOut", "")
        dgDtlList.Columns("TimeOut").DefaultCellStyle.Format = "hh:mm tt"
        dgDtlList.Columns("TimeOutStr").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("TimeM1OutStr").HeaderText = mdTools.mdGetLangString(Me.Name, "TimeOut1", "")
        dgDtlList.Columns("TimeM1Out").DefaultCellStyle.Format = "hh:mm tt"
        dgDtlList.Columns("TimeM1OutStr").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("TimeM2OutStr").HeaderText = mdTools.mdGetLangString(Me.Name, "TimeOut2", "")
        dgDtlList.Columns("TimeM2Out").DefaultCellStyle.Format = "hh:mm tt"
        dgDtlList.Columns("TimeM2OutStr").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.Columns("WorkHour").HeaderText = mdTools.mdGetLangString(Me.Name, "WorkHour", "")
        dgDtlList.Columns("WorkHour").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlList.Columns("WorkHour").DefaultCellStyle.Format = "hh:mm tt"

        dgDtlList.Columns("ReasonIn").HeaderText = mdTools.mdGetLangString(Me.Name, "ReasonIn", "")
        dgDtlList.Columns("ReasonIn").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDtlList.Columns("ReasonOut").HeaderText = mdTools.mdGetLangString(Me.Name, "ReasonOut", "")
        dgDtlList.Columns("ReasonOut").SortMode = DataGridViewColumnSortMode.NotSortable

        dgDtlList.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' The name list has one column, and AllowNew is off so the view never offers a blank row.
    ''' </summary>
    Private Sub InitListItem()
        Dim vw As New DataView(_dtHdr)
        _dtHdr.Columns.Add("UserName", Type.GetType("System.String"))

        vw.AllowNew = False
        dgLV.DataSource = vw
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("UserName").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "")
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Refills the name list with every user who has a punch in the chosen month (filtered by
    ''' branch), puts "(All)" on top and selects the first real user. The window runs from day 1 at
    ''' the time of day in gdtTimeDayShift to the same time a month later; with a shift time of
    ''' 06:00, punches before 06:00 on day 1 of month 3 fall in month 2's window.
    ''' </summary>
    Private Sub DisplayUser()
        Dim ds As New DataSet, dr As DataRow, szSQL As String
        Dim dtDateFrom As New Date(cbYear.Text, cbMonth.Text, 1, gdtTimeDayShift.Hour, gdtTimeDayShift.Minute, gdtTimeDayShift.Second)
        Dim dtDateTo As Date = dtDateFrom.AddMonths(1)
        ' Clear and Merge move the grid selection through binding; keeping _bInit False stops each
        ' move from running RefreshDetail.
        _bInit = False
        _dtHdr.BeginLoadData()
        _dtHdr.Clear()
        If gnBchid = 9999 Then
            If IsNothing(Me.sluBch.EditValue) Then
                Return
            End If
            ' BETWEEN includes both ends, so a punch exactly at the upper bound matches this month
            ' and the next.
            szSQL = " select UserName from VTmAttLog where tmattlogTime between " & mdSQLDateTime(dtDateFrom, True) & " and " & mdSQLDateTime(dtDateTo, True) & _
                    " and bchid=" & Me.sluBch.EditValue & _
                        " group by UserName order by UserName "
            ' The second statement counts the branch's fingerprint punches over all time, not just
            ' this month.
            szSQL += " select count(*) from VTmAttLog where bchid=" & Me.sluBch.EditValue & " and tmattlogPunchType=" & enumTmAttLogPunchType.TypeFingerPrint
        Else
            szSQL = " select UserName from VTmAttLog where tmattlogTime between " & mdSQLDateTime(dtDateFrom, True) & " and " & mdSQLDateTime(dtDateTo, True) & _
                    " and bchid=" & gnBchid & _
                        " group by UserName order by UserName "
            szSQL += " select count(*) from VTmAttLog where bchid=" & gnBchid & " and tmattlogPunchType=" & enumTmAttLogPunchType.TypeFingerPrint
        End If

        mdSQLFillData(szSQL, ds, Nothing)
        ' Only UserName is kept; the query already returns the names grouped and sorted.
        _dtHdr.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)
        ' True only for two or more fingerprint punches; a single one leaves it False.
        _bFingerPrint = (ds.Tables(1).Rows(0).Item(0) > 1)

        ' "(All)" is added only when some user was found, so a month without punches leaves the
        ' list empty.
        If _dtHdr.Rows.Count > 0 Then
            dr = _dtHdr.NewRow
            dr("UserName") = "(All)"
            _dtHdr.Rows.InsertAt(dr, 0)
        End If
        _dtHdr.EndLoadData()
        ' With any rows present there are at least two, "(All)" and one user, so index 1 exists.
        ' This selection happens while _bInit is False, so callers load the details themselves.
        If dgLV.Rows.Count > 0 Then
            Me.dgLV.CurrentCell = dgLV.Rows(1).Cells("UserName")
        End If
        _bInit = True
    End Sub
    ''' <summary>
    ''' Writes one punch into slot szField of the row for this user and the day of month of the
    ''' shifted time, and the formatted text into the matching Str column. Only the day of month is
    ''' compared, which suffices because each user's rows cover one month. A later punch for the
    ''' same slot overwrites an earlier one. Password punches get " *" and customized ones " **", so
    ''' a password punch at 08:05 reads 08:05 AM * under an English culture.
    ''' </summary>
    Private Sub AddDate(ByVal dtRef As DataTable, ByVal dtShiftTime As Date, ByVal tmAtt As Date, ByVal szField As String, ByVal szUserName As String, _
                        ByVal PunchType As enumTmAttLogPunchType)
        Dim i As Integer
        For i = 0 To dtRef.Rows.Count - 1
            ' Separator rows have no Day and are skipped.
            If dtRef.Rows(i).Item("Day") Is DBNull.Value Then
                Continue For
            End If
            If dtRef.Rows(i).Item("Day") = dtShiftTime.Day AndAlso dtRef.Rows(i).Item("UserName") = szUserName Then
                dtRef.Rows(i).Item(szField) = tmAtt
                dtRef.Rows(i).Item(szField & "Str") = tmAtt.ToString("hh:mm tt")
                If PunchType = enumTmAttLogPunchType.TypePassword Then
                    dtRef.Rows(i).Item(szField & "Str") += " *"
                ElseIf PunchType = enumTmAttLogPunchType.TypeCustomize Then
                    dtRef.Rows(i).Item(szField & "Str") += " **"
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores a reason in the ReasonIn or ReasonOut column of the row for this user and shifted
    ''' day. Callers pass "Reasonout", which the DataRow indexer resolves to ReasonOut because
    ''' column names match case-insensitively when no exact name exists.
    ''' </summary>
    Private Sub AddReason(ByVal dtRef As DataTable, ByVal dtShiftTime As Date, ByVal tmAtt As Date, ByVal szField As String, ByVal szUserName As String, _
                        ByVal szReason As String)
        Dim i As Integer
        For i = 0 To dtRef.Rows.Count - 1
            If dtRef.Rows(i).Item("Day") Is DBNull.Value Then
                Continue For
            End If
            If dtRef.Rows(i).Item("Day") = dtShiftTime.Day AndAlso dtRef.Rows(i).Item("UserName") = szUserName Then
                dtRef.Rows(i).Item(szField) = szReason
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks up the user's full name in TUser and writes it to every dated summary row of that
    ''' user; an unknown user or a null name gives an empty string.
    ''' </summary>
    Private Sub AddFullName(ByVal dtRef As DataTable, ByVal szUserName As String)
        Dim szSQL As String
        Dim ds As New DataSet
        szSQL = " select Top 1 * from TUser where usrName=N'" & mdSQLMkStr(szUserName) & "'" & vbCrLf
        mdSQLFillData(szSQL, ds, Nothing)
        Dim szFullName As String
        If ds.Tables(0).Rows.Count = 0 OrElse ds.Tables(0)(0).Item("usrFullName") Is DBNull.Value Then
            szFullName = ""
        Else
            szFullName = ds.Tables(0)(0).Item("usrFullName")
        End If
        For i As Integer = 0 To dtRef.Rows.Count - 1
            If dtRef.Rows(i).Item("Day") Is DBNull.Value Then
                Continue For
            End If
            If dtRef.Rows(i).Item("UserName") = szUserName Then
                dtRef.Rows(i).Item("FullName") = szFullName
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads one user's punches for the chosen month and branch, appends them to _dtDtlFull, fills
    ''' that user's daily slots and then recomputes WorkHour for every summary row. _dtDtlFull has
    ''' no primary key, so Merge appends; rows of users loaded earlier in "(All)" mode stay and are
    ''' skipped by the name check. Slots depend on punch order within a day, which is why the query
    ''' sorts by time.
    ''' </summary>
    Private Sub LoadAtn(ByVal szUserName As String)
        Dim szSQL As String
        Dim ds As New DataSet
        Dim dtDateFrom As New Date(cbYear.Text, cbMonth.Text, 1, gdtTimeDayShift.Hour, gdtTimeDayShift.Minute, gdtTimeDayShift.Second)
        Dim dtDateTo As Date = dtDateFrom.AddMonths(1)
        Dim dtTmAtt As DateTime
        ' The starting value lies years before the combo's range, so the first punch starts a new
        ' day.
        Dim dtLastShiftedTime As New Date(2000, 1, 1)
        Dim dtShiftedTime As DateTime, dtRowShiftedTime As DateTime
        Dim tTimeSpan As TimeSpan
        Dim i As Integer, nRow As Integer, nCC As Integer, nJO As Integer, bPunchType As enumTmAttLogPunchType
        If gnBchid = 9999 Then
            If IsNothing(Me.sluBch.EditValue) Then
                Return
            End If
            szSQL = " select * from VTmAttLog where UserName=N'" & mdSQLMkStr(szUserName) & "' " & _
                        " and bchid=" & Me.sluBch.EditValue & _
                        " and tmattlogTime between " & mdSQLDateTime(dtDateFrom, True) & " and " & mdSQLDateTime(dtDateTo, True) & _
                            " order by tmattlogTime " & vbCrLf
            szSQL += " select * from TUser where usrName=N'" & mdSQLMkStr(szUserName) & "'" & vbCrLf
        Else
            szSQL = " select * from VTmAttLog where UserName=N'" & mdSQLMkStr(szUserName) & "' " & _
                        " and bchid=" & gnBchid & _
                        " and tmattlogTime between " & mdSQLDateTime(dtDateFrom, True) & " and " & mdSQLDateTime(dtDateTo, True) & _
                            " order by tmattlogTime " & vbCrLf
            szSQL += " select * from TUser where usrName=N'" & mdSQLMkStr(szUserName) & "'" & vbCrLf
        End If
        mdSQLFillData(szSQL, ds, Nothing)
        _dtDtlFull.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)
        Dim szFullName As String
        If ds.Tables(1).Rows.Count = 0 OrElse ds.Tables(1)(0).Item("usrFullName") Is DBNull.Value Then
            szFullName = ""
        Else
            szFullName = ds.Tables(1)(0).Item("usrFullName")
        End If
        For nRow = 0 To _dtDtlFull.Rows.Count - 1
            If _dtDtlFull.Rows(nRow).Item("UserName") <> szUserName Then
                Continue For
            End If
            dtTmAtt = _dtDtlFull.Rows(nRow).Item("tmattlogTime")
            ' Punches are grouped by the day returned by clsCommon.DoDayShiftedTime rather than
            ' the calendar day of tmattlogTime, and that same shifted day picks the summary row.
            dtShiftedTime = clsCommon.DoDayShiftedTime(dtTmAtt)
            _dtDtlFull.Rows(nRow).Item("FullName") = szFullName
            ' On the same shifted day nCC and nJO carry over. On a new day nCC is recounted as
            ' this user's punches on that day and nJO restarts, so nJO numbers the punches 1, 2, 3
            ' within the day.
            If dtLastShiftedTime.Year = dtShiftedTime.Year And dtLastShiftedTime.Month = dtShiftedTime.Month And dtLastShiftedTime.Day = dtShiftedTime.Day Then
            Else
                dtLastShiftedTime = dtShiftedTime
                nCC = 0
                nJO = 0
                For i = 0 To _dtDtlFull.Rows.Count - 1
                    If _dtDtlFull.Rows(i).Item("UserName") <> szUserName Then
                        Continue For
                    End If
                    dtRowShiftedTime = clsCommon.DoDayShiftedTime(_dtDtlFull.Rows(i).Item("tmattlogTime"))
                    If dtRowShiftedTime.Year = dtShiftedTime.Year And dtRowShiftedTime.Month = dtShiftedTime.Month And dtRowShiftedTime.Day = dtShiftedTime.Day Then
                        nCC += 1
                    End If
                Next
            End If
            ' Punch type only decides the marker AddDate appends.
            bPunchType = _dtDtlFull.Rows(nRow).Item("tmattlogPunchType")
            ' The slot depends on the day's punch count. With up to 2 punches, every clock-in goes
            ' to TimeIn and every clock-out to TimeOut, whatever their order.
            If nCC <= 2 Then
                'one shift
                If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                    AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeIn", szUserName, bPunchType)
                    AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                End If
                If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                    AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeOut", szUserName, bPunchType)
                    AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                End If
            ElseIf nCC <= 4 Then
                ' 3 or 4 punches, one break: punch 1 in goes to TimeIn, out to TimeM1Out; punch 2
                ' in to TimeM1In, out to TimeM1Out; punch 3 in to TimeM1In, out to TimeOut; punch
                ' 4 counts only as an out, to TimeOut. So in, out, in, out fills TimeIn,
                ' TimeM1Out, TimeM1In and TimeOut.
                nJO += 1
                If nJO = 1 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeIn", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1Out", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 2 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1In", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1Out", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 3 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1In", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeOut", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 4 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeOut", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
            Else
                ' 5 or more punches, two breaks: in, out, in, out, in, out fills TimeIn,
                ' TimeM1Out, TimeM1In, TimeM2Out, TimeM2In and TimeOut. A clock-in as the sixth
                ' punch is not placed, nor is any punch after the sixth.
                nJO += 1
                If nJO = 1 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeIn", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1Out", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 2 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1In", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1Out", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 3 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM1In", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM2Out", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 4 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM2In", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM2Out", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 5 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeM2In", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "ReasonIn", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeOut", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
                If nJO = 6 Then
                    If _dtDtlFull.Rows(nRow).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                        AddDate(_dtDtlList, dtShiftedTime, dtTmAtt, "TimeOut", szUserName, bPunchType)
                        AddReason(_dtDtlList, dtShiftedTime, dtTmAtt, "Reasonout", szUserName, _dtDtlFull.Rows(nRow).Item("tmattlogReason"))
                    End If
                End If
            End If
        Next
        ' Recomputes every summary row, including those of users loaded earlier. Worked time is
        ' TimeOut minus TimeIn, less each break whose two ends are both present: in 08:00, M1Out
        ' 12:00, M1In 13:00, out 17:00 gives 9 h minus 1 h, so WorkHour is 8:0 and
        ' WorkHourInDecimal is 8. Days missing TimeIn or TimeOut, and separator rows, get no
        ' value.
        For nCC = 0 To _dtDtlList.Rows.Count - 1
            If Not _dtDtlList.Rows(nCC).Item("TimeIn") Is DBNull.Value And Not _dtDtlList.Rows(nCC).Item("TimeOut") Is DBNull.Value Then
                tTimeSpan = (CDate(_dtDtlList.Rows(nCC).Item("TimeOut")) - CDate(_dtDtlList.Rows(nCC).Item("TimeIn")))
                If Not _dtDtlList.Rows(nCC).Item("TimeM1In") Is DBNull.Value And Not _dtDtlList.Rows(nCC).Item("TimeM1Out") Is DBNull.Value Then
                    tTimeSpan = tTimeSpan - (CDate(_dtDtlList.Rows(nCC).Item("TimeM1In")) - CDate(_dtDtlList.Rows(nCC).Item("TimeM1Out")))
                End If
                If Not _dtDtlList.Rows(nCC).Item("TimeM2In") Is DBNull.Value And Not _dtDtlList.Rows(nCC).Item("TimeM2Out") Is DBNull.Value Then
                    tTimeSpan = tTimeSpan - (CDate(_dtDtlList.Rows(nCC).Item("TimeM2In")) - CDate(_dtDtlList.Rows(nCC).Item("TimeM2Out")))
                End If
                ' Hours and Minutes are unpadded components, so 8 h 5 min is written 8:5; whole
                ' days in the span are missing from this text but included in TotalHours.
                _dtDtlList.Rows(nCC).Item("WorkHour") = tTimeSpan.Hours & ":" & tTimeSpan.Minutes
                _dtDtlList.Rows(nCC).Item("WorkHourInDecimal") = tTimeSpan.TotalHours
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds both detail tables for the user selected in the name list, or for every user when
    ''' "(All)" is selected. It then labels each raw log row In, Out or Error and fills Hours for
    ''' each Out that follows an In.
    ''' </summary>
    Private Sub RefreshDetail()
        Dim dtLastIn As Date, dr As DataRow
        Dim szUserName As String, szTypeUpper As String
        Dim ds As New DataSet, szSQL As String
        ' With nothing selected, e.g. an empty list, the previous details stay on screen.
        If dgLV.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Dim dtTmAtt As DateTime, dtDateS As Date, dtDateE As Date
        szUserName = dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("UserName").Value
        ' The grids stay bound to their views while both tables are cleared and refilled: Mono's
        ' grid drops the columns made when they were first bound on any new data source.
        _dtDtlList.Clear()
        ' Both tables start empty, so LoadAtn's merges hold only this selection's rows.
        _dtDtlFull.Clear()
        If szUserName = "(All)" Then
            ' Row 0 is "(All)"; the loop starts at 1 and also skips any other "(All)" row.
            For i As Integer = 1 To _dtHdr.Rows.Count - 1

                If _dtHdr.Rows(i).Item("UserName") = "(All)" Then
                    Continue For
                End If
                ' One row per calendar day: from day 1 the loop adds days until the date rolls
                ' into the next month, giving 30 rows for a 30-day month. Date carries no time;
                ' punch placement matches on Day only.
                dtDateS = New Date(cbYear.Text, cbMonth.Text, 1)
                Do
                    dr = _dtDtlList.NewRow()
                    dr.Item("Date") = dtDateS
                    dr.Item("Day") = dtDateS.Day
                    dr.Item("DOW") = dtDateS.ToString("ddd")
                    dr.Item("UserName") = _dtHdr.Rows(i).Item("UserName")

                    _dtDtlList.Rows.Add(dr)
                    dtDateS = dtDateS.AddDays(1)
                Loop Until dtDateS.Day = 1
                ' An empty row after each user's days acts as a separator; having no Day, it is
                ' skipped by the helpers and dropped from the report.
                dr = _dtDtlList.NewRow()
                _dtDtlList.Rows.Add(dr)
                ' Full names go onto this user's dated rows, then LoadAtn fills the punch slots of
                ' the same rows.
                AddFullName(_dtDtlList, _dtHdr.Rows(i).Item("UserName"))
                LoadAtn(_dtHdr.Rows(i).Item("UserName"))
            Next
        Else
            dtDateS = New Date(cbYear.Text, cbMonth.Text, 1)
            Do
                dr = _dtDtlList.NewRow()
                dr.Item("Date") = dtDateS
                dr.Item("Day") = dtDateS.Day
                dr.Item("DOW") = dtDateS.ToString("ddd")
                dr.Item("UserName") = szUserName
                _dtDtlList.Rows.Add(dr)
                dtDateS = dtDateS.AddDays(1)
            Loop Until dtDateS.Day = 1
            ' A single user gets the same day rows, without a separator row.
            AddFullName(_dtDtlList, szUserName)
            LoadAtn(szUserName)
        End If
        ' Pairs each Out with the latest In before it in table order: In at 08:00 then Out at
        ' 12:30 gives Hours 4.5. dtLastIn is cleared after use, so a second Out in a row gets no
        ' Hours. Comparing with Nothing tests against the default Date, which here means no open
        ' In.
        For i As Integer = 0 To _dtDtlFull.Rows.Count - 1
            If _dtDtlFull.Rows(i).Item("tmattLogType") = enumTmAttLogType.TypeClockIn Then
                szTypeUpper = "In"
                dtLastIn = _dtDtlFull.Rows(i).Item("tmattlogTime")
            ElseIf _dtDtlFull.Rows(i).Item("tmattLogType") = enumTmAttLogType.TypeClockOut Then
                szTypeUpper = "Out"
                If dtLastIn <> Nothing Then
                    _dtDtlFull.Rows(i).Item("Hours") = (CDate(_dtDtlFull.Rows(i).Item("tmattlogTime")) - dtLastIn).TotalHours
                    dtLastIn = Nothing
                End If
            Else
                ' Any log type other than clock-in or clock-out is labelled Error and leaves
                ' dtLastIn as it was.
                szTypeUpper = "Error"
            End If
            _dtDtlFull.Rows(i).Item("Type") = szTypeUpper
        Next
    End Sub

    ''' <summary>
    ''' Reloads the details whenever a name is picked, except while _bInit is False; the wait
    ''' indicator stays on for the whole reload.
    ''' </summary>
    Private Sub dgLV_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgLV.SelectionChanged
        If Not _bInit Then
            Exit Sub
        End If
        mdUtil.mdWait(True)
        RefreshDetail()
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Checked shows the raw log, where each row carries its own log id, so delete is enabled;
    ''' unchecked shows the daily summary, with delete disabled.
    ''' </summary>
    Private Sub ckShowDetail_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckShowDetail.CheckedChanged
        If ckShowDetail.Checked Then
            dgDtlFull.Show()
            dgDtlList.Hide()
            btDel.Enabled = True
        Else
            dgDtlFull.Hide()
            dgDtlList.Show()
            btDel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' DisplayUser selects the first real user, so after a search the details shown are that
    ''' user's, whatever was selected before.
    ''' </summary>
    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        DisplayUser()
        RefreshDetail()
    End Sub

    ''' <summary>
    ''' Exports the daily summary grid, even while the raw log is the one displayed.
    ''' </summary>
    Private Sub btExpCSV_Click(sender As System.Object, e As System.EventArgs) Handles btExpCSV.Click
        If dgDtlList.RowCount = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "EmptyListCannotExportToExcel", ""), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        clsCSV.LVExportToCSV(Me, dgDtlList)
    End Sub

    ''' <summary>
    ''' Opens the punch entry dialog with the current time and the selected user, or no user for
    ''' "(All)" or no selection. On OK the search runs again so the lists show the new punch.
    ''' </summary>
    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgTmAttInfo
        dlg._dateDateTime = Now
        If dgLV.CurrentRow Is Nothing Then
            dlg._szUser = ""
        Else
            dlg._szUser = dgLV.CurrentRow.Cells("UserName").Value
            If dlg._szUser = "(All)" Then
                dlg._szUser = ""
            End If
        End If
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            btSch.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Deletes one raw punch by its tmattlogid after confirmation. This only works in raw-log mode,
    ''' where the current row has an id; summary rows have none.
    ''' </summary>
    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click
        If ckShowDetail.Checked = False Then
            Exit Sub
        End If
        If dgDtlFull.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim tmattlogid As Integer = dgDtlFull.CurrentRow.Cells("tmattlogid").Value
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisRecord", ""), MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim szSQL As String
        Dim dt As New DataTable
        szSQL = ""
        ' tmattlogid is an Integer, so it enters the statement as a number.
        szSQL += "delete TTmAttLog where tmattlogid= " & tmattlogid
        Try
            mdSQLFillData(szSQL, dt, Nothing)
            ' Rerunning the search reloads names and details, so the deleted punch disappears; on
            ' a database error the exception goes to clsCommon.LogException and the lists stay as
            ' they were.
            btSch.PerformClick()
        Catch ex As Exception
            clsCommon.LogException("DoTimeAtt Fill Data", ex)
        End Try

    End Sub
End Class
