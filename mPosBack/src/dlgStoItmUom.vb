' Lets the user edit the units of measure of one stock item in a grid, and leaves the edited table
' in _dtRefList when OK succeeds. On load, the grid's table gets its fixed columns and its binding
' first. Rows then come from the caller's _dtRefList or, for a saved item with none passed in,
' from TStoItmUom, and a unit is marked in InUses when a VStoItmBom row maps to it. Cell
' validation rejects empty or duplicate unit names, duplicate barcodes and a zero rate as each
' edit ends, and Save repeats the unit and rate checks over every row before OK. Rows marked in
' InUses cannot be deleted, and the shown code only reads from the database.
Imports System.Windows.Forms

Public Class dlgStoItmUom
    ''' <summary>
    ''' Item whose units are edited: zero takes rows only from _dtRefList, a positive id can load
    ''' them from the database, and a negative id loads nothing (see DispDetail).
    ''' </summary>
    Public _stoitmid As Integer
    ''' <summary>
    ''' Used as the bchid filter in both queries of DispDetail.
    ''' </summary>
    Public _nRefBchid As Integer
    ''' <summary>
    ''' Table behind the grid; InitListItem makes its columns, and Save hands this same object over
    ''' as _dtRefList.
    ''' </summary>
    Dim _dtList As New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The dialog stays open when Save fails, after Save has shown the message for the first
        ' bad row.
        If Not Save() Then
            Return
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' For a modal dialog, setting DialogResult closes the form, so this passes through the
        ' confirmation in FormClosing.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub dlgStoAdjInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The prompt comes on any close whose result is Cancel; the OK path sets OK first, so it
        ' closes without asking, and answering No keeps the form open.
        If DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToCancel", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dlgBchDOInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgStoItmUom))

        ' InitListItem must run before DispDetail because the merges there use
        ' MissingSchemaAction.Ignore: only columns that already exist in _dtList take data, so a
        ' column-less table would receive no fields.
        Call InitListStyle()
        Call InitListItem()
        ' Mono's grid shows no row that comes into its list while its new-row placeholder is there (see
        ' clsLV.LVEndEdit): the placeholder is off meanwhile, as in dlgAdvSetting.
        dgLV.AllowUserToAddRows = False
        Call DispDetail()
        dgLV.AllowUserToAddRows = True
        ' Sized again now that rows are present, since the sizing in InitListItem ran on an empty
        ' grid.
        Call clsLV.LVAutoColumn(dgLV)
    End Sub
    ''' <summary>
    ''' Serves as both input and output: rows passed in are shown instead of a database load, and
    ''' after Save it refers to _dtList itself.
    ''' </summary>
    Public _dtRefList As DataTable
    ''' <summary>
    ''' Fills _dtList from the passed-in rows or from the database and marks units used in a BOM; it
    ''' returns True on every path.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim sSQL As String = ""
        Dim dsI As New DataSet
        Dim ii As Integer
        Dim j As Integer

        ' New item: there is nothing in the database to load, so only rows passed in by the caller
        ' are shown.
        If _stoitmid = 0 Then
            If _dtRefList IsNot Nothing Then
                If _dtRefList.Rows.Count > 0 Then
                    _dtList.Merge(_dtRefList, False, MissingSchemaAction.Ignore)
                End If
            End If
            Return True
        End If

        If _stoitmid > 0 Then

            ' Passed-in rows win over the database even for a saved item, so edits from an earlier
            ' OK on this dialog are shown again.
            If _dtRefList IsNot Nothing AndAlso _dtRefList.Rows.Count > 0 Then
                _dtList.Merge(_dtRefList, False, MissingSchemaAction.Ignore)
            Else
                ' Loads only into an empty table, so rows already merged are never doubled.
                If _dtList.Rows.Count = 0 Then
                    ' Two statements in one batch fill dsI: Tables(0) gets the item's unit rows
                    ' and Tables(1) gets the BOM rows that map to this item.
                    sSQL = " Select * from TStoItmUom where bchid=" & _nRefBchid & " AND stoitmid=" & _stoitmid & " ; "
                    sSQL = sSQL & " Select * from VStoItmBom where bchid=" & _nRefBchid & " AND stoitmbomMapItmid=" & _stoitmid & " ; "

                    Call mdSqlComm.mdSQLFillData(sSQL, dsI, Nothing)
                    ' preserveChanges False with Ignore copies the query rows but drops any query
                    ' column that _dtList lacks.
                    _dtList.Merge(dsI.Tables(0), False, MissingSchemaAction.Ignore)

                    ' A unit row gets "P" when any BOM row's stoitmbomMapUomid equals its
                    ' stoitmuomid; e.g. with unit ids 5 and 7 and one BOM row mapping 7, only the
                    ' row with id 7 is marked, and the scan stops at the first match.
                    For ii = 0 To _dtList.Rows.Count - 1
                        _dtList(ii)("InUses") = ""
                        For j = 0 To dsI.Tables(1).Rows.Count - 1
                            If dsI.Tables(1).Rows(j)("stoitmbomMapUomid") Is DBNull.Value Then Continue For

                            If (_dtList(ii)("stoitmuomid") = dsI.Tables(1)(j)("stoitmbomMapUomid")) Then
                                _dtList(ii)("InUses") = "P"
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
        End If
        Return True

    End Function

    Private Sub InitListStyle()
        ' Column widths are left to clsLV.LVAutoColumn, and row heights and wrapping stay fixed,
        ' so every row keeps one line.
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = True
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False

        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        ' With StandardTab off, Tab moves between cells instead of leaving the grid.
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = True
        dgLV.ReadOnly = False
    End Sub

    Private Sub InitListItem()
        ' Deleting through this view's DataRowView acts on _dtList's rows, which btDelete relies
        ' on.
        Dim _iVw As New DataView(_dtList)

        ' The view is bound once the columns exist (Mono's grid makes columns only for those there
        ' when it is bound); the dgLV.Columns("...") lookups rely on the grid column made for each.
        _dtList.Columns.Add("InUses", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmuomid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmuomActive", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("stoitmuomBarCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmuomUnit", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmuomRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomMvAvg", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomCostPrice", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomPrice", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomPrice1", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomPrice2", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomPrice3", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomPrice4", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmuomSpyDefault", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("stoitmuomPchDefault", Type.GetType("System.Boolean"))
        ' These defaults apply to rows typed into the grid: a new unit starts active and is not a
        ' sell or purchase default.
        _dtList.Columns("stoitmuomActive").DefaultValue = True
        _dtList.Columns("stoitmuomSpyDefault").DefaultValue = False
        _dtList.Columns("stoitmuomPchDefault").DefaultValue = False
        dgLV.DataSource = _iVw


        ' Set after binding, so the columns already made for each table column stay while no
        ' further ones are generated.
        dgLV.AutoGenerateColumns = False
        ' Bit test on the module flags: the InUses marker column is shown only when the BOM bit is
        ' set.
        If (gModuleType And enumModuleType.BOM) <> 0 Then
            Dim ost As DataGridViewCellStyle = dgLV.Columns("InUses").DefaultCellStyle
            ' A column style may carry no font of its own, so the grid's font is cloned to supply
            ' the size and unit for the Wingdings 2 font.
            If ost.Font Is Nothing Then ost.Font = dgLV.Font.Clone

            Dim nFont As New Drawing.Font("Wingdings 2", ost.Font.Size, FontStyle.Bold, ost.Font.Unit)
            ' A copy of the column's current style is changed and assigned back, so its other
            ' settings carry over with the new font and alignment.
            ost = New DataGridViewCellStyle(dgLV.Columns("InUses").DefaultCellStyle)
            ost.Font = nFont
            ost.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgLV.Columns("InUses").DefaultCellStyle = ost
            dgLV.Columns("InUses").HeaderText = mdTools.mdGetLangString(Me.Name, "In-Uses", "")
            dgLV.Columns("InUses").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgLV.Columns("InUses").ReadOnly = True

        Else
            dgLV.Columns("InUses").Visible = False
        End If
        dgLV.Columns("stoitmuomid").Visible = False
        dgLV.Columns("stoitmid").Visible = False


        dgLV.Columns("stoitmuomActive").HeaderText = mdTools.mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("stoitmuomSpyDefault").HeaderText = mdTools.mdGetLangString(Me.Name, "SellDefault", "")
        dgLV.Columns("stoitmuomPchDefault").HeaderText = mdTools.mdGetLangString(Me.Name, "PurchseDefault", "")
        dgLV.Columns("stoitmuomBarCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Barcode", "")
        dgLV.Columns("stoitmuomUnit").HeaderText = mdTools.mdGetLangString(Me.Name, "Unit", "")

        dgLV.Columns("stoitmuomRate").HeaderText = mdTools.mdGetLangString(Me.Name, "Rate", "")
        ' Shows up to four decimals with no trailing zeros; e.g. 12.5 shows as 12.5 and 2 shows as
        ' 2.
        dgLV.Columns("stoitmuomRate").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoitmuomRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmuomRate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmuomMvAvg").HeaderText = mdTools.mdGetLangString(Me.Name, "MvAvg", "")
        ' Two decimals with thousands separators; e.g. 1234.5 shows as 1,234.50 and -1234.5 as
        ' -1,234.50.
        dgLV.Columns("stoitmuomMvAvg").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmuomMvAvg").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmuomMvAvg").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmuomCostPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "CostPrice", "")
        dgLV.Columns("stoitmuomCostPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmuomCostPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmuomCostPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("stoitmuomPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "Price", "")
        dgLV.Columns("stoitmuomPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("stoitmuomPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoitmuomPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Without the MultiPricing bit the four extra price columns stay in the table but are
        ' hidden.
        If (gModuleType And enumModuleType.MultiPricing) = 0 Then
            dgLV.Columns("stoitmuomPrice1").Visible = False
            dgLV.Columns("stoitmuomPrice2").Visible = False
            dgLV.Columns("stoitmuomPrice3").Visible = False
            dgLV.Columns("stoitmuomPrice4").Visible = False

        Else
            dgLV.Columns("stoitmuomPrice1").HeaderText = mdTools.mdGetLangString(Me.Name, "Price1", "")
            dgLV.Columns("stoitmuomPrice1").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmuomPrice1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmuomPrice1").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmuomPrice2").HeaderText = mdTools.mdGetLangString(Me.Name, "Price2", "")
            dgLV.Columns("stoitmuomPrice2").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmuomPrice2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmuomPrice2").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmuomPrice3").HeaderText = mdTools.mdGetLangString(Me.Name, "Price3", "")
            dgLV.Columns("stoitmuomPrice3").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmuomPrice3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmuomPrice3").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoitmuomPrice4").HeaderText = mdTools.mdGetLangString(Me.Name, "Price4", "")
            dgLV.Columns("stoitmuomPrice4").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgLV.Columns("stoitmuomPrice4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoitmuomPrice4").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
        Call clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Returns True only when every real row has a unit name and a positive rate; only then does
    ''' _dtRefList take the edited table.
    ''' </summary>
    Private Function Save() As Boolean
        Dim i As Integer
        Dim bRet As Boolean = False

        For i = 0 To dgLV.RowCount - 1
            ' RowCount includes the new-row placeholder while AllowUserToAddRows is on, and that
            ' row holds no data to check.
            If dgLV.Rows(i).IsNewRow Then Continue For

            If dgLV.Rows(i).Cells("stoitmuomUnit").Value Is DBNull.Value OrElse dgLV.Rows(i).Cells("stoitmuomUnit").Value = "" Then
                MsgBox(mdTools.mdGetLangString("Global", "UnitNameCannotEmpty", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Return bRet
            End If

            ' The <= 0 test rejects both zero and negatives such as -1, while cell validation
            ' stops only zero.
            If mdUtil.mdVal(dgLV.Rows(i).Cells("stoitmuomRate").Value) <= 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "RateValueMustGreaterThanOrEqualTo1", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Return bRet
            End If

        Next
        If Not _dtRefList Is Nothing Then
            ' The old table can be disposed because the grid shows _dtList, which the earlier
            ' merge filled with copies of its rows.
            _dtRefList.Dispose()
            _dtRefList = Nothing
        End If
        ' From here _dtRefList and _dtList are the same object, so a later opening that passes it
        ' back in shows these edits.
        _dtRefList = _dtList

        bRet = True

        Return bRet
    End Function

    ''' <summary>
    ''' Makes the sell-default and purchase-default columns act like radio buttons: clicking a cell
    ''' that reads False clears that column in every row and sets only the clicked row.
    ''' </summary>
    Private Sub dgLV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellContentClick
        If e.RowIndex < 0 Then Return
        If Me.dgLV.Columns(e.ColumnIndex).Name = "stoitmuomSpyDefault" OrElse Me.dgLV.Columns(e.ColumnIndex).Name = "stoitmuomPchDefault" Then
            If Me.dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then
                For ii As Integer = 0 To Me.dgLV.Rows.Count - 1
                    Me.dgLV.Rows(ii).Cells(e.ColumnIndex).Value = False
                Next
                Me.dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mono's grid leaves a blank row of its own at a click into its new row, and cancels the row typed there when
    ''' it moves on: the row is committed as its cell's edit ends and the grid's rows are put right after, as in
    ''' dlgAdvSetting (clsLV.LVEndEdit).
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        clsLV.LVEndRowEdit(dgLV, e.RowIndex)
    End Sub

    ''' <summary>
    ''' One handler serves both events; its arguments are typed as plain Object and EventArgs so
    ''' that both event signatures fit.
    ''' </summary>
    Private Sub dgLV_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.MouseDown, dgLV.PreviewKeyDown
        clsLV.LVEndNewRow(dgLV)
    End Sub
    ''' <summary>
    ''' Holds the index of the last row validated plus one, so 0 can stand for no row; e.g.
    ''' validating a cell in row 0 stores 1.
    ''' </summary>
    Dim _nLVDirtyRow As Integer = 0

    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' With no editor open, the cell was left without being edited, so there is no typed text
        ' to check.
        If dgLV.EditingControl Is Nothing Then Return
        If Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomMvAvg" OrElse Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomCostPrice" _
        OrElse Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomPrice" OrElse Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomPrice1" _
        OrElse Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomPrice2" OrElse Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomPrice3" _
        OrElse Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomPrice4" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            ' The typed text is replaced with its mdUtil.mdVal result before the value is
            ' committed.
            dgLV.EditingControl.Text = mdUtil.mdVal(dgLV.EditingControl.Text)

        ElseIf Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomRate" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            ' Only zero is stopped here; a negative rate gets past this check and is rejected by
            ' Save.
            If mdUtil.mdVal(dgLV.EditingControl.Text) = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "RateValueMustGreaterThanOrEqualTo1", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                dgLV.BeginEdit(True)
                ' Cancelling keeps the focus in this cell, and reselecting it and restarting the
                ' edit keeps the editor open for a correction.
                e.Cancel = True
                Exit Sub
            End If
            dgLV.EditingControl.Text = mdUtil.mdVal(dgLV.EditingControl.Text)
        ElseIf Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomUnit" Then
            If dgLV.EditingControl.Text = "" Then
                MsgBox(mdTools.mdGetLangString("Global", "UnitNameCannotEmpty", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                dgLV.BeginEdit(True)
                e.Cancel = True
                Exit Sub
            End If
            ' CheckDuplicate shows its own message, so only the edit is reopened and cancelled
            ' here.
            If CheckDuplicate(e.RowIndex, dgLV.EditingControl.Text, "stoitmuomUnit") = False Then
                dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                dgLV.BeginEdit(True)
                e.Cancel = True
            Else
                e.Cancel = False
                _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            End If
        ElseIf Me.dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoitmuomBarCode" Then
            ' An empty barcode is accepted and is not checked for duplicates, so several rows may
            ' leave it blank.
            If dgLV.EditingControl.Text <> "" Then
                If CheckDuplicate(e.RowIndex, dgLV.EditingControl.Text, "stoitmuomBarCode") = False Then
                    dgLV.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    dgLV.BeginEdit(True)
                    e.Cancel = True
                Else
                    e.Cancel = False
                    _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when szValue is unique in szColName among the other data rows; on a clash it
    ''' shows the matching message and returns False.
    ''' </summary>
    Private Function CheckDuplicate(ByVal nRow As Integer, ByVal szValue As String, ByVal szColName As String) As Boolean
        Dim bRet As Boolean = False
        Dim szStringtable As String = ""
        If szColName = "stoitmuomUnit" Then
            szStringtable = "UnitNameExists"
        Else
            szStringtable = "BarcodeExists"
        End If

        ' A unit name may not match the base unit shown in txtBaseUnit, compared without case.
        If szColName = "stoitmuomUnit" AndAlso szValue.ToLower = txtBaseUnit.Text.ToLower Then
            MsgBox(mdTools.mdGetLangString("Global", szStringtable, ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return bRet
        End If

        For ii As Integer = 0 To dgLV.Rows.Count - 1
            If ii = nRow Then Continue For
            If dgLV.Rows(ii).IsNewRow Then Continue For
            ' The comparison ignores case, so "Box" clashes with "BOX"; the row being edited
            ' (nRow) is skipped so its old value does not count.
            If dgLV.Rows(ii).Cells(szColName).Value.ToString.ToLower = szValue.ToLower Then
                MsgBox(mdTools.mdGetLangString("Global", szStringtable, ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Return bRet
            End If
        Next
        bRet = True
        Return bRet
    End Function

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        ' Nothing is deleted when the grid is empty, holds only the new-row placeholder, or has
        ' the placeholder or nothing selected.
        If dgLV.Rows.Count = 0 Then Return
        If dgLV.Rows.Count = 1 AndAlso dgLV.Rows(0).IsNewRow Then Return
        If dgLV.SelectedCells.Count > 0 Then
            If dgLV.Rows(dgLV.SelectedCells(0).RowIndex).IsNewRow Then Return
        End If

        If dgLV.SelectedCells.Count = 0 Then Return
        ' A unit marked "P" by DispDetail is mapped in a BOM and is kept.
        If Not dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value Is DBNull.Value AndAlso dgLV.Rows(dgLV.SelectedCells(0).RowIndex).Cells("InUses").Value = "P" Then
            MsgBox(mdTools.mdGetLangString("Global", "SelectedItemUsedInBOMCannotDelete", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Deleting through the bound DataRowView changes _dtList, and the grid follows through its
        ' binding.
        CType(Me.dgLV.Rows(Me.dgLV.SelectedCells(0).RowIndex).DataBoundItem, DataRowView).Delete()

    End Sub
End Class
