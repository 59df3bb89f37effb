' Shows a dialog listing e-orders fetched through clsApiSvc, with a header grid and a detail grid
' for the selected header. Load sets up the schemas of the two bound DataTables, reads the
' reminder minutes from the merchant config and restores both filter combos from the registry. It
' then sets _bInit and does the first refresh. DispDetail_TransHdr fetches headers and all detail
' lines in one call, derives date and tick columns, sorts, refills lcdtList and caches every
' detail line in _dtFullDtl, so a change of selection only filters that cache into _dtDtl. Buttons
' set a date on the selected order, print it, or close with OK after re-checking it, and the timer
' and combos repeat the refresh.
Imports System.Threading


Public Class dlgEOrder_TransList
    ''' <summary>
    ''' Header rows behind dgLVHdr through a DataView. A refresh clears it and merges into it, never
    ''' replaces it, so the grid binding stays valid.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Every detail line from the last fetch, across all headers. It is created on the first
    ''' refresh as a schema clone of _dtDtl.
    ''' </summary>
    Public _dtFullDtl As DataTable
    ''' <summary>
    ''' Detail lines of the selected header only, bound to dgLVDtl and refilled from _dtFullDtl on
    ''' each selection change.
    ''' </summary>
    Public _dtDtl As New DataTable
    ''' <summary>
    ''' Stays False until Load finishes, so the combo and selection handlers fired while the form is
    ''' built return early instead of refreshing or reading tables not yet filled.
    ''' </summary>
    Private _bInit As Boolean = False
    Private _lLastHdrId As Long = 0
    ''' <summary>
    ''' How many minutes before the schedule date a row turns yellow. It stays 15 unless the
    ''' merchant config returns a value.
    ''' </summary>
    Private _nReminderMinutes As Integer = 15
    ''' <summary>
    ''' Its token is handed to each DoOrderList call and cancelled only when Exit is clicked.
    ''' </summary>
    Private _cancel As New CancellationTokenSource

    Private Sub dlgOrder_RptTransList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        InitListStyle(dgLVHdr)
        InitListStyle(dgLVDtl)

        InitListItem_Trans()
        InitListItem_Dtl_Trans()

        ' Only row 0 of the "ListOfMcht" table is read. When the call returns Nothing, the default
        ' reminder minutes are kept.
        Dim rsRet As DataSet = clsApiSvc.GetMchtConfig(gszEOderMchtCode)
        If rsRet IsNot Nothing Then
            _nReminderMinutes = rsRet.Tables("ListOfMcht").Rows(0)("ub")
        End If
        cbSchedule.Items.AddRange(New Object() {"ALL", "Dine In", "Take Away", "Delivery"})
        ' The saved index defaults to "0" (ALL). Setting it raises SelectedIndexChanged, which
        ' does nothing here because _bInit is still False.
        cbSchedule.SelectedIndex = mdRegGetString("LastEorderListSchedule", "0")
        cbSchType.Items.AddRange(New Object() {"Schedule Date", "Create Date", "Read Date"})
        cbSchType.SelectedIndex = mdRegGetString("LastEorderListSchType", "0")

        btRedeem.Visible = False
        btRefund.Visible = False

        clsLV.LVAutoColumn(dgLVHdr)
        clsLV.LVAutoColumn(dgLVDtl)

        ' Only from here on do the combo and selection handlers act, so the one load in the next
        ' line is the first fetch.
        _bInit = True

        DispDetail_TransHdr()
    End Sub

    Private Sub InitListStyle(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.AllowUserToResizeColumns = False
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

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
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.AlternatingRowsDefaultCellStyle.ForeColor = Color.Black

        dgLV.RowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.ForeColor = Color.Black

        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.BackgroundColor = Color.FloralWhite
    End Sub

    Private Sub InitListItem_Trans()
        Dim newCellStyle As DataGridViewCellStyle
        ' The view wraps lcdtList before its columns exist. Binding it below makes the grid
        ' generate one column per DataColumn, named like it, which is why the columns can then be
        ' hidden and styled by those names.
        Dim dv As New DataView(lcdtList)

        lcdtList.Columns.Add("ld", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("SchdDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("mx", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("CreateDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("NewOrderTick", Type.GetType("System.String"))
        lcdtList.Columns.Add("lz", Type.GetType("System.String"))
        lcdtList.Columns.Add("ReadDateTick", Type.GetType("System.String"))
        lcdtList.Columns.Add("gt", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("ReadDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("mw", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("SchdType", Type.GetType("System.String"))
        lcdtList.Columns.Add("ez", Type.GetType("System.String"))
        lcdtList.Columns.Add("ly", Type.GetType("System.String"))
        lcdtList.Columns.Add("y", Type.GetType("System.String"))
        lcdtList.Columns.Add("ot", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("dy", Type.GetType("System.String"))
        lcdtList.Columns.Add("en", Type.GetType("System.String"))
        lcdtList.Columns.Add("lf", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("oj", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("lh", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("li", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("lj", Type.GetType("System.String"))
        lcdtList.Columns.Add("ma", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("oa", Type.GetType("System.String"))
        lcdtList.Columns.Add("m", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("rs", Type.GetType("System.Decimal"))

        dv.AllowNew = False
        dgLVHdr.DataSource = dv
        dgLVHdr.AutoGenerateColumns = False

        ' For these retail startup types the lz column, headed "Table", is hidden as well.
        If gStartUpType = enumStartUpType.POS_RetailBarcode _
            OrElse gStartUpType = enumStartUpType.POS_Retail _
            OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory _
            OrElse gStartUpType = enumStartUpType.POS_Eyewear _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory _
            Then
            dgLVHdr.Columns("lz").Visible = False
        End If
        dgLVHdr.Columns("mw").Visible = False
        dgLVHdr.Columns("ld").Visible = False
        dgLVHdr.Columns("lf").Visible = False
        dgLVHdr.Columns("li").Visible = False
        dgLVHdr.Columns("lj").Visible = False
        dgLVHdr.Columns("ma").Visible = False
        dgLVHdr.Columns("mx").Visible = False
        dgLVHdr.Columns("gt").Visible = False
        dgLVHdr.Columns("ez").Visible = False
        dgLVHdr.Columns("ly").Visible = False
        dgLVHdr.Columns("y").Visible = False
        dgLVHdr.Columns("ot").Visible = False
        dgLVHdr.Columns("dy").Visible = False
        dgLVHdr.Columns("en").Visible = False
        dgLVHdr.Columns("oa").Visible = False
        dgLVHdr.Columns("ReadDate").Visible = False
        dgLVHdr.Columns("m").Visible = False
        dgLVHdr.Columns("rs").Visible = False

        ' When the column has no font of its own, the grid font is cloned so that its size and
        ' unit can be copied. The new style is built from a copy with a bold Wingdings 2 font, and
        ' DispDetail_TransHdr fills the cells with "P" or "".
        newCellStyle = dgLVHdr.Columns("NewOrderTick").DefaultCellStyle
        If newCellStyle.Font Is Nothing Then
            newCellStyle.Font = dgLVHdr.Font.Clone()
        End If
        Dim newFont As New Font("Wingdings 2", newCellStyle.Font.Size, FontStyle.Bold, newCellStyle.Font.Unit)
        newCellStyle = New DataGridViewCellStyle(dgLVHdr.Columns("NewOrderTick").DefaultCellStyle)
        newCellStyle.Font = newFont
        newCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVHdr.Columns("NewOrderTick").DefaultCellStyle = newCellStyle
        dgLVHdr.Columns("NewOrderTick").HeaderText = "New Order"
        dgLVHdr.Columns("NewOrderTick").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        newCellStyle = dgLVHdr.Columns("ReadDateTick").DefaultCellStyle
        If newCellStyle.Font Is Nothing Then
            newCellStyle.Font = dgLVHdr.Font.Clone()
        End If
        newFont = New Font("Wingdings 2", newCellStyle.Font.Size, FontStyle.Bold, newCellStyle.Font.Unit)
        newCellStyle = New DataGridViewCellStyle(dgLVHdr.Columns("ReadDateTick").DefaultCellStyle)
        newCellStyle.Font = newFont
        newCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVHdr.Columns("ReadDateTick").DefaultCellStyle = newCellStyle
        dgLVHdr.Columns("ReadDateTick").HeaderText = "Read"
        dgLVHdr.Columns("ReadDateTick").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLVHdr.Columns("lz").HeaderText = "Table"
        dgLVHdr.Columns("ez").HeaderText = "Name"
        dgLVHdr.Columns("SchdDate").HeaderText = "Schedule Date"
        dgLVHdr.Columns("SchdDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLVHdr.Columns("SchdDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' SchdDate and CreateDate share gszDateTimeShortFormat, the same format the detail text
        ' boxes use.
        dgLVHdr.Columns("SchdDate").DefaultCellStyle.Format = gszDateTimeShortFormat

        dgLVHdr.Columns("CreateDate").HeaderText = "Create Date"
        dgLVHdr.Columns("CreateDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLVHdr.Columns("CreateDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLVHdr.Columns("CreateDate").DefaultCellStyle.Format = gszDateTimeShortFormat

        dgLVHdr.Columns("SchdType").HeaderText = "Type"
        dgLVHdr.Columns("oj").HeaderText = "Round Amt"
        dgLVHdr.Columns("oj").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVHdr.Columns("oj").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The format puts in thousands separators and two decimals with a leading minus, e.g.
        ' 1234.5 shows "1,234.50" and -3 shows "-3.00".
        dgLVHdr.Columns("oj").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLVHdr.Columns("lh").HeaderText = "Paid Amt"
        dgLVHdr.Columns("lh").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVHdr.Columns("lh").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVHdr.Columns("lh").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
    End Sub

    Private Sub InitListItem_Dtl_Trans()
        Dim dv As New DataView(_dtDtl)

        _dtDtl.Columns.Add("lk", Type.GetType("System.Int64"))
        _dtDtl.Columns.Add("lf", Type.GetType("System.Int64"))
        _dtDtl.Columns.Add("kt", Type.GetType("System.Int64"))
        _dtDtl.Columns.Add("ky", Type.GetType("System.Int64"))
        _dtDtl.Columns.Add("fk", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("ll", Type.GetType("System.String"))
        _dtDtl.Columns.Add("lm", Type.GetType("System.String"))
        _dtDtl.Columns.Add("Desp2", Type.GetType("System.String"))
        _dtDtl.Columns.Add("ln", Type.GetType("System.String"))
        _dtDtl.Columns.Add("lo", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("lp", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("lq", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("lr", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("ls", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("lt", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("lu", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("lv", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("kz", Type.GetType("System.String"))
        _dtDtl.Columns.Add("ss", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("sr", Type.GetType("System.Int32"))
        _dtDtl.Columns.Add("oe", Type.GetType("System.Decimal"))
        _dtDtl.Columns.Add("ow", Type.GetType("System.String"))
        _dtDtl.Columns.Add("od", Type.GetType("System.Decimal"))

        ' Detail columns come from this schema in the same way. Each column not hidden below stays
        ' visible with its name as header unless it gets a header text.
        dv.AllowNew = True
        dgLVDtl.DataSource = dv
        dgLVDtl.AutoGenerateColumns = False

        dgLVDtl.Columns("lk").Visible = False
        dgLVDtl.Columns("lf").Visible = False

        dgLVDtl.Columns("kt").Visible = False
        dgLVDtl.Columns("ky").Visible = False

        dgLVDtl.Columns("lq").Visible = False
        dgLVDtl.Columns("lr").Visible = False
        dgLVDtl.Columns("ls").Visible = False
        dgLVDtl.Columns("lu").Visible = False
        dgLVDtl.Columns("lv").Visible = False
        dgLVDtl.Columns("kz").Visible = False
        dgLVDtl.Columns("lm").Visible = False

        dgLVDtl.Columns("ss").Visible = False
        dgLVDtl.Columns("sr").Visible = False
        dgLVDtl.Columns("oe").Visible = False
        dgLVDtl.Columns("ow").Visible = False
        dgLVDtl.Columns("od").Visible = False


        ' Headers of the visible detail columns come from mdGetLangString under this form's name.
        dgLVDtl.Columns("fk").HeaderText = mdGetLangString(Me.Name, "Index", "Index")
        dgLVDtl.Columns("ll").HeaderText = mdGetLangString(Me.Name, "Desp1", "Desp 1")
        dgLVDtl.Columns("Desp2").HeaderText = mdGetLangString(Me.Name, "Desp2", "Desp 2")
        dgLVDtl.Columns("ln").HeaderText = mdGetLangString(Me.Name, "Desp3", "Desp 3")
        dgLVDtl.Columns("lo").HeaderText = mdGetLangString(Me.Name, "Qty", "Qty")
        dgLVDtl.Columns("lo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("lo").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Up to four decimals and none when the quantity is whole, e.g. 2 shows "2" and 1.25 shows
        ' "1.25".
        dgLVDtl.Columns("lo").DefaultCellStyle.Format = "##0.####"

        dgLVDtl.Columns("lp").HeaderText = mdGetLangString(Me.Name, "Price", "Price")
        dgLVDtl.Columns("lp").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("lp").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("lp").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"

        dgLVDtl.Columns("lt").HeaderText = mdGetLangString(Me.Name, "Line Amt", "Line Amt")
        dgLVDtl.Columns("lt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("lt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDtl.Columns("lt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
    End Sub

    Private Sub dgLVHdr_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgLVHdr.RowPostPaint
        ' Row colours are set after each paint from the bound cell values, so they follow the data
        ' after every refresh or timer tick.
        If e.RowIndex < dgLVHdr.RowCount Then
            With dgLVHdr.Rows(e.RowIndex)
                ' The order of checks sets precedence. A row with ma above zero is light green
                ' whatever its dates are. Only then does a missing SchdDate give the default
                ' colour, and only then do the schedule checks apply.
                If .Cells("ma").Value IsNot DBNull.Value AndAlso mdVal(.Cells("ma").Value) > 0 Then
                    .DefaultCellStyle.BackColor = Color.LightGreen
                ElseIf .Cells("SchdDate").Value Is DBNull.Value Then
                    .DefaultCellStyle.BackColor = Control.DefaultBackColor
                ElseIf CDate(.Cells("SchdDate").Value) < Now Then
                    .DefaultCellStyle.BackColor = Color.Salmon
                ElseIf DateAdd(DateInterval.Minute, -_nReminderMinutes, CDate(.Cells("SchdDate").Value)) < Now Then
                    .DefaultCellStyle.BackColor = Color.Yellow
                ' Rows scheduled outside the window with no ReadDate are NavajoWhite. Read ones
                ' get the default colour.
                ElseIf .Cells("ReadDate").Value Is DBNull.Value Then
                    .DefaultCellStyle.BackColor = Color.NavajoWhite
                Else
                    .DefaultCellStyle.BackColor = Control.DefaultBackColor
                End If
            End With
        End If
    End Sub

    Private Sub dgLVHdr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLVHdr.SelectionChanged
        DispDetail_TransDtl()
    End Sub

    Private Sub btSendToOrder_ClickButtonArea( _
     ByVal Sender As Object, _
     ByVal e As System.Windows.Forms.MouseEventArgs) _
     Handles btSendToOrder.ClickButtonArea
        ' Every action on the selected order first needs a selected header row.
        If dgLVHdr.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        Try
            ' The order is fetched again by its lf value, with no date or schedule filters, so the
            ' checks below use the server's current state and not the grid's copy. Only the first
            ' returned row is looked at.
            Dim rsRet As DataSet = clsApiSvc.GetOrderList(dgLVHdr.SelectedRows(0).Cells("lf").Value, 0, 0, enumEOrder_TranHdrSchType.ScheduleDate, enumEOrder_SchdType.Non)
            If rsRet.Tables(0).Rows.Count = 0 Then
                dlgMsgBox.ShowMsg(Me, "Order Not Found.", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' An order whose lx is above zero is refused as finished before the ma check runs.
            If mdVal(rsRet.Tables(0).Rows(0)("lx")) > 0 Then
                dlgMsgBox.ShowMsg(Me, "Order Finished", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If rsRet.Tables(0).Rows(0)("ma") IsNot DBNull.Value AndAlso rsRet.Tables(0).Rows(0)("ma") > 0 Then
                dlgMsgBox.ShowMsg(Me, "Already Send To Order", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' Closing with OK is the only path that returns a positive result. Every failed check
            ' or error leaves the dialog open.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            clsCommon.LogException("btSendToOrder.Error : ", ex)
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btExit_ClickButtonArea( _
     ByVal Sender As Object, _
     ByVal e As System.Windows.Forms.MouseEventArgs) _
     Handles btExit.ClickButtonArea

        ' Cancels the token handed to DoOrderList before the dialog closes with Cancel.
        _cancel.Cancel()
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cbSchType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSchType.SelectedIndexChanged
        If Not _bInit Then
            Exit Sub
        End If

        ' The chosen index is saved so that the next opening of the dialog restores it in Load,
        ' and the list is then fetched again with the new value.
        mdRegSetString("LastEorderListSchType", cbSchType.SelectedIndex)
        DispDetail_TransHdr()
    End Sub

    Private Sub btRead_ClickButtonArea( _
     ByVal Sender As Object, _
     ByVal e As System.Windows.Forms.MouseEventArgs) _
     Handles btRead.ClickButtonArea, btDelete.ClickButtonArea, btRedeem.ClickButtonArea, btRefund.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        Dim setType As enumEOrder_SetTransDate
        Dim szConfirmationMsg As String = ""
        ' Read, Delete, Refund and Redeem share this handler. The sender picks the date type sent
        ' to the API and the confirmation text.
        If Sender.Equals(btRead) Then
            setType = enumEOrder_SetTransDate.ReadDate
            szConfirmationMsg = "Are you sure to set Read Date?"
        ElseIf Sender.Equals(btDelete) Then
            setType = enumEOrder_SetTransDate.DeleteDate
            szConfirmationMsg = "Are you sure to Delete this transaction?"
        ElseIf Sender.Equals(btRefund) Then
            setType = enumEOrder_SetTransDate.RefundDate
            szConfirmationMsg = "Are you sure to Refund this transaction?"
        ElseIf Sender.Equals(btRedeem) Then
            setType = enumEOrder_SetTransDate.EndDate
            szConfirmationMsg = "Are you sure to Redeem this transaction?"
        End If

        ' Nothing is sent unless the user answers Yes.
        If dlgMsgBox.ShowMsg(Me, szConfirmationMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Try
            ' The list only changes when SetTrnHdrDate returns True. A False result leaves the
            ' grid as it was, with no message.
            If clsApiSvc.SetTrnHdrDate(dgLVHdr.SelectedRows(0).Cells("lf").Value, setType) Then
                If Sender.Equals(btRead) Then
                    ' After Read the whole list is fetched again, so the Read tick, the row colour
                    ' and the sort order come from the server.
                    DispDetail_TransHdr()
                Else
                    ' The other actions remove the row locally. Delete only marks the row Deleted,
                    ' and AcceptChanges then drops it from lcdtList and so from the grid.
                    DirectCast(dgLVHdr.SelectedRows(0).DataBoundItem, DataRowView).Row.Delete()
                    lcdtList.AcceptChanges()
                End If
                ' Called after every successful date change, whichever button was used.
                clsApiSvc.HasNewOrder()
            End If

        Catch ex As Exception
            dlgMsgBox.ShowMsg(Me, "Error : " & ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub tmRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmRefresh.Tick
        ' Stopping the timer during the refresh makes the next interval count from the end of the
        ' fetch and not from its start.
        tmRefresh.Stop()
        DispDetail_TransHdr()
        tmRefresh.Start()
    End Sub

    Public Sub PlaySystemSound()
        ' The sound plays in the background, so the call returns at once. It is public, so other
        ' code can call it.
        My.Computer.Audio.Play(My.Resources.recv_msg, AudioPlayMode.Background)
    End Sub

    Private Sub DispDetail_TransHdr()
        Dim szSchedOrderBy As String = ""
        ' Each type index sorts by its own date column, and "NewOrderTick desc" comes first in all
        ' three. As "P" sorts above "", rows whose ma is zero are listed before the others, each
        ' group ordered by date.
        If cbSchType.SelectedIndex = 0 Then
            szSchedOrderBy = "NewOrderTick desc, SchdDate"
        ElseIf cbSchType.SelectedIndex = 1 Then
            szSchedOrderBy = "NewOrderTick desc, CreateDate"
        ElseIf cbSchType.SelectedIndex = 2 Then
            szSchedOrderBy = "NewOrderTick desc, ReadDate"
        End If

        Dim clsSvc As New clsApiSvc
        ' The two combo indexes are passed as they are, with the cancellation token. The result is
        ' read from _objRet on the service object after the call.
        clsSvc.DoOrderList(0, 0, 0, cbSchType.SelectedIndex, cbSchedule.SelectedIndex, _cancel.Token)

        Dim rsRet As DataSet = clsSvc._objRet
        ' With no result the current list, detail and total are left unchanged.
        If rsRet Is Nothing Then
            Exit Sub
        End If


        Dim nFocuseIndex As Integer = -1
        If dgLVHdr.CurrentRow IsNot Nothing Then
            nFocuseIndex = dgLVHdr.CurrentRow.Index
        End If

        ' On the first call the cache is created from the schema of _dtDtl, and on later calls it
        ' is emptied. Merging table 1 with MissingSchemaAction.Ignore keeps only the columns that
        ' _dtDtl defines.
        If _dtFullDtl Is Nothing Then
            _dtFullDtl = _dtDtl.Clone
        Else
            _dtFullDtl.Clear()
        End If
        _dtFullDtl.Merge(rsRet.Tables(1), True, MissingSchemaAction.Ignore)

        Dim dt As DataTable
        Dim dr As DataRow
        Dim i As Integer

        ' Table 0 is merged into a clone of lcdtList, so only the columns defined there survive
        ' and the derived columns are filled in outside the bound table.
        dt = lcdtList.Clone()
        dt.Merge(rsRet.Tables(0), False, MissingSchemaAction.Ignore)
        For i = 0 To dt.Rows.Count - 1
            dr = dt.Rows(i)

            ' When ld is zero the schedule date falls back to the mx value, converted with the
            ' True flag, the same way CreateDate is. Otherwise ld is converted with the False
            ' flag.
            dr("SchdDate") = If(dr("ld") = 0, mdConvertLongToDate(dr("mx"), True), mdConvertLongToDate(dr("ld"), False))
            dr("CreateDate") = mdConvertLongToDate(dr("mx"), True)
            dr("ReadDate") = mdConvertLongToDate(dr("gt"), True)
            dr("SchdType") = mdGetSchdType(dr("mw"))
            ' The tick columns hold "P" or "". Read gets "P" when a ReadDate was derived, and New
            ' Order gets "P" when ma is zero.
            dr("ReadDateTick") = If(dr("ReadDate") Is DBNull.Value, "", "P")
            dr("NewOrderTick") = If(mdVal(dr("ma")) = 0, "P", "")
        Next

        ' Sorting through the view and copying with ToTable stores the rows in sorted order. The
        ' DataView bound to the grid has no sort of its own, so it shows them in that order.
        dt.DefaultView.Sort = szSchedOrderBy
        lcdtList.Clear()
        lcdtList.Merge(dt.DefaultView.ToTable, False, MissingSchemaAction.Ignore)

        ' The total is the sum of oj over all loaded rows, passed through mdVal before formatting,
        ' because Compute returns DBNull when the table is empty.
        txtHdrTotal.Text = Format(mdVal(lcdtList.Compute("SUM(oj)", "")), "#,##0.00;-#,##0.00")
        ' The detail pane is rebuilt after the header rows are replaced, because the selection may
        ' now point at a different order.
        DispDetail_TransDtl()

        clsLV.LVAutoColumn(dgLVHdr)
    End Sub

    Private Sub DispDetail_TransDtl()
        ' The grid raises SelectionChanged while it is being bound in Load, before _dtFullDtl
        ' exists, so those calls stop here.
        If Not _bInit Then
            Exit Sub
        End If
        If dgLVHdr.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        _dtDtl.Clear()
        ' Detail lines are matched to the header by their lf value and copied out of the cache, so
        ' no API call is made when the selection changes.
        _dtDtl.Merge(_dtFullDtl.Select("lf=" & dgLVHdr.SelectedRows(0).Cells("lf").Value).CopyToDataTable)

        For Each row In _dtDtl.Rows
            ' Desp2 is built from the lm value with the comma list type. AcceptChanges then marks
            ' these computed rows as unchanged.
            row("Desp2") = clsCommon.PropCodeToView(row("lm"), enumPropListType.Comma)
        Next
        _dtDtl.AcceptChanges()

        txtOdrDate.Text = If(dgLVHdr.SelectedRows(0).Cells("CreateDate").Value Is DBNull.Value, "", Format(dgLVHdr.SelectedRows(0).Cells("CreateDate").Value, gszDateTimeShortFormat))
        txtOdrRef.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("oa").Value)
        txtSchdDate.Text = If(dgLVHdr.SelectedRows(0).Cells("SchdDate").Value Is DBNull.Value, "", Format(dgLVHdr.SelectedRows(0).Cells("SchdDate").Value, gszDateTimeShortFormat))
        txtSchdType.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("SchdType").Value)
        txtName.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("ez").Value)
        txtEmail.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("ly").Value)
        txtTelNo.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("y").Value)
        ' A pax value of zero shows as blank.
        txtPax.Text = If(mdVal(dgLVHdr.SelectedRows(0).Cells("ot").Value) = 0, "", dgLVHdr.SelectedRows(0).Cells("ot").Value)
        txtMemo.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("dy").Value)
        txtDvAddr.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("en").Value)
        txtRoundAmt.Text = Format(dgLVHdr.SelectedRows(0).Cells("oj").Value, "#,##0.00;-#,##0.00")
        txtPaidAmt.Text = Format(dgLVHdr.SelectedRows(0).Cells("lh").Value, "#,##0.00;-#,##0.00")
        txtTableNo.Text = mdStr(dgLVHdr.SelectedRows(0).Cells("lz").Value)
        txtReadDate.Text = If(dgLVHdr.SelectedRows(0).Cells("ReadDate").Value Is DBNull.Value, "", Format(dgLVHdr.SelectedRows(0).Cells("ReadDate").Value, gszDateTimeShortFormat))

        clsLV.LVAutoColumn(dgLVDtl)
    End Sub

    Private Sub btRefresh_ClickButtonArea( _
     ByVal Sender As Object, _
     ByVal e As System.Windows.Forms.MouseEventArgs) _
     Handles btRefresh.ClickButtonArea
        DispDetail_TransHdr()
    End Sub

    Private Sub btPrintOrderList_ClickButtonArea( _
     ByVal Sender As Object, _
     ByVal e As MouseEventArgs) _
     Handles btPrintOrderList.ClickButtonArea
        If dgLVHdr.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' Printing only needs the lf value of the selected header. The dialog stays open
        ' afterwards.
        clsPrintShare.PrintEOrder_OrderList(dgLVHdr.SelectedRows(0).Cells("lf").Value)
    End Sub

    Private Sub cbSchedule_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSchedule.SelectedIndexChanged
        If Not _bInit Then
            Exit Sub
        End If

        ' The saved index is restored in Load, and the list is fetched again for the new schedule
        ' filter.
        mdRegSetString("LastEorderListSchedule", cbSchedule.SelectedIndex)
        DispDetail_TransHdr()
    End Sub
End Class
