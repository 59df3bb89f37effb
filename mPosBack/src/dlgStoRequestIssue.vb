''' <summary>
''' Lists the open stock-request lines for a chosen branch, lets the user enter delivery quantities
''' or tick lines complete, and posts the result in one SQL batch. The branch's bchinfoIsBranch flag
''' picks the posting: a stock issue with transfer records, or a cash sales receipt. Load builds the
''' branch lookup and a grid bound to _dtList. Choosing a branch calls DispDetail to refill _dtList,
''' and delivery edits set a dirty flag that guards later branch changes. OK calls
''' SaveBranchTransfer or SaveSalesInvoice; each first runs CheckBalQty, which checks stock and
''' fills the unit amounts the save then uses. Each save runs its script inside a transaction, then
''' offers printing through PrintBranchTransfer or PrintInvoice.
''' </summary>
Public Class dlgStoRequestIssue
    ''' <summary>
    ''' Working copy of the open request lines for the selected branch. InitListItem defines its
    ''' columns and binds the grid through a DataView, and DispDetail replaces its rows. CheckBalQty
    ''' and both save methods read delivery quantities from it, and CheckBalQty writes each checked
    ''' line's unit amount back into it.
    ''' </summary>
    Dim _dtList As New DataTable
    ''' <summary>
    ''' Set when a delivery quantity edit ends, and cleared once a branch's lines are reloaded.
    ''' While it is set, changing the branch asks for confirmation before the typed quantities are
    ''' replaced.
    ''' </summary>
    Dim _bDirty As Boolean = False
    ''' <summary>
    ''' One-based row of the last delivery quantity that reached validation, so 0 can mean none
    ''' pending. CellValidating sets it and CellEndEdit consumes it; for example, an edit on grid
    ''' row 2 stores 3.
    ''' </summary>
    Dim _nLVDirtyRow As Integer = 0
    ''' <summary>
    ''' Branch whose lines are currently loaded.
    ''' </summary>
    Dim _oLoadedBch As Object = Nothing

    ''' <summary>
    ''' Needs a branch, then reads bchinfoIsBranch for that branch under the current gnBchid. A true
    ''' value posts a branch stock issue; anything CBool reads as False writes a sales receipt.
    ''' Either save returns False after showing its own message or after the user declines, and the
    ''' dialog then stays open with its lines intact.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If sluBch.EditValue Is Nothing Then
            MsgBox("Branch Cannot Empty", vbExclamation)
            Exit Sub
        End If

        ' bchinfoid and gnBchid are concatenated into the query, and the single value returned
        ' decides the posting path through CBool.
        Dim bIsBranch As Object = mdSqlComm.mdSQLTransEndRet(" SELECT bchinfoIsBranch FROM TBchInfo WHERE bchinfoid=" & sluBch.EditValue & " AND bchid=" & gnBchid)
        If CBool(bIsBranch) Then
            If Not SaveBranchTransfer() Then Exit Sub
        Else
            If Not SaveSalesInvoice() Then Exit Sub
        End If

        ' Reached only after a save reported success. Setting OK before closing also keeps
        ' FormClosing from asking the cancel question.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' On a dialog shown modally, assigning DialogResult closes the form, which runs FormClosing
    ''' and its confirmation.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Asks for confirmation whenever the form closes with a Cancel result; answering No sets
    ''' e.Cancel, so the form and any entered quantities stay. A close with an OK result does not
    ''' ask.
    ''' </summary>
    Private Sub dlgStoBchStockTrans_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (Me.DialogResult = DialogResult.Cancel) Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToCancel", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the branch lookup, sets the date format, then builds the grid. The grid stays empty
    ''' until a branch is chosen.
    ''' </summary>
    Private Sub dlgBchDOInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(dlgStoRequestInfo))

        'sluBch
        Dim ds As New DataSet
        ' Only active branches (bchinfoActive=1) belonging to gnBchid are offered, ordered by
        ' their id.
        Dim sSQL As String = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where " _
                                & " bchid=" & gnBchid & " and bchinfoActive=1" _
                                & " order by bchinfoid ; "
        Call mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
        sluBch.Properties.DataSource = ds.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoCode"
        ' With the text editor hidden, a branch is picked from the popup list rather than typed,
        ' so EditValue holds a bchinfoid from the list or Nothing.
        sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        ' The popup shows code and name with localized captions, while the closed editor shows
        ' only the code set as DisplayMember.
        Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)

        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        ' Display format and edit mask both use dd/MM/yyyy, so a date looks the same while and
        ' after it is edited.
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"

        ' InitListStyle sets grid behaviour before InitListItem binds the data and adjusts the
        ' generated columns.
        Call InitListStyle()
        Call InitListItem()
    End Sub

    ''' <summary>
    ''' Grid settings: no row headers, single-cell selection, fixed row heights and wrapped cell
    ''' text. Row deletion is allowed but there is no new-row line, so the user can drop a request
    ''' line but not add one.
    ''' </summary>
    Private Sub InitListStyle()
        'Column Style
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        'Row Style
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        'Selection
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False

        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        ' Editing starts only on a keystroke or F2, so moving between cells opens no editor.
        ' CellValidating therefore finds an editing control only after real typing.
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Defines the columns of _dtList and binds the grid to a view of it. It then hides the key and
    ''' unit columns, sets localized headers and formats, and makes every visible column read-only
    ''' except the delivery quantity and the Complete tick box.
    ''' </summary>
    Private Sub InitListItem()
        'Bind datasource to dgLV
        Dim dv As DataView = New DataView(_dtList)
        ' The grid is bound once the columns are added (Mono's grid makes columns only for those
        ' there when it is bound), so it has one column per field.
        ' AutoGenerateColumns is switched off only afterwards. The name lookups below depend on
        ' those generated columns.

        'DataTable dtLV
        _dtList.Columns.Add("storeqhdrid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("storeqhdrDateCreated", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("storeqhdrDocNo", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqhdrRefNo", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqhdrMemo", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqhdrCreatedUser", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqdtlid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("storeqdtlIndex", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqdtlItemName", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqdtlOrderQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("storeqdtlBalQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("storeqdtlDvQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("storeqdtlUnitName", Type.GetType("System.String"))
        _dtList.Columns.Add("storeqdtlUomRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("storeqdtlComplete", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("storeqdtlUnitAmt", Type.GetType("System.Decimal"))
        dgLV.DataSource = dv

        dgLV.AutoGenerateColumns = False
        ' Ids, line index, UOM rate, unit name and unit amount stay in the table for the saves but
        ' are hidden from the user.
        dgLV.Columns("storeqhdrid").Visible = False
        dgLV.Columns("storeqdtlid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("storeqdtlIndex").Visible = False
        dgLV.Columns("storeqdtlUomRate").Visible = False
        dgLV.Columns("storeqdtlUnitName").Visible = False
        dgLV.Columns("storeqdtlUnitAmt").Visible = False

        dgLV.Columns("storeqhdrDateCreated").HeaderText = mdGetLangString(Me.Name, "DateCreated", "Date Created")
        ' The request date uses the application's short date-time format and cannot be edited.
        dgLV.Columns("storeqhdrDateCreated").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns("storeqhdrDateCreated").ReadOnly = True

        dgLV.Columns("storeqhdrDocNo").HeaderText = mdGetLangString(Me.Name, "DocNo", "Doc No")
        dgLV.Columns("storeqhdrDocNo").ReadOnly = True

        dgLV.Columns("storeqhdrRefNo").HeaderText = mdGetLangString(Me.Name, "RefNo", "Ref No")
        dgLV.Columns("storeqhdrRefNo").ReadOnly = True

        dgLV.Columns("storeqhdrMemo").HeaderText = mdGetLangString(Me.Name, "Memo", "Memo")
        dgLV.Columns("storeqhdrMemo").ReadOnly = True

        dgLV.Columns("storeqhdrCreatedUser").HeaderText = mdGetLangString(Me.Name, "RequestBy", "Request By")
        dgLV.Columns("storeqhdrCreatedUser").ReadOnly = True

        dgLV.Columns("stoitmCode").HeaderText = mdGetLangString(Me.Name, "ItemCode", "Item Code")
        dgLV.Columns("stoitmCode").ReadOnly = True

        dgLV.Columns("storeqdtlItemName").HeaderText = mdGetLangString(Me.Name, "ItemName", "Item Name")
        dgLV.Columns("storeqdtlItemName").ReadOnly = True

        dgLV.Columns("storeqdtlOrderQty").HeaderText = mdGetLangString(Me.Name, "OrderQty", "Order Qty")
        ' The format ##0.#### shows up to four decimals and drops trailing zeros; for example,
        ' 2.5000 shows as 2.5 and 12 shows as 12.
        dgLV.Columns("storeqdtlOrderQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("storeqdtlOrderQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("storeqdtlOrderQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("storeqdtlOrderQty").ReadOnly = True

        dgLV.Columns("storeqdtlBalQty").HeaderText = mdGetLangString(Me.Name, "BalanceQty", "Balance Qty")
        dgLV.Columns("storeqdtlBalQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("storeqdtlBalQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("storeqdtlBalQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("storeqdtlBalQty").ReadOnly = True

        ' Delivery quantity is the one numeric column left editable. It is entered in the line's
        ' own unit, and CheckBalQty and the branch save scale it by storeqdtlUomRate for stock.
        dgLV.Columns("storeqdtlDvQty").HeaderText = mdGetLangString(Me.Name, "DeliveryQty", "Delivery Qty")
        dgLV.Columns("storeqdtlDvQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("storeqdtlDvQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("storeqdtlDvQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Complete is editable; ticking it closes the request line on save without issuing any
        ' quantity for it.
        dgLV.Columns("storeqdtlComplete").HeaderText = mdGetLangString(Me.Name, "Complete", "Complete")

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Loads the open request lines for the given branch id into _dtList and resets the document
    ''' date. Returns False after logging if the query or the merge throws. Column autosize and the
    ''' scroll position are applied only on success.
    ''' </summary>
    Private Function DispDetail(ByVal nBchid As Integer) As Boolean
        Dim ds As New DataSet
        Dim sSQL As String
        Try
            ' The document date goes back to now on every branch load, discarding any date the
            ' user picked earlier.
            Me.dateDocDate.DateTime = Now

            ' Only lines with storeqdtlComplete=0 are loaded, oldest request first and, within a
            ' request, by line index.
            sSQL = " SELECT * FROM VStoReqFull" _
                        & " WHERE bchid=" & nBchid & " AND storeqdtlComplete=0" _
                        & " ORDER BY storeqhdrDateCreated, storeqdtlIndex " & vbCrLf
            Call mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
            ' Clearing before Merge replaces the previous branch's lines instead of adding to
            ' them. The grid stays bound to the same table and view.
            _dtList.Clear()
            ' MissingSchemaAction.Ignore drops view fields that have no column in _dtList. A
            ' column here with no matching field in VStoReqFull stays null.
            _dtList.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)
        Catch ex As Exception
            Call mdExceptionHandler.mdLogException(ex, False, False, "Stock Request - DispDetail : ")
            Return False
        End Try

        ' Column widths are recomputed after the new rows arrive.
        Call clsLV.LVAutoColumn(dgLV)

        ' Index 9 in the column collection is stoitmCode, as added in InitListItem, so the grid
        ' scrolls horizontally to start at the item code.
        dgLV.FirstDisplayedScrollingColumnIndex = 9

        Return True
    End Function

    ''' <summary>
    ''' Turns a validated delivery quantity edit into the dirty flag. Edits in other columns leave
    ''' _nLVDirtyRow at 0 and do not mark the form dirty.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If _nLVDirtyRow > 0 Then
            Dim nLVRow As Integer = _nLVDirtyRow - 1
            _nLVDirtyRow = 0
            _bDirty = True
        End If
    End Sub

    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' Without an active editor there is no typed text to check, so the event does nothing.
        If (dgLV.EditingControl Is Nothing) Then
            Exit Sub
        End If

        ' Only the delivery quantity column is checked. The row is recorded before the early exit
        ' below, so even a cleared cell marks the form dirty in CellEndEdit.
        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "storeqdtlDvQty" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim decDvQty As Decimal = mdUtil.mdVal(dgLV.EditingControl.Text)

            ' An empty editor is left as it is, and mdVal's value for it is not written back.
            If dgLV.EditingControl.Text = "" Then
                Exit Sub
            End If

            ' When the typed text differs from the parsed number, the editor text is replaced, so
            ' the cell commits mdVal's reading of it. For example, if mdVal reads "007" as 7, the
            ' cell receives "7".
            If dgLV.EditingControl.Text.Trim() <> CStr(decDvQty) Then
                dgLV.EditingControl.Text = decDvQty.ToString()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the lines when a different branch is chosen and records that branch in _oLoadedBch.
    ''' A cleared selection leaves the current lines in place.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(sender As Object, e As EventArgs) Handles sluBch.EditValueChanged
        If sluBch.EditValue Is Nothing Then
            Exit Sub
        End If
        ' Restoring the previous branch below raises this event again; this equality check makes
        ' that second call return without asking or reloading.
        If Object.Equals(sluBch.EditValue, _oLoadedBch) Then
            Exit Sub
        End If

        If _bDirty Then
            ' Answering No skips the reload, restores the previous branch and leaves the current
            ' lines and the dirty flag as they are.
            If MsgBox("Item not yet save. Do you wish to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                sluBch.EditValue = _oLoadedBch
                Exit Sub
            End If
        End If

        ' Reloading replaces any typed quantities, which is why the dirty flag is cleared
        ' afterwards.
        Call DispDetail(sluBch.EditValue)
        _oLoadedBch = sluBch.EditValue
        _bDirty = False
    End Sub

    ''' <summary>
    ''' Checks each open line that has a delivery quantity against its item's stock balance in
    ''' gnBchid. The same query reads the item's moving average into storeqdtlUnitAmt for the saves.
    ''' Short items are collected by name, and the TCommon setting AllowStockOutWhenNegativeBalance
    ''' decides whether the user may continue. Returns True when nothing is short or the user chose
    ''' to continue.
    ''' </summary>
    Private Function CheckBalQty() As Boolean
        Dim bRet As Boolean = True
        ' AcceptChanges commits the grid edits and removes rows the user deleted. Such rows would
        ' otherwise stay in Rows marked deleted and throw when their fields are read below.
        _dtList.AcceptChanges()

        Dim ds As DataSet
        Dim sSQL As String
        Dim nResult As Object
        Dim colItemBal As New List(Of String)
        Dim bIsNoStock As Object
        Dim sErrMsg As String = ""
        Dim sItemName As String = ""
        Dim sItemId As String = ""

        ' Read once before the loop; only the value 1 lets the user continue past a shortage.
        sSQL = "SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.AllowStockOutWhenNegativeBalance
        nResult = mdSqlComm.mdSQLTransEndRet(sSQL)

        For i = 0 To _dtList.Rows.Count - 1
            With _dtList.Rows(i)
                ' Together with the next line, this keeps only lines that are not ticked Complete
                ' and have a delivery quantity entered.
                If (.Item("storeqdtlComplete") = False AndAlso .Item("storeqdtlDvQty") Is DBNull.Value) Then Continue For
                If (.Item("storeqdtlComplete")) Then Continue For

                ' Stock is checked in base units, with the open lines above for the same item.
                ' Example: 3 cartons at rate 12 are checked as 36.
                Dim decDvQty As Decimal = mdVal(.Item("storeqdtlDvQty") * .Item("storeqdtlUomRate"))
                For j As Integer = 0 To i - 1
                    If _dtList.Rows(j)("stoitmid") = .Item("stoitmid") AndAlso Not _dtList.Rows(j)("storeqdtlComplete") Then decDvQty += mdVal(_dtList.Rows(j)("storeqdtlDvQty")) * mdVal(_dtList.Rows(j)("storeqdtlUomRate"))
                Next

                ' Each line gets its own script. An item whose stoitmType is not 0 returns a
                ' single 0 and stops. An item with no TStoItmAcc row goes on to the check, because
                ' a NULL comparison is not true. Otherwise the script returns the shortage flag,
                ' then the moving average as a second result set.
                sSQL = ""
                sSQL &= " declare @stoBalQty float" & vbCrLf
                sSQL &= " declare @IsNoStock int" & vbCrLf

                sSQL &= " IF (SELECT stoitmType FROM TStoItmAcc WHERE bchid=" & gnBchid & " and stoitmid=" & .Item("stoitmid") _
                            & ")<>0 BEGIN SELECT 0 RETURN END " & vbCrLf

                sSQL &= " SET @IsNoStock = 0" & vbCrLf

                ' The balance is the sum of every TStoTrans quantity for the item in gnBchid, or 0
                ' when there are none. Example: rows of 50 and -14 give 36, and a check quantity
                ' of 38 leaves 36-38 below zero, so @IsNoStock becomes 1.
                sSQL &= " SET @stoBalQty = (ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid _
                            & " and stoitmid=" & .Item("stoitmid") _
                            & "),0))" & vbCrLf

                sSQL &= " IF  ((@stoBalQty-" & decDvQty & ")<0) BEGIN SET @IsNoStock = 1 END " & vbCrLf
                sSQL &= " SELECT @IsNoStock " & vbCrLf

                sSQL &= " SELECT stoitmMvAvg FROM TStoItmMvg WHERE bchid=" & gnBchid _
                            & " AND stoitmid=" & .Item("stoitmid") _
                            & " " & vbCrLf

                ds = New DataSet
                Call mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
                ' The first result is tested for Integer before use. When it is not an Integer,
                ' the line is neither counted as short nor given a unit amount.
                If TypeOf ds.Tables(0)(0).Item(0) Is Integer Then
                    bIsNoStock = ds.Tables(0)(0).Item(0)
                    ' Each name is added once, so two short lines of the same item list it only
                    ' once.
                    If bIsNoStock = 1 AndAlso Not colItemBal.Contains(.Item("storeqdtlItemName")) Then colItemBal.Add(.Item("storeqdtlItemName"))

                    ' When there is no TStoItmMvg row, or the type check returned early with one
                    ' result set, the unit amount becomes 0. The saves then post a zero line
                    ' amount for that line.
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                        .Item("storeqdtlUnitAmt") = mdVal(ds.Tables(1)(0)(0))
                    Else
                        .Item("storeqdtlUnitAmt") = 0
                    End If
                End If
            End With
        Next

        ' Short items are listed and numbered from 1. When the setting is 1, Yes goes on and No
        ' returns False; with any other setting the list is shown and the save stops with False.
        If colItemBal.Count > 0 Then
            sErrMsg = ""
            If nResult = 1 Then
                sErrMsg &= mdGetLangString("Global", "WarningBelowItemQuantityIsMoreThanBalanceStock", "") & vbCrLf
                For i = 0 To colItemBal.Count - 1
                    sErrMsg &= (i + 1) & ") : " & colItemBal(i) & vbCrLf
                Next
                sErrMsg &= mdGetLangString("Global", "DoYouWishToContinue", "")
                If MsgBox(sErrMsg, vbYesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Warning!") = MsgBoxResult.Yes Then
                Else
                    Return False
                End If
            Else
                sErrMsg &= mdGetLangString("Global", "BelowItemAreNotEnoughQuantityToIssueStockIssue", "") & vbCrLf
                For i = 0 To colItemBal.Count - 1
                    sErrMsg &= (i + 1) & ") : " & colItemBal(i) & vbCrLf
                Next

                MsgBox(sErrMsg, vbExclamation + vbOKOnly)
                Return False

            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Posts the loaded lines as a stock issue to the selected branch in one SQL batch. It updates
    ''' the request lines, then inserts an issue line, a transfer line and a stock transaction for
    ''' each open line with a quantity. Then come both headers and the document counter update,
    ''' before commit. Returns True when the batch returns an Integer or a document number; a longer
    ''' string is shown as an error and gives False.
    ''' </summary>
    Private Function SaveBranchTransfer() As Boolean
        Dim bRet As Boolean = False

        ' CheckBalQty runs first because it also fills storeqdtlUnitAmt, which sets the line and
        ' header amounts below.
        If CheckBalQty() = False Then Exit Function

        Dim bNewTransMode As Boolean = True
        ' This transfer type is written to both TDOTrnDtl and TDOTrnHdr.
        Dim nTransType As enumTDOTransferType = enumTDOTransferType.HQStockIssueToBranch

        Dim sSQL As String = ""
        Dim sFld As String = ""
        Dim sVal As String = ""
        Dim nResult As Object

        Dim sCrtStkReq As String

        sFld = ""
        sVal = ""
        sCrtStkReq = ""
        ' mdWait(True) is balanced by mdWait(False) on both return paths near the end.
        Call mdWait(True)

        sSQL &= " declare @stoissdtlid int " & vbCrLf
        sSQL &= " declare @stoisshdrid int " & vbCrLf
        sSQL &= " declare @Count int " & vbCrLf
        sSQL &= " declare @StoTransid int " & vbCrLf
        sSQL &= " declare @stoitmid int " & vbCrLf
        sSQL &= " declare @docUserNameid int " & vbCrLf
        sSQL &= " declare @stoissdtlItemNameDocid int " & vbCrLf
        sSQL &= " declare @stoisshdrRefDocNo varchar(15) " & vbCrLf
        sSQL &= " declare @stoisshdrBchid int " & vbCrLf
        sSQL &= " declare @stoitmMvAvg money " & vbCrLf
        sSQL &= " declare @NewstoitmMvAvg money " & vbCrLf
        sSQL &= " declare @QtyLeft float " & vbCrLf
        sSQL &= " declare @QtyTotal float " & vbCrLf
        sSQL &= " declare @ntmp int " & vbCrLf
        sSQL &= " declare @docPrefix nvarchar(10) " & vbCrLf
        sSQL &= " declare @stoissdtlUnitNameDocid int " & vbCrLf

        sSQL &= " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " & vbCrLf
        sSQL &= " DECLARE @NumberRecords int " & vbCrLf
        sSQL &= " DECLARE @RowCount int " & vbCrLf
        sSQL &= " DECLARE @tmpQty float " & vbCrLf
        sSQL &= " DECLARE @StoQty float " & vbCrLf
        sSQL &= " DECLARE @ktnid int " & vbCrLf

        ' Everything from here to COMMIT runs in one transaction, including reading the new ids.
        sSQL &= " begin transaction " & vbCrLf

        ' A new id is the largest existing id for gnBchid plus one, or 1 for an empty table.
        ' @stoissdtlid then advances by one per issued line.
        sSQL &= " Set @stoisshdrid=(ISNULL((select MAX(stoisshdrid) from TStoIssHdr where bchid=" & gnBchid & "),0)+1); " & vbCrLf
        sSQL &= " Set @stoissdtlid=(ISNULL((select MAX(stoissdtlid) from TStoIssDtl where bchid=" & gnBchid & "),0)+1); " & vbCrLf
        sSQL &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf

        ' The prefix and counter come from the TCommon row chosen by whether gnBchid is 9999. The
        ' same row's counter is incremented before commit, so the next issue gets the next number.
        If (gnBchid = 9999) Then
            sSQL &= " Set @docPrefix=(ISNULL((Select comString from TCommon where comid=" & enumTCommon.DocPrefixStockHQIssue & "),'')); " & vbCrLf
            sSQL &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where comid=" & enumTCommon.DocPrefixStockHQIssue & "),0)+1); " & vbCrLf
        Else
            sSQL &= " Set @docPrefix=(ISNULL((Select comString from TCommon where comid=" & enumTCommon.DocPrefixStockBchIssue & "),'')); " & vbCrLf
            sSQL &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where comid=" & enumTCommon.DocPrefixStockBchIssue & "),0)+1); " & vbCrLf
        End If

        ' STR pads the number to six characters, and REPLACE turns the padding spaces into zeros.
        ' Example: a counter of 41 gives @ntmp 42, STR gives four spaces then 42, and the number
        ' becomes the prefix followed by 000042.
        sSQL &= " Set @stoisshdrRefDocNo= @docPrefix + REPLACE(STR(@ntmp, 6), SPACE(1), '0'); " & vbCrLf
        sSQL &= " Set @stoisshdrBchid=" & sluBch.EditValue & "; " & vbCrLf
        ' Sets @docUserNameid in the batch for the current user name; the stock transactions and
        ' the issue header use it.
        Call clsDBExec.SQLGetDocName(sSQL, "@docUserNameid", glUsrName, False)

        ' decDOQty sums delivery quantities in their entered units, not base units. decTotalDOAmt
        ' sums quantity times unit amount for both headers.
        Dim decDOQty As Decimal = 0
        Dim decDOAmt As Decimal = 0
        Dim decTotalDOAmt As Decimal = 0

        For i As Integer = 0 To _dtList.Rows.Count - 1
            With _dtList.Rows(i)
                ' Rows with no delivery quantity that are not ticked are left untouched. A ticked
                ' row still has its request line closed below.
                If (.Item("storeqdtlComplete") = False AndAlso .Item("storeqdtlDvQty") Is DBNull.Value) Then Continue For

                sFld = ""
                sVal = ""
                sCrtStkReq = ""

                ' A ticked row is only marked complete. Otherwise the balance drops by the
                ' delivered quantity: balance 10 with delivery 4 stores 6, while delivery 12 gives
                ' -2, which stores 0 and marks the line complete.
                If .Item("storeqdtlComplete") Then
                    Call mdDBInstString(sFld, sVal, "storeqdtlComplete", True, sCrtStkReq, False)
                Else
                    Dim decBalQty As Decimal = mdVal(.Item("storeqdtlBalQty")) - mdVal(.Item("storeqdtlDvQty"))
                    If decBalQty <= 0 Then
                        Call mdDBInstString(sFld, sVal, "storeqdtlBalQty", 0, sCrtStkReq, False)
                        Call mdDBInstString(sFld, sVal, "storeqdtlComplete", True, sCrtStkReq, False)
                    Else
                        Call mdDBInstString(sFld, sVal, "storeqdtlBalQty", decBalQty, sCrtStkReq, False)
                    End If
                End If

                ' The update is appended to the batch keyed on storeqdtlid, so request lines
                ' change only when the whole transaction commits.
                Call mdSqlTSql.mdSQLTransSet(sSQL, "TStoReqDtl", sCrtStkReq, "storeqdtlid=" & .Item("storeqdtlid"))

                ' After each line update, the request header is marked complete once none of its
                ' lines stay open. Running this for every row lets the last closed line of a
                ' header close it.
                sSQL &= " IF (SELECT COUNT(*) FROM TStoReqDtl WHERE storeqhdrid=" & .Item("storeqhdrid") & " AND storeqdtlComplete=0)=0 BEGIN " & vbCrLf
                sSQL &= " UPDATE TStoReqHdr set storeqhdrComplete=1 WHERE storeqhdrid=" & .Item("storeqhdrid") & " AND storeqhdrComplete=0; " & vbCrLf
                sSQL &= " END " & vbCrLf

                ' Ticked rows stop here: nothing is issued for them, and they add no amounts or
                ' stock transactions.
                If (.Item("storeqdtlComplete")) Then
                    Continue For
                End If

                sFld = ""
                sVal = ""
                sCrtStkReq = ""

                ' The line amount is quantity times unit amount; for example, 4 at 2.50 gives
                ' 10.00.
                decDOAmt = mdVal(.Item("storeqdtlDvQty")) * mdVal(.Item("storeqdtlUnitAmt"))
                decDOQty += mdVal(.Item("storeqdtlDvQty"))
                decTotalDOAmt += decDOAmt

                sSQL &= " Set @stoitmid=" & .Item("stoitmid") & vbCrLf
                ' @ktnid falls back to 0 when the item has no TStoItmAcc row for gnBchid.
                sSQL &= " Set @ktnid=ISNULL((SELECT ktnid FROM TStoItmAcc WHERE bchid=" & gnBchid & " AND stoitmid=" & .Item("stoitmid") & "),0) " & vbCrLf

                ' Item and unit names are turned into doc ids in the batch; a null unit name
                ' becomes an empty name.
                Call clsDBExec.SQLGetDocName(sSQL, "@stoissdtlItemNameDocid", .Item("storeqdtlItemName"), False)
                If .Item("storeqdtlUnitName") Is DBNull.Value Then
                    Call clsDBExec.SQLGetDocName(sSQL, "@stoissdtlUnitNameDocid", "", False)
                Else
                    Call clsDBExec.SQLGetDocName(sSQL, "@stoissdtlUnitNameDocid", .Item("storeqdtlUnitName"), False)
                End If

                ' Fields whose last argument is True take batch variables or SQL expressions such
                ' as @stoissdtlid. The rest take literal values from the row or the form.
                Call mdDBInstString(sFld, sVal, "stoissdtlid", "@stoissdtlid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "stoitmid", "@stoitmid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "StoTransid", "@StoTransid", sCrtStkReq, True)
                ' The line index is the row's position in _dtList plus one, so skipped or ticked
                ' rows leave gaps in the numbering.
                Call mdDBInstString(sFld, sVal, "stoissdtlIndex", i + 1, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "stoissdtlQty", .Item("storeqdtlDvQty"), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "stoissdtlUnitAmt", .Item("storeqdtlUnitAmt"), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "stoissdtlLineAmt", decDOAmt, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "stoissdtlItemNameDocid", "@stoissdtlItemNameDocid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "stoissdtlUomRate", .Item("storeqdtlUomRate"), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "stoissdtlUnitNameDocid", "@stoissdtlUnitNameDocid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "stoisshdrRefDocNo", "@stoisshdrRefDocNo", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "bchid", gnBchid, sCrtStkReq, False)
                ' The issue line is stored under gnBchid. Its TDOTrnDtl copy below is stored under
                ' the selected branch and shares @stoissdtlid and the document number.
                Call mdSqlTSql.mdSQLTransInsert(sSQL, "TStoIssDtl", sFld, sVal)

                ' bNewTransMode is set True above, so each issued line also gets a TDOTrnDtl row
                ' with dotrndtlIsAccept 0.
                If (bNewTransMode) Then
                    sFld = ""
                    sVal = ""
                    sCrtStkReq = ""

                    Call mdDBInstString(sFld, sVal, "dotrndtlid", "@stoissdtlid", sCrtStkReq, True)
                    Call mdDBInstString(sFld, sVal, "stoitmid", "@stoitmid", sCrtStkReq, True)
                    Call mdDBInstString(sFld, sVal, "StoTransid", "@StoTransid", sCrtStkReq, True)
                    Call mdDBInstString(sFld, sVal, "dotrndtlIndex", i + 1, sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "dotrndtlQty", .Item("storeqdtlDvQty"), sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "dotrndtlUnitAmt", .Item("storeqdtlUnitAmt"), sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "dotrndtlLineAmt", decDOAmt, sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "dotrndtlItemName", .Item("storeqdtlItemName"), sCrtStkReq, False)

                    If (.Item("storeqdtlUnitName") Is DBNull.Value) Then
                        Call mdDBInstString(sFld, sVal, "dotrndtlUnitName", "", sCrtStkReq, False)
                    Else
                        Call mdDBInstString(sFld, sVal, "dotrndtlUnitName", .Item("storeqdtlUnitName"), sCrtStkReq, False)
                    End If

                    Call mdDBInstString(sFld, sVal, "dotrndtlUomRate", .Item("storeqdtlUomRate"), sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "dotrnhdrRefDocNo", "@stoisshdrRefDocNo", sCrtStkReq, True)
                    Call mdDBInstString(sFld, sVal, "dotrndtlIsAccept", 0, sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "dotrndtlType", nTransType, sCrtStkReq, False)
                    Call mdDBInstString(sFld, sVal, "bchid", sluBch.EditValue, sCrtStkReq, False)
                    Call mdSqlTSql.mdSQLTransInsert(sSQL, "TDOTrnDtl", sFld, sVal)
                End If

                Dim nTransTypeKtnQty As enumStoTransType
                nTransTypeKtnQty = enumStoTransType.StoIssue

                ' Stock leaves in base units, so the quantity is scaled and negated: 3 cartons at
                ' rate 12 give -36 for the stock transaction built below.
                Dim decDvQty As Decimal = -mdVal(.Item("storeqdtlDvQty") * .Item("storeqdtlUomRate"))
                Call clsStoTrans.InsertStoTrans(sSQL, True, False, gCalCostType, nTransTypeKtnQty, dateDocDate.DateTime, decDvQty, mdVal(.Item("storeqdtlUnitAmt")), .Item("storeqdtlUomRate"), "@ktnid", 0, 0, 0, "@stoitmid", 0, 0, "@stoissdtlid", 0, 0, 0, "@docUserNameid", gnBchid)

                ' The detail id advances only after the stock transaction that references it, so
                ' the next issued line gets a fresh id.
                sSQL &= " SET @stoissdtlid=@stoissdtlid + 1; " & vbCrLf
            End With
        Next

        ' The issue header takes the totals summed over the issued lines. stoisshdrDocDate is the
        ' chosen document date, while stoisshdrDateCreated is the server's GetDate().
        sFld = ""
        sVal = ""
        sCrtStkReq = ""
        Call mdDBInstString(sFld, sVal, "stoisshdrDocDate", dateDocDate.DateTime, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrCreatedUserDocid", "@docUserNameid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "stoisshdrMemo", txtMemo.Text.Trim, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrAmt", decTotalDOAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrRefNo", txtRefNo.Text.Trim, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrRefInvNo", txtRefInvNo.Text.Trim, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrBchid", sluBch.EditValue, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "bchid", gnBchid, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrType", 1, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrRetunType", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrQty", decDOQty, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "stoisshdrDateCreated", "GetDate()", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "stoisshdrRefDocNo", "@stoisshdrRefDocNo", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "stoisshdrid", "@stoisshdrid", sCrtStkReq, True)
        Call mdSqlTSql.mdSQLTransInsert(sSQL, "TStoIssHdr", sFld, sVal)

        'TDOTrnHdr
        If (bNewTransMode) Then
            ' The transfer header mirrors the issue header with the branch fields swapped:
            ' dotrnhdrBchid is gnBchid and bchid is the selected branch.
            sFld = ""
            sVal = ""
            sCrtStkReq = ""
            Call mdDBInstString(sFld, sVal, "dotrnhdrDocDate", dateDocDate.DateTime, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrCreatedUser", glUsrName, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrMemo", txtMemo.Text.Trim, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrAmt", decTotalDOAmt, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrRefNo", txtRefNo.Text.Trim, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrRefInvNo", txtRefInvNo.Text.Trim, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrBchid", gnBchid, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "bchid", sluBch.EditValue, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrType", nTransType, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrDateCreated", "GetDate()", sCrtStkReq, True)
            Call mdDBInstString(sFld, sVal, "dotrnhdrRefDocNo", "@stoisshdrRefDocNo", sCrtStkReq, True)
            Call mdDBInstString(sFld, sVal, "dotrnhdrIsAccept", 0, sCrtStkReq, False)
            Call mdDBInstString(sFld, sVal, "dotrnhdrReturnType", 0, sCrtStkReq, False)
            Call mdSqlTSql.mdSQLTransInsert(sSQL, "TDOTrnHdr", sFld, sVal)
        End If

        ' Increments the same TCommon row whose counter built the document number above.
        If (gnBchid = 9999) Then
            sSQL &= " update TCommon set comInt32=comInt32+1 where  comid=" & enumTCommon.DocPrefixStockHQIssue & "; " & vbCrLf
        Else
            sSQL &= " update TCommon set comInt32=comInt32+1 where  comid=" & enumTCommon.DocPrefixStockBchIssue & "; " & vbCrLf
        End If

        ' After commit, the batch returns the new document number as its result.
        sSQL &= " COMMIT TRANSACTION " & vbCrLf
        sSQL &= " Select @stoisshdrRefDocNo " & vbCrLf

        ' An Integer result is accepted without printing. A string of up to 14 characters is taken
        ' as the document number and offered for printing. Anything longer is shown as a message,
        ' and the save returns False with the dialog still open.
        nResult = mdSqlComm.mdSQLTransEndRet(sSQL)
        If TypeOf (nResult) Is Integer Then
        ElseIf CStr(nResult).Length <= 14 Then
            Call PrintBranchTransfer(CStr(nResult), gnBchid)
        Else
            MsgBox(nResult, MsgBoxStyle.Exclamation)
            Call mdWait(False)
            Return bRet
        End If

        bRet = True

        Call mdWait(False)

        Return bRet
    End Function

    ''' <summary>
    ''' Offers to print the stock issue with the given document number for the given branch. Nothing
    ''' happens for an empty number or a No answer. The three result sets are renamed CompanyInfo,
    ''' Header and Detail for the report.
    ''' </summary>
    Private Sub PrintBranchTransfer(ByVal RefDocNo As String, ByVal RefBchid As Integer)
        If RefDocNo = "" Then
            Exit Sub
        End If
        If (MsgBox(mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then
            Exit Sub
        End If

        Dim ds As New DataSet

        Dim sSQL As String = ""
        sSQL &= " Select * from TCompany ; " & vbCrLf

        sSQL &= " Select * from VStoIssHdr where bchid=" & RefBchid _
                       & " AND stoisshdrRefDocNo='" & mdSQLMkStr(RefDocNo) & "' ; " & vbCrLf

        sSQL &= " Select * from VStoIssDtl where bchid=" & RefBchid _
                       & " AND stoisshdrRefDocNo='" & mdSQLMkStr(RefDocNo) & "' order by stoissdtlIndex; " & vbCrLf

        Call mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
        ds.Tables(0).TableName = "CompanyInfo"
        ds.Tables(1).TableName = "Header"
        ds.Tables(2).TableName = "Detail"

        ' Users without the LevelCanViewPurchaseCost bit get the report without its amount
        ' columns. Contains guards each Remove so a column that is not there raises no error.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then
            'has permission
        Else
            Try
                If ds.Tables(1).Columns.Contains("stoisshdrAmt") Then ds.Tables(1).Columns.Remove("stoisshdrAmt")

                If ds.Tables(2).Columns.Contains("stoissdtlUnitAmt") Then ds.Tables(2).Columns.Remove("stoissdtlUnitAmt")
                If ds.Tables(2).Columns.Contains("stoissdtlLineAmt") Then ds.Tables(2).Columns.Remove("stoissdtlLineAmt")
                If ds.Tables(2).Columns.Contains("stoisshdrAmt") Then ds.Tables(2).Columns.Remove("stoisshdrAmt")

            Catch ex As Exception

            End Try
        End If

        Dim report As New clsPrintDevRpt

        ' The registry value xmlDesign picks the path. With 1, the designer opens and the report
        ' is then also printed with True, False, because the second test is separate. With 2, it
        ' prints with False, False. Any other value, including the default 0, prints with True,
        ' False.
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1") Then
            Call report.DevReportDesign(Me, ds, clsXmlSto.enumXmlStoType.TypeStockIssueInvoice)
        End If
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2") Then
            Call report.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeStockIssueInvoice, False, False)
        Else
            Call report.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeStockIssueInvoice, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Posts the loaded lines to the selected branch as a cash sales receipt, all in one
    ''' transaction. Request lines are updated as in the branch issue, and each issued line gets a
    ''' receipt line, a stock row and a transfer line copy. Then come the receipt header, one cash
    ''' payment, the transfer header and the id counters in TCommon. Returns True only when the
    ''' batch returns a positive Integer, the new trnhdrid.
    ''' </summary>
    Private Function SaveSalesInvoice() As Boolean
        Dim bRet As Boolean = False

        If CheckBalQty() = False Then Exit Function

        Dim sSQL As String = ""
        Dim sFld As String = ""
        Dim sVal As String = ""
        Dim nResult As Object
        Dim decDOQty As Decimal
        Dim decDOAmt As Decimal
        Dim decTotalDOAmt As Decimal
        Dim decGrossAmt As Decimal
        Dim decRnding As Decimal
        Dim decRndAmt As Decimal

        Dim sCrtStkReq As String

        sFld = ""
        sVal = ""
        sCrtStkReq = ""
        Call mdWait(True)

        sSQL &= " declare @Count int " & vbCrLf
        sSQL &= " declare @dtlid int " & vbCrLf
        sSQL &= " declare @hdrid int " & vbCrLf
        sSQL &= " declare @docid1 int " & vbCrLf
        sSQL &= " declare @trndtlRcpNameid int " & vbCrLf
        sSQL &= " declare @docid2 int " & vbCrLf
        sSQL &= " declare @docid3 int " & vbCrLf
        sSQL &= " declare @docCardNumid int " & vbCrLf
        sSQL &= " declare @trnhdrid int " & vbCrLf
        sSQL &= " declare @trnhdrRcpid int " & vbCrLf
        sSQL &= " declare @trndtlid int " & vbCrLf
        sSQL &= " declare @trndtlIndex int " & vbCrLf
        sSQL &= " declare @TrnInvid int " & vbCrLf
        sSQL &= " declare @StoTransid int " & vbCrLf
        sSQL &= " declare @ktnid int " & vbCrLf
        sSQL &= " declare @mnitmid int " & vbCrLf
        sSQL &= " declare @stoitmid int " & vbCrLf
        sSQL &= " declare @catitmid int " & vbCrLf
        sSQL &= " declare @docUserNameid int " & vbCrLf
        sSQL &= " DECLARE @tmpBit bit " & vbCrLf
        sSQL &= " declare @docOrderNoid int " & vbCrLf
        sSQL &= " declare @stoitmMvAvg money " & vbCrLf
        sSQL &= " declare @Cost money " & vbCrLf
        sSQL &= " declare @TotalCost money " & vbCrLf
        sSQL &= " declare @docKtnNameid int " & vbCrLf
        sSQL &= " declare @KtnName nvarchar(4000) " & vbCrLf
        sSQL &= " declare @trndtlRcpName nvarchar(100) " & vbCrLf
        sSQL &= " declare @catNameid int " & vbCrLf
        sSQL &= " declare @catName nvarchar(250) " & vbCrLf
        sSQL &= " declare @TimeShiftHour int " & vbCrLf
        sSQL &= " declare @docBillUserid int " & vbCrLf
        sSQL &= " declare @trndtlCommission money " & vbCrLf
        sSQL &= " declare @trndtlTypeCommissionPercent bit " & vbCrLf
        sSQL &= " declare @docMachineNameid int " & vbCrLf
        sSQL &= " declare @docidRdmPhoneNumber int " & vbCrLf
        sSQL &= " declare @docidCreateUser int " & vbCrLf
        sSQL &= " declare @trndtlPointPrice money " & vbCrLf
        sSQL &= " declare @trndtlTypePointPricePercent bit " & vbCrLf
        sSQL &= " declare @trnhdrPointPrice money " & vbCrLf
        sSQL &= " declare @bchid int " & vbCrLf
        sSQL &= " declare @docPrefix nvarchar(10) " & vbCrLf
        sSQL &= " declare @trndtlLineAmt money " & vbCrLf
        sSQL &= " declare @trndtlGSTLineAmt money " & vbCrLf
        sSQL &= " declare @trndtlGSTAmt money " & vbCrLf
        sSQL &= " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
        sSQL &= " declare @trndtlGSTPercent money " & vbCrLf
        sSQL &= " declare @trndtlQty money " & vbCrLf
        sSQL &= " declare @TotalSvcAmt money " & vbCrLf
        sSQL &= " declare @TotalGSTAmt money " & vbCrLf
        sSQL &= " declare @bGSTInclusive int " & vbCrLf
        sSQL &= " declare @bUseGST int " & vbCrLf
        sSQL &= " declare @trnpymid int " & vbCrLf

        sSQL &= " declare @trndtlUOM nvarchar(12) " & vbCrLf
        sSQL &= " declare @docUomid int " & vbCrLf

        sSQL &= " declare @uomrate float " & vbCrLf

        ' Before any change, the batch looks for a TCommon row with comid 10 and a value chosen by
        ' gnBchid. If none is found, it returns a message string and stops, and that string makes
        ' this method return False.
        sSQL &= " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
        sSQL &= " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

        sSQL &= " begin transaction " & vbCrLf

        ' sp_getapplock takes an exclusive, transaction-owned lock on this resource name, so
        ' concurrent saves that request it wait up to 10 seconds. On a negative result, the
        ' transaction is rolled back and a localized failure message is returned instead of an id.
        sSQL &= " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        sSQL &= " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        sSQL &= " Set @TotalCost=0 " & vbCrLf
        sSQL &= " Set @TotalSvcAmt=0 " & vbCrLf
        sSQL &= " Set @TotalGSTAmt=0 " & vbCrLf
        sSQL &= " Set @trnhdrPointPrice=0 " & vbCrLf
        ' @bchid is the branch from TCompany, not gnBchid; the receipt lines, header, stock rows
        ' and payment are written under it.
        sSQL &= " SET @bchid=(Select bchid from TCompany); "
        sSQL &= " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & 100 & "); "
        sSQL &= " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & 85 & "); "
        sSQL &= " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumTCommon.DocPrefixReceipt & ")" & vbCrLf
        ' Only the hour of the day-shift setting is kept; it decides the receipt's trading date
        ' further down.
        sSQL &= " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=" & enumComID.comidDayShift & "); " & vbCrLf
        ' Header and detail ids continue from the last ids kept in TCommon. When that setting is
        ' missing, they fall back to MAX+1 over the whole table.
        sSQL &= " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommColumn.commSVRLastTrnHdrid & ")+1) " & vbCrLf
        sSQL &= " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
        sSQL &= " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommColumn.commSVRLastTrndtlid & ")+1) " & vbCrLf
        sSQL &= " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf
        ' The receipt number counts within @bchid, the current prefix and trnhdrType 1, so a new
        ' prefix starts again at 1.
        sSQL &= " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where bchid=@bchid AND trnhdrRcpPrfx=@docPrefix and trnhdrType=" & 1 & "),0)+1); " & vbCrLf
        sSQL &= " Set @trndtlIndex=(0); " & vbCrLf

        ' Stock and payment ids are the largest existing id for @bchid plus one.
        sSQL &= " SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans where bchid=@bchid),0) + 1); " & vbCrLf
        sSQL &= " SET @trnpymid=(ISNULL((select MAX(trnpymid) from TTrnPym where bchid=@bchid),0) + 1); " & vbCrLf
        Call clsDBExec.SQLGetDocName(sSQL, "@docUserNameid", glUsrName, False)

        decGrossAmt = 0
        decTotalDOAmt = 0
        decDOAmt = 0

        For i As Integer = 0 To _dtList.Rows.Count - 1
            With _dtList.Rows(i)
                ' As in the branch issue, a row with no quantity that is not ticked is skipped,
                ' and a ticked row only closes its request line.
                If (.Item("storeqdtlComplete") = False AndAlso .Item("storeqdtlDvQty") Is DBNull.Value) Then Continue For

                sFld = ""
                sVal = ""
                sCrtStkReq = ""

                ' The balance update follows the same rule: balance 10 with delivery 4 stores 6,
                ' and delivery 12 stores 0 and marks the line complete.
                If .Item("storeqdtlComplete") Then
                    Call mdDBInstString(sFld, sVal, "storeqdtlComplete", True, sCrtStkReq, False)
                Else
                    Dim decBalQty As Decimal = mdVal(.Item("storeqdtlBalQty")) - mdVal(.Item("storeqdtlDvQty"))
                    If decBalQty <= 0 Then
                        Call mdDBInstString(sFld, sVal, "storeqdtlBalQty", 0, sCrtStkReq, False)
                        Call mdDBInstString(sFld, sVal, "storeqdtlComplete", True, sCrtStkReq, False)
                    Else
                        Call mdDBInstString(sFld, sVal, "storeqdtlBalQty", decBalQty, sCrtStkReq, False)
                    End If
                End If

                Call mdSqlTSql.mdSQLTransSet(sSQL, "TStoReqDtl", sCrtStkReq, "storeqdtlid=" & .Item("storeqdtlid"))

                sSQL &= " IF (SELECT COUNT(*) FROM TStoReqDtl WHERE storeqhdrid=" & .Item("storeqhdrid") & " AND storeqdtlComplete=0)=0 BEGIN " & vbCrLf
                sSQL &= " UPDATE TStoReqHdr set storeqhdrComplete=1 WHERE storeqhdrid=" & .Item("storeqhdrid") & " AND storeqhdrComplete=0; " & vbCrLf
                sSQL &= " END " & vbCrLf

                If (.Item("storeqdtlComplete")) Then
                    Continue For
                End If

                sFld = ""
                sVal = ""
                sCrtStkReq = ""

                ' Quantity and line amount stay in the entered unit; for example, 4 at 2.50 gives
                ' 10.00, and decTotalDOAmt sums these for the headers.
                decDOQty = mdVal(.Item("storeqdtlDvQty"))
                decDOAmt = decDOQty * mdVal(.Item("storeqdtlUnitAmt"))

                decGrossAmt += decDOQty
                decTotalDOAmt += decDOAmt

                ' The unit name is escaped with mdSQLMkStr into an N'' literal for @trndtlUOM; a
                ' null name gives an empty string.
                If Not (.Item("storeqdtlUnitName") Is DBNull.Value) Then
                    sSQL &= " SET @trndtlUOM=N'" & mdSQLMkStr(.Item("storeqdtlUnitName")) & "'; " & vbCrLf
                Else
                    sSQL &= " SET @trndtlUOM=N'' " & vbCrLf
                End If

                ' With the last argument True, the batch variable @trndtlUOM is passed instead of
                ' a literal name.
                Call clsDBExec.SQLGetDocName(sSQL, "@docUomid", "@trndtlUOM", True)

                ' Description doc ids come from the item name and item code, plus an empty third
                ' description. The redeem phone number gets 0, and the current user is recorded as
                ' the line's creator.
                Call clsDBExec.SQLGetDocName(sSQL, "@docid1", .Item("storeqdtlItemName"), False)
                Call clsDBExec.SQLGetDocName(sSQL, "@docid2", .Item("stoitmCode"), False)
                Call clsDBExec.SQLGetDocName(sSQL, "@docid3", "", False)
                Call clsDBExec.SQLGetDocName(sSQL, "@docidRdmPhoneNumber", 0, False)
                Call clsDBExec.SQLGetDocName(sSQL, "@docidCreateUser", glUsrName, False)

                sFld = ""
                sVal = ""
                sCrtStkReq = ""

                sSQL &= " SET @trndtlIndex=(@trndtlIndex+1) " & vbCrLf
                sSQL &= " SET @mnitmid=0 " & vbCrLf
                sSQL &= " SET @stoitmid=" & .Item("stoitmid") & " " & vbCrLf
                ' When @ktnid falls back to 0, @KtnName is set empty instead of being looked up in
                ' TKitchen.
                sSQL &= " SET @ktnid=ISNULL((SELECT ktnid FROM TStoItmAcc WHERE bchid=@bchid AND stoitmid=" & .Item("stoitmid") & "),0) " & vbCrLf

                sSQL &= " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
                sSQL &= " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid and bchid=@bchid) " & vbCrLf
                sSQL &= " END " & vbCrLf

                Call clsDBExec.SQLGetDocName(sSQL, "@docKtnNameid", "@KtnName", True)

                ' @Cost is the entered quantity times the item's moving average in @bchid, or 0
                ' with no TStoItmMvg row; for example, 4 at an average of 1.75 gives 7.00.
                sSQL &= " SET @Cost=ISNULL((SELECT SUM( " & decDOQty & " * stoitmMvAvg) FROM TStoItmMvg WHERE stoitmid=@stoitmid and bchid=@bchid),0) " & vbCrLf

                sSQL &= " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid and bchid=@bchid) " & vbCrLf
                Call clsDBExec.SQLGetDocName(sSQL, "@trndtlRcpNameid", "@trndtlRcpName", True)

                sSQL &= " SET @catitmid=(select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid and bchid=@bchid) " & vbCrLf
                sSQL &= " SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid and bchid=@bchid) " & vbCrLf
                ' A missing category becomes an empty name before its doc id is taken.
                sSQL &= " if (@catName is null) BEGIN SET @catName='' END " & vbCrLf
                Call clsDBExec.SQLGetDocName(sSQL, "@catNameid", "@catName", True)

                ' @trndtlLineAmt fills the receipt, plain and GST line amounts alike, while GST
                ' amount and GST percent are 0.
                sSQL += " SET @trndtlLineAmt=(" & decDOAmt & "); " & vbCrLf

                Call mdDBInstString(sFld, sVal, "trndtlDesp1id", "@docid1", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlRcpNameid", "@trndtlRcpNameid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlDesp2id", "@docid2", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlDesp3id", "@docid3", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlIndex", "@trndtlIndex", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trnhdrid", "@trnhdrid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlid", "@trndtlid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlQty", decDOQty, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlTakeAway", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "odrdtlid", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "odrhdrid", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlCost", "@Cost", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "ktnid", "@ktnid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlKtnNameid", "@docKtnNameid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "stoitmid", "@stoitmid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "mnitmid", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "catitmid", "@catitmid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlCatNameid", "@catNameid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlPointPrice", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlCommission", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlPropAddAmt", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlPropMinusAmt", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlPropMinusPercent", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlPrice", mdVal(.Item("storeqdtlUnitAmt")), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlSpCat", enumSpCat.NonItem, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlLineType", enumTrnDtlLineType.LineSto, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlOrderTime", "GetDate()", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlOrderByUserDocid", "@docidCreateUser", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlRdmPoint", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlRdmMbinfid", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlRdmPsvid", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlRcpLineAmt", "@trndtlLineAmt", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlGSTCode", "", sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlGSTPercent", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlGSTInclusive", False, sCrtStkReq, False)

                Call mdDBInstString(sFld, sVal, "trndtlSvcAmt", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlSvcPercent", 0, sCrtStkReq, False)

                Call mdDBInstString(sFld, sVal, "trndtlLineAmt", "@trndtlLineAmt", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlGSTLineAmt", "@trndtlLineAmt", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlGSTAmt", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlUOMDocid", "@docUomid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "trndtlUOMRate", .Item("storeqdtlUomRate"), sCrtStkReq, False)

                Call mdDBInstString(sFld, sVal, "trndtlIsGovTax", 1, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlIsSvcChg", 1, sCrtStkReq, False)

                Call mdDBInstString(sFld, sVal, "bchid", "@bchid", sCrtStkReq, True)

                Call mdDBInstString(sFld, sVal, "trndtlSvcTaxPercent", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "trndtlSvcTaxAmt", 0, sCrtStkReq, False)
                Call mdSqlTSql.mdSQLTransInsert(sSQL, "TTrnDtl", sFld, sVal)

                ' A stock row is written only for a positive item id. It takes -decDOQty, the
                ' quantity in the entered unit, and uses the current moving average as its cost.
                ' It has StoTransType 1 and the item code doc id @docid2 as its remark.
                sSQL &= " if (@stoitmid >0) BEGIN " & vbCrLf
                sSQL &= " SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where bchid=@bchid and stoitmid=@stoitmid),0) " & vbCrLf

                sSQL &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                sSQL &= " VALUES (@StoTransid, " & -decDOQty & ", @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & 1 & ",@docid2,GetDate(),@ktnid,@docUserNameid,@bchid ) " & vbCrLf

                sSQL &= " END  " & vbCrLf

                sFld = ""
                sVal = ""
                sCrtStkReq = ""

                ' The transfer line copy shares @trndtlid and carries the receipt number, built
                ' from @docPrefix and @trnhdrRcpid padded to 8 digits; receipt id 123 gives the
                ' prefix followed by 00000123.
                Call mdDBInstString(sFld, sVal, "dotrndtlid", "@trndtlid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "stoitmid", "@stoitmid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "StoTransid", "@StoTransid", sCrtStkReq, True)
                Call mdDBInstString(sFld, sVal, "dotrndtlIndex", i + 1, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlQty", decDOQty, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlLineAmt", decDOAmt, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlUnitAmt", mdVal(.Item("storeqdtlUnitAmt")), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlItemName", .Item("storeqdtlItemName"), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlGSTCode", "", sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlGSTPercent", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlOrgLineAmt", decDOAmt, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlGSTLineAmt", decDOAmt, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlGSTAmt", 0, sCrtStkReq, False)
                If (.Item("storeqdtlUnitName") Is DBNull.Value) Then
                    Call mdDBInstString(sFld, sVal, "dotrndtlUnitName", "", sCrtStkReq, False)
                Else
                    Call mdDBInstString(sFld, sVal, "dotrndtlUnitName", .Item("storeqdtlUnitName"), sCrtStkReq, False)
                End If
                Call mdDBInstString(sFld, sVal, "dotrndtlUomRate", .Item("storeqdtlUomRate"), sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlIsAccept", 0, sCrtStkReq, False)
                Call mdDBInstString(sFld, sVal, "dotrndtlType", enumTDOTransferType.SalesInvoice, sCrtStkReq, False)
                ' The transfer line is stored under the selected branch, while the receipt rows
                ' use @bchid.
                Call mdDBInstString(sFld, sVal, "bchid", sluBch.EditValue, sCrtStkReq, False)
                Call mdSqlTSql.mdSQLTransInsert(sSQL, "TDOTrnDtl", sFld, sVal)

                ' @TotalCost gathers each line's @Cost for trnhdrCost on the receipt header.
                sSQL &= " SET @TotalCost=(@Cost+@TotalCost) " & vbCrLf

                ' Both ids advance after every issued line, so after the loop @trndtlid is one
                ' past the last id used, which is why the TCommon update stores @trndtlid-1.
                ' Example: starting at 101 with two lines ends at 103 and stores 102.
                sSQL &= " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                sSQL &= " SET @trndtlid=@trndtlid + 1 " & vbCrLf

            End With
        Next

        ' decRnding is what rounding adds to the total: if GetRoundAmt returned 10.00 for 9.98,
        ' decRnding would be 0.02. It is negative when the rounded value is lower.
        decRndAmt = clsCommon.GetRoundAmt(decTotalDOAmt)
        decRnding = decRndAmt - decTotalDOAmt

        sFld = ""
        sVal = ""
        sCrtStkReq = ""

        ' Doc ids for an empty order number and card number, the billing user and the cashier
        ' machine name.
        Call clsDBExec.SQLGetDocName(sSQL, "@docOrderNoid", "", False)
        Call clsDBExec.SQLGetDocName(sSQL, "@docCardNumid", "", False)
        Call clsDBExec.SQLGetDocName(sSQL, "@docBillUserid", glUsrName, False)
        Call clsDBExec.SQLGetDocName(sSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(""), False)

        Call mdDBInstString(sFld, sVal, "trnhdrPointPrice", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrOrderNoDocid", "@docOrderNoid", sCrtStkReq, True)
        ' trnhdrCreateDate is the chosen document date, while trnhdrDateTrans below follows the
        ' server clock.
        Call mdDBInstString(sFld, sVal, "trnhdrCreateDate", dateDocDate.DateTime, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrTotalAmt", decTotalDOAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrRemarks", txtMemo.Text.Trim, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrTaxFee", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrServiceFee", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrServicePercent", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrTaxPercent", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrGrossAmt", decTotalDOAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrRoundAmt", decRndAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrRounding", decRnding, sCrtStkReq, False)

        Call mdDBInstString(sFld, sVal, "trnhdrHide", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrPax", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrMinusAmtBeforeTax", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrMinusAmtAfterTax", 0, sCrtStkReq, False)

        Call mdDBInstString(sFld, sVal, "trnhdrDiscountAmtBeforeTax", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrDiscountAmtAfterTax", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrVoidDate", "null", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrCreateUserDocid", "@docUserNameid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrBillUserDocid", "@docBillUserid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrMachineNameid", "@docMachineNameid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrVoidUserDocid", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrCost", "@TotalCost", sCrtStkReq, True)
        ' The trading date is the server date with the time removed, moved back one day when the
        ' current hour is before @TimeShiftHour. Example: with shift hour 6, a save at 02:30 is
        ' dated the previous day, while one at 08:00 keeps the same day.
        Call mdDBInstString(sFld, sVal, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", sCrtStkReq, True)

        Call mdDBInstString(sFld, sVal, "trnhdrType", enumTrnHdrLineType.HdrLineSales, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrRefNo", txtRefNo.Text.Trim, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrCollectDate", "NULL", sCrtStkReq, True)

        ' The unique key comes from clsUtil.GetRcpUniqueCode, computed on the client when the
        ' batch is built.
        Call mdDBInstString(sFld, sVal, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), sCrtStkReq, False)

        Call mdDBInstString(sFld, sVal, "trnhdrid", "@trnhdrid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrRcpid", "@trnhdrRcpid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "bchid", "@bchid", sCrtStkReq, True)

        Call mdDBInstString(sFld, sVal, "cstid", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrFranchiseId", sluBch.EditValue, sCrtStkReq, False)
        ' The received and change amounts are both set to the rounded total, and the selected
        ' branch is recorded in trnhdrFranchiseId.
        Call mdDBInstString(sFld, sVal, "trnhdrPymRecvAmt", decRndAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrPymChgAmt", decRndAmt, sCrtStkReq, False)

        Call mdDBInstString(sFld, sVal, "trnhdrPymNoDocid", "@docCardNumid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrPymType", enumPymType.Cash, sCrtStkReq, False)

        Call mdDBInstString(sFld, sVal, "trnhdrRcpPrfx", "@docPrefix", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnhdrCstSchType", 0, sCrtStkReq, False)

        Call mdDBInstString(sFld, sVal, "trnhdrDvAddr", "", sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "trnhdrDvMemo", "", sCrtStkReq, False)
        Call mdSqlTSql.mdSQLTransInsert(sSQL, "TTrnHdr", sFld, sVal)

        'TMP PYM 
        sFld = ""
        sVal = ""
        sCrtStkReq = ""
        ' One cash payment for the rounded total is linked to the receipt by @trnhdrid and uses
        ' the @trnpymid read at the start.
        Call mdDBInstString(sFld, sVal, "trnhdrid", "@trnhdrid", "|", True)
        Call mdDBInstString(sFld, sVal, "trnpymid", "@trnpymid", "|", True)
        Call mdDBInstString(sFld, sVal, "trnpymType", enumPymType.Cash, "|", False)
        Call mdDBInstString(sFld, sVal, "pymtypeid", enumPymType.Cash, "|", False)
        Call mdDBInstString(sFld, sVal, "trnpymAmt", decRndAmt, "|", False)
        Call mdDBInstString(sFld, sVal, "trnpymNo", "", "|", False)
        Call mdDBInstString(sFld, sVal, "bchid", "@bchid", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "trnpymCreateDate", "GETDATE()", sCrtStkReq, True)
        Call mdSqlTSql.mdSQLTransInsert(sSQL, "TTrnPym", sFld, sVal)

        sFld = ""
        sVal = ""
        sCrtStkReq = ""
        ' The transfer header is stored under the selected branch, with dotrnhdrBchid set to
        ' gnBchid and type SalesInvoice. It carries the same receipt number as its lines and
        ' repeats the receipt's rounding values.
        Call mdDBInstString(sFld, sVal, "dotrnhdrDocDate", dateDocDate.DateTime, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrCreatedUser", glUsrName, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrMemo", txtMemo.Text.Trim, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrAmt", decTotalDOAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrRefNo", txtRefNo.Text, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrBchid", gnBchid, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "bchid", sluBch.EditValue, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrType", enumTDOTransferType.SalesInvoice, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrDateCreated", "GetDate()", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", sCrtStkReq, True)
        Call mdDBInstString(sFld, sVal, "dotrnhdrGSTAmt", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrRounding", decRnding, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrRoundAmt", decRndAmt, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrGSTInclusive", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrGSTCostInclusive", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrIsAccept", 0, sCrtStkReq, False)
        Call mdDBInstString(sFld, sVal, "dotrnhdrReturnType", 0, sCrtStkReq, False)
        Call mdSqlTSql.mdSQLTransInsert(sSQL, "TDOTrnHdr", sFld, sVal)

        ' The next save continues its header and detail ids from these TCommon values.
        sSQL &= " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & enumCommColumn.commSVRLastTrnHdrid & vbCrLf
        sSQL &= " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & enumCommColumn.commSVRLastTrndtlid & vbCrLf

        sSQL &= " COMMIT TRANSACTION " & vbCrLf
        ' @trnhdrid is the batch result on success; the version and lock checks return strings
        ' instead.
        sSQL &= " Select @trnhdrid " & vbCrLf

        ' A positive Integer is the new receipt id and is offered for printing. A non-positive
        ' Integer or any string is shown as a message, and the method returns False with the
        ' dialog still open.
        nResult = mdSqlComm.mdSQLTransEndRet(sSQL)
        If TypeOf (nResult) Is Integer Then
            If nResult > 0 Then
                PrintInvoice(nResult)
            Else
                MsgBox(nResult, MsgBoxStyle.Exclamation)
                Call mdWait(False)
                Return bRet
            End If
        Else
            MsgBox(nResult, MsgBoxStyle.Exclamation)
            Call mdWait(False)
            Return bRet
        End If

        bRet = True

        Call mdWait(False)

        Return bRet
    End Function

    ''' <summary>
    ''' Offers to print receipt trnhdrid on A4 paper with a preview through clsPrintShare.PrintRcp
    ''' for gnBchid. An id of 0 or a No answer prints nothing.
    ''' </summary>
    Private Sub PrintInvoice(ByVal trnhdrid As Integer)
        If trnhdrid = 0 Then
            Exit Sub
        End If
        If (MsgBox("Print Document?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then
            Exit Sub
        End If
        Call clsPrintShare.PrintRcp(Me, trnhdrid, glUsrName, "", enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, "", enumSendPostchatType.PostchatAndPrint, "")
    End Sub

End Class
