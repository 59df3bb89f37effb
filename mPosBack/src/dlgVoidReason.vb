''' <summary>
''' Shows a single-column pick list in a modal dialog and returns the chosen row's id and text in
''' _idRet and _strRet. The caller must set _FormType before showing the dialog, along with
''' _dtPymType, _lstData or _nCstid as the mode needs, because Load reads them once. InitListStyle
''' configures the grid, and InitListItem then fills _dtList and sizes the form. OK or Enter closes
''' with DialogResult.OK, while btDelRow closes with Cancel and leaves the return fields unchanged.
''' </summary>
Public Class dlgVoidReason
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing table for the grid. It has no columns until InitListItem adds id and Msg during
    ''' Load.
    ''' </summary>
    Private _dtList As DataTable = New DataTable("List")
    ''' <summary>
    ''' Set on OK from the selected row. Depending on _FormType it is a reason or date index, a
    ''' pymtypeid, or a position in _lstData.
    ''' </summary>
    Public _idRet As Integer
    Public _strRet As String
    Public _dtPymType As DataTable
    Public _lstData As List(Of String)
    Public _nCstid As Integer
    ''' <summary>
    ''' Chooses which rows InitListItem builds. TypeNon matches no branch, so the grid stays empty.
    ''' </summary>
    Public _FormType As enumFormType = enumFormType.TypeNon

    Public Enum enumFormType
        TypeNon = 0
        TypeVoid = 1
        TypeDate = 2
        TypePymType = 3
        TypeBillUserName = 4
        TypeHoldBill = 5
    End Enum
    Public Enum enumDate
        DateToday = 0
        DateYesterday = 1
        DateBeforeYesterday = 2
        DateThisMonth = 3
    End Enum
    ''' <summary>
    ''' Maps enumDate to a label, and any other value gives an empty string. TypeDate rows use the
    ''' enum's numeric value as their id.
    ''' </summary>
    Public Function GetDateName(ByVal DateType As enumDate) As String
        If DateType = enumDate.DateToday Then
            Return "Today"
        ElseIf DateType = enumDate.DateYesterday Then
            Return "Yestrerday"
        ElseIf DateType = enumDate.DateBeforeYesterday Then
            Return "Before Yesterday"
        ElseIf DateType = enumDate.DateThisMonth Then
            Return "This Month"
        End If

        Return ""
    End Function

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DoPaint(Me, sender, e)
    End Sub

    Private Sub btDelRow_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDelRow.ClickButtonArea
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgVoidReason_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgVoidReason))
        Call InitListStyle(dgLV)
        Call InitListItem()
        Return
    End Sub

    Private Sub InitListStyle(ByVal dgLV As System.Windows.Forms.DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False

        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = True

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        dgLV.RowTemplate.MinimumHeight = 40

        dgLV.ColumnHeadersVisible = False
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.Font = New System.Drawing.Font(gszFontName, 10, FontStyle.Regular, GraphicsUnit.Point)
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single

        Return
    End Sub

    Private Sub InitListItem()

        ' The view blocks new rows, and the columns added after it is created still show through
        ' it once bound. Adding the same columns a second time would fail, so this must run only
        ' once per form.
        Dim dvLV As DataView = _
            New DataView(_dtList)
        _dtList.Columns.Add("id", Type.GetType("System.Int32"))
        _dtList.Columns.Add("Msg", Type.GetType("System.String"))
        dvLV.AllowNew = False

        dgLV.DataSource = dvLV

        dgLV.Columns("id").Visible = False
        dgLV.Columns("Msg").ReadOnly = True
        Call LVAutoColumn(dgLV)

        If _FormType = enumFormType.TypeVoid Then

            For i = 0 To 9
                Dim dr = _dtList.NewRow
                dr("id") = i
                dr("Msg") = mdGetVoidReasonName(i)
                _dtList.Rows.Add(dr)
            Next

            ' Ten reasons with ids 0 to 9. With MinimumHeight 40, the grid is 40*10 = 400 pixels
            ' and the form is 430.
            Me.Height = (dgLV.RowTemplate.MinimumHeight * 10) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * 10)

        ElseIf _FormType = enumFormType.TypeDate Then

            For i = 0 To 3
                Dim dr = _dtList.NewRow
                dr("id") = i
                dr("Msg") = GetDateName(i)
                _dtList.Rows.Add(dr)
            Next

            ' Four rows give a 160-pixel grid and a 190-pixel form.
            Me.Height = (dgLV.RowTemplate.MinimumHeight * 4) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * 4)
        ElseIf _FormType = enumFormType.TypePymType Then

            Dim intRowCount As Integer = 0
            For i = 0 To _dtPymType.Rows.Count - 1
                ' Inactive payment types are skipped, so the id is the table's pymtypeid rather
                ' than a position.
                If _dtPymType.Rows(i)("pymtypeActive") = False Then
                    Continue For
                End If
                intRowCount += 1
                Dim dr = _dtList.NewRow
                dr("id") = _dtPymType.Rows(i)("pymtypeid")
                dr("Msg") = _dtPymType.Rows(i)("pymtypeName")
                _dtList.Rows.Add(dr)
            Next
            ' The scroll bar appears only past ten rows. The height is then set for exactly ten
            ' rows whatever the count, so five items leave empty space in the 400-pixel grid and
            ' fifteen items scroll.
            If intRowCount > 10 Then
                dgLV.ScrollBars = ScrollBars.Vertical
            End If
            intRowCount = 10
            Me.Height = (dgLV.RowTemplate.MinimumHeight * intRowCount) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * intRowCount)


        ElseIf _FormType = enumFormType.TypeBillUserName Then

            Dim intRowCount As Integer = 0
            ' Each id is the item's index in _lstData, so _idRet indexes back into the caller's
            ' list. Sizing follows the payment type case.
            For i = 0 To _lstData.Count - 1
                intRowCount += 1
                Dim dr = _dtList.NewRow
                dr("id") = i
                dr("Msg") = _lstData.Item(i)
                _dtList.Rows.Add(dr)
            Next
            If intRowCount > 10 Then
                dgLV.ScrollBars = ScrollBars.Vertical
            End If
            intRowCount = 10
            Me.Height = (dgLV.RowTemplate.MinimumHeight * intRowCount) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * intRowCount)

        ElseIf _FormType = enumFormType.TypeHoldBill Then

            Dim intRowCount As Integer = 0
            ' Fill and sizing are the same as in the user-name branch.
            For i = 0 To _lstData.Count - 1
                intRowCount += 1
                Dim dr = _dtList.NewRow
                dr("id") = i
                dr("Msg") = _lstData.Item(i)
                _dtList.Rows.Add(dr)
            Next
            If intRowCount > 10 Then
                dgLV.ScrollBars = ScrollBars.Vertical
            End If
            intRowCount = 10
            Me.Height = (dgLV.RowTemplate.MinimumHeight * intRowCount) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * intRowCount)

        End If

    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea

        ' OK does nothing unless a row is selected, and SelectedRows(0) is that single row
        ' because MultiSelect is off.
        If dgLV.SelectedRows.Count = 0 Then
            Return
        End If
        Me._idRet = dgLV.SelectedRows(0).Cells("id").Value
        Me._strRet = dgLV.SelectedRows(0).Cells("Msg").Value

        ' Only a payment type row can carry -1, because every other mode numbers its rows from 0.
        ' Choosing that row first opens dlgDepositSel modally for _nCstid. This dialog still
        ' closes with OK whatever the inner dialog returns.
        If Me._idRet = -1 Then
            Dim f = New dlgDepositSel
            f._nCstid = _nCstid
            f.ShowDialog(Me)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub dgLV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgLV.KeyDown


        If e.KeyCode = Keys.Enter Then

            ' Marks Enter as handled, then routes it through the OK button. A keyboard confirm
            ' therefore gets the same selection check and return path as a click.
            e.SuppressKeyPress = True
            btOK.PerformClick()
        End If

    End Sub

End Class
