''' <summary>
''' Shows each user except the one named Admin and lets the operator tick or untick single bits of
''' four 64-bit access values (usrLevel, usrRptLevel, usrLevel2, usrRptLevel2), then writes the
''' changed users back to TUser. The header grid is bound to _dtListHdr, which is filled from VUser.
''' Selecting a header row makes it _drSel, and LoadVal expands that row's four values into one
''' detail row per named and enabled bit in _dtListDtl. SaveDtl folds the ticks back into _drSel and
''' marks the row with Modify. It runs before each change of selection, before a template is saved
''' and at the start of Save, so ticks always reach the row they were made for. Templates kept in
''' TRefLocal with RefLocalType 1 can be saved from the selected user or copied onto it, and Save
''' sends every flagged row in one transaction together with an audit log entry for each.
''' </summary>
Public Class dlgUserRptLevel

#Region " Windows Form Designer generated code "

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' If Save returns False the dialog stays open with all in-memory edits kept.
        If Not Save() Then
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' All edits live only in _dtListHdr until Save runs, so closing here leaves TUser untouched.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Header rows, one per user; the hidden Modify column marks the rows that Save must write
    ''' back.
    ''' </summary>
    Public _dtListHdr As New DataTable
    ''' <summary>
    ''' Detail rows for the selected user: one row per bit, with Field naming which of the four
    ''' values the bit in Level belongs to.
    ''' </summary>
    Public _dtListDtl As New DataTable
    Public _lstMapID As List(Of Integer)
    Public _nKtnId As Integer = 0
    Public _nMnItmId As Integer = 0
    ''' <summary>
    ''' Stays False while the grids are built and filled, so the SelectionChanged events raised by
    ''' data binding do nothing until Load finishes.
    ''' </summary>
    Public _bInit As Boolean = False

    ''' <summary>
    ''' Header row whose bits are currently shown in the detail grid; SaveDtl writes the ticks back
    ''' into this row.
    ''' </summary>
    Private _drSel As DataRow
    ''' <summary>
    ''' Read once at load and used by EnableVal to hide one usrLevel bit when it is False.
    ''' </summary>
    Private _bIsMultiCashier As Boolean

    Private Sub dlgKitchen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgUserRptLevel))
        _bIsMultiCashier = clsCommon.IsMultiCashier
        InitListStyleHdr()
        InitListStyleDtl()
        InitListItemHdr()
        InitListItemDtl()
        LoadDetail()
        ' Branch ids other than 0 and 9999 get no OK button, so on those branches the dialog can
        ' only be viewed and cancelled.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            OK_Button.Visible = False
        End If
        ' Init is done, so the explicit call below fills the detail grid for whichever header row
        ' binding left selected.
        _bInit = True
        dgLVHdr_SelectionChanged(Nothing, Nothing)

    End Sub

    Private Sub InitListStyleHdr()

        With dgLVHdr
            'set length of listview
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            'disable multi line
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            'disable readcolumn
            .RowHeadersVisible = False

            'disable header sizable
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AllowUserToResizeRows = False

            'single select
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' SelectionChanged reads SelectedRows(0), which only has entries under full-row
            ' selection, so this mode and single select are both needed there.
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False

            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ShowCellToolTips = False

            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False

            ' Header values change only through the detail grid or a template, never by typing
            ' into the header grid.
            .ReadOnly = True
        End With

    End Sub

    Private Sub InitListStyleDtl()

        With dgLVDtl
            'set length of listview
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

            'disable multi line
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            'disable readcolumn
            .RowHeadersVisible = False

            'disable header sizable
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AllowUserToResizeRows = False

            'single select
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False

            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ShowCellToolTips = False

            ' A deleted detail row drops out of SaveDtl, so the bit it stood for keeps the value
            ' stored in the header row.
            .AllowUserToDeleteRows = True
            .AllowUserToAddRows = False

            ' Must stay editable so the Active check boxes can be toggled; Name is made read-only
            ' separately.
            .ReadOnly = False
        End With

    End Sub

    Private Sub InitListItemHdr()

        ' The view is created before the columns exist, but a DataView follows its table's schema,
        ' so the columns added below still show up in the grid.
        Dim dv As New DataView(_dtListHdr)

        _dtListHdr.Columns.Add("bchinfoCode", System.Type.GetType("System.String"))
        _dtListHdr.Columns.Add("usrid", System.Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("bchid", System.Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("usrName", System.Type.GetType("System.String"))
        _dtListHdr.Columns.Add("usrActive", System.Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("Modify", System.Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("usrLevelTemplateName", System.Type.GetType("System.String"))
        _dtListHdr.Columns.Add("Active", System.Type.GetType("System.String"))
        _dtListHdr.Columns.Add("usrLevel", System.Type.GetType("System.Int64"))
        _dtListHdr.Columns.Add("usrRptLevel", System.Type.GetType("System.Int64"))
        _dtListHdr.Columns.Add("usrLevel2", System.Type.GetType("System.Int64"))
        _dtListHdr.Columns.Add("usrRptLevel2", System.Type.GetType("System.Int64"))

        dv.AllowNew = True
        ' Columns are generated from the view while auto-generation is still on; every lookup by
        ' name below depends on them, and turning generation off afterwards keeps them.
        dgLVHdr.DataSource = dv
        dgLVHdr.AutoGenerateColumns = False

        ' Branch id 0 hides the branch column.
        If gnBchid = 0 Then
            dgLVHdr.Columns("bchinfoCode").Visible = False
        End If
        dgLVHdr.Columns("usrActive").Visible = False
        dgLVHdr.Columns("usrid").Visible = False
        dgLVHdr.Columns("bchid").Visible = False
        dgLVHdr.Columns("Modify").Visible = False

        ' For one particular key code the four raw values are shown read-only under generic
        ' headings; otherwise they are hidden and can only be seen through the detail grid.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            dgLVHdr.Columns("usrLevel").HeaderText = "Level Code 1"
            dgLVHdr.Columns("usrLevel").ReadOnly = True

            dgLVHdr.Columns("usrRptLevel").HeaderText = "Level Code 2"
            dgLVHdr.Columns("usrRptLevel").ReadOnly = True

            dgLVHdr.Columns("usrLevel2").HeaderText = "Level Code 3"
            dgLVHdr.Columns("usrLevel2").ReadOnly = True

            dgLVHdr.Columns("usrRptLevel2").HeaderText = "Level Code 4"
            dgLVHdr.Columns("usrRptLevel2").ReadOnly = True
        Else
            dgLVHdr.Columns("usrLevel").Visible = False
            dgLVHdr.Columns("usrRptLevel").Visible = False
            dgLVHdr.Columns("usrLevel2").Visible = False
            dgLVHdr.Columns("usrRptLevel2").Visible = False
        End If

        dgLVHdr.Columns("usrName").ReadOnly = True
        dgLVHdr.Columns("usrName").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "Name")

        dgLVHdr.Columns("usrLevelTemplateName").ReadOnly = True
        dgLVHdr.Columns("usrLevelTemplateName").HeaderText = mdTools.mdGetLangString(Me.Name, "TemplateName", "Template Name")

        dgLVHdr.Columns("bchinfoCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Branch", "Branch")


        Dim cellStyle As DataGridViewCellStyle = dgLVHdr.Columns("Active").DefaultCellStyle
        ' A column style with no font of its own inherits one, so the grid font is cloned only to
        ' get a size and unit for the new font.
        If cellStyle.Font Is Nothing Then
            cellStyle.Font = CType(dgLVHdr.Font.Clone, Font)
        End If
        Dim fn As New Font("Wingdings 2", cellStyle.Font.Size, FontStyle.Bold, cellStyle.Font.Unit)
        ' A copy of the existing column style is built so that everything except font and
        ' alignment carries over.
        cellStyle = New DataGridViewCellStyle(dgLVHdr.Columns("Active").DefaultCellStyle)
        cellStyle.Font = fn
        cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVHdr.Columns("Active").DefaultCellStyle = cellStyle

        dgLVHdr.Columns("Active").HeaderText = mdTools.mdGetLangString(Me.Name, "Active", "Active")
        dgLVHdr.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


        dgLVHdr.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    Private Sub InitListItemDtl()

        Dim dv As New DataView(_dtListDtl)

        ' Level is Int64 because bits can reach the top of a 64-bit value.
        _dtListDtl.Columns.Add("Level", System.Type.GetType("System.Int64"))
        _dtListDtl.Columns.Add("Name", System.Type.GetType("System.String"))
        _dtListDtl.Columns.Add("Field", System.Type.GetType("System.String"))
        _dtListDtl.Columns.Add("Active", System.Type.GetType("System.Boolean"))

        dv.AllowNew = True
        dgLVDtl.DataSource = dv
        dgLVDtl.AutoGenerateColumns = False

        dgLVDtl.Columns("Level").Visible = False
        dgLVDtl.Columns("Field").Visible = False

        dgLVDtl.Columns("Name").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "Name")
        dgLVDtl.Columns("Name").ReadOnly = True

        dgLVDtl.Columns("Active").HeaderText = mdTools.mdGetLangString(Me.Name, "Active", "Active")
        dgLVDtl.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLVDtl.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Writes every header row flagged by Modify back to TUser, plus one TElog row per user, all
    ''' inside a single transaction batch.
    ''' </summary>
    Private Function Save() As Boolean

        Save = False

        ' Flushes the ticks for the current user into _drSel first; otherwise the last user edited
        ' would not be marked Modify and would be left out.
        SaveDtl()

        Dim szSQL As String
        Dim szStr As String
        Dim szSet As String
        Dim nRet As Object
        Dim szUsrAudTrail As String
        szSQL = ""

        mdUtil.mdWait(True)

        ' The whole batch is built as one string and sent in one call, so all the user updates and
        ' log rows commit or fail together.
        szSQL = " begin transaction " & vbCrLf

        For nX As Integer = 0 To _dtListHdr.Rows.Count - 1

            ' Modify is set by SaveDtl when a value really changed, or by a template load; other
            ' rows are skipped.
            If _dtListHdr.Rows(nX)("Modify") Then

                szStr = ""
                Dim szFld As String = ""
                szSet = ""
                ' The same calls fill szStr and szFld as well, but only the set list in szSet is
                ' used, for an update keyed on usrid.
                mdDBUtil.mdDBInstString(szStr, szFld, "usrLevel", CLng(_dtListHdr.Rows(nX)("usrLevel")), szSet, False)
                mdDBUtil.mdDBInstString(szStr, szFld, "usrRptLevel", CLng(_dtListHdr.Rows(nX)("usrRptLevel")), szSet, False)
                mdDBUtil.mdDBInstString(szStr, szFld, "usrLevel2", CLng(_dtListHdr.Rows(nX)("usrLevel2")), szSet, False)
                mdDBUtil.mdDBInstString(szStr, szFld, "usrRptLevel2", CLng(_dtListHdr.Rows(nX)("usrRptLevel2")), szSet, False)
                mdDBUtil.mdDBInstString(szStr, szFld, "usrLevelTemplateName", _dtListHdr.Rows(nX)("usrLevelTemplateName"), szSet, False)

                Call mdSqlTSql.mdSQLTransSet(szSQL, "TUser", szSet, "usrid=" & _dtListHdr.Rows(nX)("usrid"))

                ' The audit text names the operator, the changed user and that user's branch id,
                ' and it goes through mdSQLMkStr before it is placed in quotes.
                szUsrAudTrail = glUsrName & " - Change User Access Right for User : " & _dtListHdr.Rows(nX)("usrName") & " (" & _dtListHdr.Rows(nX)("bchid") & ")"
                szSQL &= " INSERT TElog(elogTime,elogServerName,elogMsg,bchid) Values(getdate(),'" & mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "','" & mdDBUtil.mdSQLMkStr(szUsrAudTrail) & "'," & gnBchid & ")" & vbCrLf
            End If

        Next

        ' Even with no flagged rows the batch is still sent, as an empty transaction followed by
        ' the select.
        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        ' Gives the batch a one-row result for mdSQLTransEndRet to return.
        szSQL &= " select 1 " & vbCrLf
        nRet = mdSqlComm.mdSQLTransEndRet(szSQL)

        Save = True

        mdUtil.mdWait(False)

    End Function

    Private Sub LoadDetail()

        Dim szSQL As String

        ' The constant 0 as Modify starts every row unflagged, and the user named Admin is
        ' excluded, so its levels cannot be edited here.
        szSQL = " Select bchinfoCode,bchid,usrid,usrName,usrActive,usrLevel,usrRptLevel,usrLevel2,usrRptLevel2,usrLevelTemplateName,0 as Modify from VUser where usrName<>N'Admin' Order by usrName"
        ' Fills the columns that InitListItemHdr already set up; Active is not in the select and
        ' is computed next.
        mdSqlComm.mdSQLFillData(szSQL, _dtListHdr)
        LVRefreshHeader()

    End Sub

    ''' <summary>
    ''' Sets the text of the Active column from usrActive: "P" for active users, empty for inactive
    ''' users or a null usrActive. The column is drawn in the Wingdings 2 font set up in
    ''' InitListItemHdr.
    ''' </summary>
    Private Sub LVRefreshHeader()

        Dim nX As Integer

        For nX = 0 To _dtListHdr.Rows.Count - 1
            If Not IsDBNull(_dtListHdr.Rows(nX)("usrActive")) AndAlso _dtListHdr.Rows(nX)("usrActive") = True Then
                _dtListHdr.Rows(nX)("Active") = "P"
            Else
                _dtListHdr.Rows(nX)("Active") = ""
            End If
        Next nX

    End Sub

    ''' <summary>
    ''' Rebuilds the four values of _drSel from the ticks in the detail grid. It only sets Modify
    ''' when a value actually differs, so merely clicking through users leaves them unflagged.
    ''' </summary>
    Private Sub SaveDtl()

        ' With no detail rows, which is the case before the first selection, _drSel may still be
        ' Nothing and is left alone.
        If _dtListDtl.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim szField As String
        Dim nVal As Long

        For ty As Integer = 0 To 3

            ' Starts from the stored value, and each row sets or clears its own bit. A bit with no
            ' row in the grid, because it has no name or EnableVal rejects it, therefore keeps
            ' whatever it held before. Example: stored usrLevel 0x6 with rows 0x1 ticked and 0x2
            ' unticked gives 0x5.

            If ty = 0 Then
                szField = "usrLevel"
            ElseIf ty = 1 Then
                szField = "usrRptLevel"

            ElseIf ty = 2 Then
                szField = "usrLevel2"
            Else
                szField = "usrRptLevel2"
            End If
            ' _drSel must be the row that LoadVal last expanded; SelectionChanged keeps this true
            ' by calling SaveDtl before it reassigns _drSel.
            nVal = CLng(_drSel(szField))

            For nXY As Integer = 0 To _dtListDtl.Rows.Count - 1
                ' LoadVal adds each bit at most once per field, so each row decides its own bit.
                If _dtListDtl.Rows(nXY)("Active") = False And _dtListDtl.Rows(nXY)("Field") = szField Then
                    nVal = nVal And Not CLng(_dtListDtl.Rows(nXY)("Level"))
                ElseIf _dtListDtl.Rows(nXY)("Field") = szField Then
                    nVal = nVal Or CLng(_dtListDtl.Rows(nXY)("Level"))
                End If
            Next nXY

            ' Example: stored 5 with ticks that give 5 again leaves Modify as it was; ticks that
            ' give 4 write 4 and flag the row.
            If _drSel(szField) <> nVal Then
                _drSel(szField) = nVal
                _drSel("Modify") = True
            End If

        Next

    End Sub

    ''' <summary>
    ''' Fires for each change of header selection. The order of steps matters: the old user's ticks
    ''' are saved into the old _drSel before _drSel moves to the new row, or the edits would land on
    ''' the wrong user.
    ''' </summary>
    Private Sub dgLVHdr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLVHdr.SelectionChanged

        If Not _bInit Then
            Exit Sub
        End If
        If dgLVHdr.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        SaveDtl()

        ' The bound item is a DataRowView over _dtListHdr, so _drSel is the live table row and
        ' writes to it show up in the grid and in Save.
        _drSel = (CType(dgLVHdr.SelectedRows(0).DataBoundItem, System.Data.DataRowView).Row)
        LoadVal(_drSel("usrLevel"), _drSel("usrRptLevel"), _drSel("usrLevel2"), _drSel("usrRptLevel2"))

    End Sub

    ''' <summary>
    ''' Expands four bit masks into detail rows. For each field it walks single bits 1, 2, 4 and so
    ''' on, stops at the first "(End)" label, skips bits with an empty label or rejected by
    ''' EnableVal, and ticks a row when that bit is set. Example: usrLevel 5 (binary 101) with every
    ''' bit named and enabled gives rows for 1 ticked, 2 unticked and 4 ticked.
    ''' </summary>
    Private Sub LoadVal(ByVal usrLevel As Long, ByVal usrRptLevel As Long, ByVal usrLevel2 As Long, ByVal usrRptLevel2 As Long)

        ' Clearing keeps any search filter view bound, so the new rows appear already filtered by
        ' the current search text.
        _dtListDtl.Clear()

        Dim drNew As DataRow
        Dim szField As String
        Dim nChkVal As Long
        Dim nVal As Long


        For ty As Integer = 0 To 3

            ' The walk restarts at the lowest bit for each of the four fields.
            nVal = 1

            If ty = 0 Then
                szField = "usrLevel"
                nChkVal = usrLevel

            ElseIf ty = 1 Then
                szField = "usrRptLevel"
                nChkVal = usrRptLevel

            ElseIf ty = 2 Then
                szField = "usrLevel2"
                nChkVal = usrLevel2

            Else
                szField = "usrRptLevel2"
                nChkVal = usrRptLevel2

            End If

            ' At most 65 steps, enough to pass all 64 bit positions; normally the "(End)" label
            ' ends the walk first.
            For nX As Integer = 0 To 64

                If mdConst.mdUsrLevelStr(nVal, szField) = "(End)" Then
                    Exit For
                End If

                ' An empty label is an unused bit: it gets no row, and SaveDtl then leaves that
                ' bit as stored.
                If mdConst.mdUsrLevelStr(nVal, szField) = "" Then
                    nVal = nVal << 1
                    Continue For
                End If

                If EnableVal(nVal, szField) Then
                    drNew = _dtListDtl.NewRow
                    drNew("Level") = nVal
                    drNew("Field") = szField
                    drNew("Name") = mdConst.mdUsrLevelStr(nVal, szField)
                    ' A row is ticked when its single bit is set in the stored value.
                    drNew("Active") = ((nVal And nChkVal) <> 0)
                    _dtListDtl.Rows.Add(drNew)
                End If

                nVal = nVal << 1

            Next nX

        Next


    End Sub
    ''' <summary>
    ''' Decides whether one bit of one field gets a detail row. The result starts True and each
    ''' matching rule below can only clear it, never set it back, so a bit is hidden as soon as any
    ''' rule matches. The rules depend on startup type, key code, the module flags in gModuleType,
    ''' gnBchid, gbShowDuplicateCopyOnRcp, multi-cashier mode and gszEOderMchtCode.
    ''' </summary>
    Private Function EnableVal(ByVal usrLevel As Long, ByVal szField As String) As Boolean

        EnableVal = True


        ' The five retail-style startup types, Eyewear among them, hide this fixed set of usrLevel
        ' bits.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            If szField = "usrLevel" Then
                If usrLevel = &H4L Then
                    EnableVal = False
                End If
                If usrLevel = &H8L Then
                    EnableVal = False
                End If
                If usrLevel = &H20000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H10000L Then
                    EnableVal = False
                End If
                If usrLevel = &H20L Then
                    EnableVal = False
                End If
                If usrLevel = &H40000L Then
                    EnableVal = False
                End If
                If usrLevel = &H80000L Then
                    EnableVal = False
                End If
                If usrLevel = &H200000L Then
                    EnableVal = False
                End If
                If usrLevel = &H2000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H1000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H2L Then
                    EnableVal = False
                End If
                If usrLevel = &H8000000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H8000000000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H1000000000000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H4000000000000000L Then
                    EnableVal = False
                End If
            End If

        End If

        ' The key-code rules and the Eyewear and default rules below form one If/ElseIf/Else
        ' chain: the Eyewear rules apply only when this key code does not match, and the default
        ' Else rules only when neither case holds. Example: an Eyewear startup with this key code
        ' gets this branch's rules and skips the Eyewear ones.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            If szField = "usrLevel" Then
                If usrLevel = &H400L Then
                    EnableVal = False
                End If
                If usrLevel = &H400000L Then
                    EnableVal = False
                End If
                If usrLevel = &H8000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H800L Then
                    EnableVal = False
                End If
                If usrLevel = &H1000L Then
                    EnableVal = False
                End If
                If usrLevel = &H10L Then
                    EnableVal = False
                End If
                If usrLevel = &H200L Then
                    EnableVal = False
                End If
                If usrLevel = &H40000000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H80000000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H100000000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H400000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H20000000000000L Then
                    EnableVal = False
                End If

            ElseIf szField = "usrRptLevel" Then

                If usrLevel = &H1L Then
                    EnableVal = False
                End If
                If usrLevel = &H40L Then
                    EnableVal = False
                End If
                If usrLevel = &H1000L Then
                    EnableVal = False
                End If
                If usrLevel = &H2000L Then
                    EnableVal = False
                End If
                If usrLevel = &H1000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H20000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H800000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H2000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H4000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H20L Then
                    EnableVal = False
                End If

                If usrLevel = &H200000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H800000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H1000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H2000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H4000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H8000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H10000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H20000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H40000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H80000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H100000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H200000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H400000000000000L Then
                    EnableVal = False
                End If

                If usrLevel = &H800000000000000L Then
                    EnableVal = False
                End If

            End If

        ElseIf gStartUpType = enumStartUpType.POS_Eyewear Then

            If szField = "usrLevel" Then
                If usrLevel = &H400 Then
                    EnableVal = False
                End If
                If usrLevel = &H400000 Then
                    EnableVal = False
                End If
                If usrLevel = &H8000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H800 Then
                    EnableVal = False
                End If
                If usrLevel = &H1000 Then
                    EnableVal = False
                End If
                If usrLevel = &H10 Then
                    EnableVal = False
                End If
                If usrLevel = &H200 Then
                    EnableVal = False
                End If
                If usrLevel = &H40000000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H80000000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H100000000000 Then
                    EnableVal = False
                End If
                ' This bit stays visible only on branch 9999.
                If gnBchid <> 9999 Then
                    If usrLevel = &H400000000000L Then
                        EnableVal = False
                    End If
                End If
            ElseIf szField = "usrRptLevel" Then
                If usrLevel = &H40 Then
                    EnableVal = False
                End If
                If usrLevel = &H1000 Then
                    EnableVal = False
                End If
                If usrLevel = &H2000 Then
                    EnableVal = False
                End If
                If usrLevel = &H1000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H20000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H800000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H2000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H4000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H20 Then
                    EnableVal = False
                End If
                If usrLevel = &H200000000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H800000000000 Then
                    EnableVal = False
                End If
                If usrLevel = &H1000000000000 Then
                    EnableVal = False
                End If
            End If

        Else
            If szField = "usrLevel" Then
                ' Outside branch 9999 this bit is hidden unless the Invoicing module flag is set.
                If gnBchid <> 9999 Then
                    If (gModuleType And enumModuleType.Invoicing) = 0 Then
                        If usrLevel = &H400000000000L Then
                            EnableVal = False
                        End If
                    End If
                End If
            ElseIf szField = "usrRptLevel" Then
                If usrLevel = &H200000000L Then
                    EnableVal = False
                End If
                If usrLevel = &H10L Then
                    EnableVal = False
                End If
            End If
        End If


        ' An empty Then branch: with this key code the two bits stay visible, and with any other
        ' they are hidden.
        If clsKeyCode.GetKeyCode = "cD5JP" Then

        ElseIf szField = "usrLevel" Then
            If usrLevel = &H40000000000000L Then
                EnableVal = False
            End If
            If usrLevel = &H80000000000000L Then
                EnableVal = False
            End If
        End If

        ' Same pattern: this key code keeps the three bits visible, and any other hides them.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
        ElseIf szField = "usrLevel" Then
            If usrLevel = &H400000000000000L Then
                EnableVal = False
            End If
            If usrLevel = &H800000000000000L Then
                EnableVal = False
            End If
        ElseIf szField = "usrRptLevel" Then
            If usrLevel = &H1000000000000000L Then
                EnableVal = False
            End If
        End If

        ' Module flags are tested with And; a zero result means that module is absent, so bits
        ' tied to it are hidden.
        If (gModuleType And enumModuleType.Invoicing) = 0 Then
            If szField = "usrLevel" Then
                If usrLevel = &H10000000000L Then
                    EnableVal = False
                End If
            ElseIf szField = "usrRptLevel" Then
                If usrLevel = &H1000000000000L Then
                    EnableVal = False
                End If
            End If
        End If

        If (gModuleType And enumModuleType.StockDeposit) = 0 Then
            If szField = "usrLevel" Then
                If usrLevel = &H40000000000L Then
                    EnableVal = False
                End If
            End If
        End If


        If (gModuleType And enumModuleType.CustomerPoint) = 0 Then
            If szField = "usrLevel" Then
                If usrLevel = &H200000000000000L Then
                    EnableVal = False
                End If
            End If
        End If

        If Not gbShowDuplicateCopyOnRcp Then
            If szField = "usrLevel" Then
                If usrLevel = &H1000000000000L Then
                    EnableVal = False
                End If
            End If
        End If
        If Not _bIsMultiCashier Then
            If szField = "usrLevel" Then
                If usrLevel = &H2000000000000000L Then
                    EnableVal = False
                End If
            End If
        End If

        ' An empty merchant code hides bit &H4 of usrLevel2.
        If gszEOderMchtCode = "" Then
            If szField = "usrLevel2" Then
                If usrLevel = &H4 Then
                    EnableVal = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Saves the selected user's four values as a named template in TRefLocal. A template that
    ''' already has the name is updated in place, otherwise a new one is inserted. It returns False
    ''' when no user is selected or the name dialog is cancelled, and True once the batch has been
    ''' sent.
    ''' </summary>
    Private Function btSaveAsTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Object Handles btSaveAsTemplate.Click

        If _drSel Is Nothing Then
            Return False
        End If
        Dim frm As New dlgRptSaveAsName
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Return False
        End If

        ' Runs after the name dialog so the template captures the ticks currently on screen, not
        ' the values loaded earlier.
        SaveDtl()

        Dim dtTemp As New DataTable

        Dim szSQL As String = ""
        Dim nRefLocalid As Integer

        Dim szStr As String
        Dim szFld As String
        Dim szFTyp As String
        szSQL = ""
        szStr = ""
        szFld = ""
        szFTyp = ""
        ' Looks up an existing template of type 1 by the trimmed name; no match leaves nRefLocalid
        ' at 0 and leads to an insert.
        szFTyp = " select RefLocalid from TRefLocal where RefLocalType=1 and RefLocalName=N'" & mdSQLMkStr(frm.txtName.Text.Trim) & "'; " & vbCrLf
        Call mdSQLFillData(szFTyp, dtTemp)
        If dtTemp.Rows.Count = 0 Then
            nRefLocalid = 0
        Else
            nRefLocalid = dtTemp.Rows(0).Item(0)
        End If

        szFTyp = " declare @RefLocalid int; " & vbCrLf
        szFTyp &= " set @RefLocalid=" & nRefLocalid & "; " & vbCrLf
        szFTyp &= " begin transaction; " & vbCrLf

        ' Each call adds to the insert column and value lists in szSQL and szStr and to the update
        ' set list in szFld, so either branch below can use the result.
        Call mdDBUtil.mdDBInstString(szSQL, szStr, "RefLocalType", 1, szFld, False)

        Call mdDBUtil.mdDBInstString(szSQL, szStr, "RefLocalName", frm.txtName.Text.Trim, szFld, False)

        Call mdDBUtil.mdDBInstString(szSQL, szStr, "RefLocalValUInt641", CLng(_drSel("usrLevel")), szFld, False)
        Call mdDBUtil.mdDBInstString(szSQL, szStr, "RefLocalValUInt642", CLng(_drSel("usrRptLevel")), szFld, False)

        Call mdDBUtil.mdDBInstString(szSQL, szStr, "RefLocalValUInt643", CLng(_drSel("usrLevel2")), szFld, False)
        Call mdDBUtil.mdDBInstString(szSQL, szStr, "RefLocalValUInt644", CLng(_drSel("usrRptLevel2")), szFld, False)


        If nRefLocalid > 0 Then
            Call mdSQLTransSet(szFTyp, "TRefLocal", szFld, "RefLocalid=@RefLocalid")
        Else
            Call mdSQLTransInsert(szFTyp, "TRefLocal", szSQL, szStr)
            ' After an insert the new identity is put into @RefLocalid so that the final select
            ' returns the id in both branches.
            szFTyp &= " Set @RefLocalid=CAST(@@IDENTITY  as int); " & vbCrLf
        End If

        szFTyp &= " COMMIT TRANSACTION; " & vbCrLf
        szFTyp &= " Select @RefLocalid " & vbCrLf


        mdUtil.mdWait(True)
        nRefLocalid = mdSQLTransEndRet(szFTyp)
        mdUtil.mdWait(False)

        Return True

    End Function

    ''' <summary>
    ''' Copies a chosen template's four values onto the selected user, records the template name and
    ''' flags the row for Save. SaveDtl is not called first, because the template replaces whatever
    ''' was ticked; LoadVal then redraws the detail grid from the new values.
    ''' </summary>
    Private Sub btSetFromTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetFromTemplate.Click

        Dim frm As New dlgUsrAccessTemplateSel
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim dt As New DataTable
            ' The name comes from the selection dialog and is matched the same way as in
            ' btSaveAsTemplate_Click, by RefLocalType 1 and RefLocalName.
            Dim szMSQL As String = " select RefLocalValUInt641,RefLocalValUInt642,RefLocalValUInt643,RefLocalValUInt644 from TRefLocal where RefLocalType=1 and RefLocalName=N'" & mdDBUtil.mdSQLMkStr(frm._szSelName) & "'; " & vbCrLf
            Call mdSQLFillData(szMSQL, dt)


            _drSel("usrLevel") = dt.Rows(0).Item("RefLocalValUInt641")
            _drSel("usrRptLevel") = dt.Rows(0).Item("RefLocalValUInt642")

            _drSel("usrLevel2") = dt.Rows(0).Item("RefLocalValUInt643")
            _drSel("usrRptLevel2") = dt.Rows(0).Item("RefLocalValUInt644")

            _drSel("usrLevelTemplateName") = frm._szSelName
            ' Set directly because the template name also changes, which SaveDtl would not detect
            ' from the bits alone.
            _drSel("Modify") = True

            LoadVal(_drSel("usrLevel"), _drSel("usrRptLevel"), _drSel("usrLevel2"), _drSel("usrRptLevel2"))

        End If

    End Sub

    ''' <summary>
    ''' Filters the detail grid by label on each keystroke, using a fresh view over _dtListDtl;
    ''' empty text leaves the view unfiltered. Filtered-out rows stay in the table, so SaveDtl still
    ''' applies their ticks.
    ''' </summary>
    Private Sub txtlvlSch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtlvlSch.TextChanged

        Dim dv As New DataView(_dtListDtl)

        If txtlvlSch.Text.Trim = "" Then
        Else
            ' The search text is turned into a LIKE pattern by mdSQLMakeSearchString and matched
            ' against Name converted to text.
            dv.RowFilter = "CONVERT(" & "Name" & ",System.String) LIKE '" & mdSQLMakeSearchString(txtlvlSch.Text.Trim) & "'"
        End If
        dgLVDtl.DataSource = dv

    End Sub
End Class
