''' <summary>
''' A modal picker that lists one set of choices in a single grid, chosen by _FormType: ten void
''' reasons, four date ranges, or the active rows of the caller-supplied _dtPymType table. On Load
''' the form applies culture and grid styling, then InitListItem binds a two-column table (hidden
''' id, visible text) and sizes the form to the row count. OK copies the selected row's id into
''' _idRet and returns DialogResult.OK; the other button returns Cancel. _FormType, and _dtPymType
''' for payment types, must be set before the form loads, because InitListItem reads them then.
''' </summary>
Public Class dlgSelUserName
    Enum enumFormType
        TypeNon
        TypeVoid
        TypeDate
        TypePymType
    End Enum
    Enum enumDate
        DateToday
        DateYesterday
        DateBeforeYesterday
        DateThisMonth
    End Enum
    ''' <summary>
    ''' Columns are added to this table in InitListItem, so that routine must run only once per form
    ''' instance; adding the same column names again would throw.
    ''' </summary>
    Dim _dtList As New DataTable("List")
    ''' <summary>
    ''' Set only when OK is pressed with a row selected. It is the row index for void reasons (0-9)
    ''' and dates (0-3, in enumDate order), and the pymtypeid for payment types.
    ''' </summary>
    Public _idRet As Integer
    Public _dtPymType As DataTable
    Public _FormType As enumFormType = enumFormType.TypeNon
    ''' <summary>
    ''' Any value outside the four members returns an empty string.
    ''' </summary>
    Function GetDateName(DateType As enumDate) As String
        If DateType = enumDate.DateToday Then
            GetDateName = "Today"
        ElseIf DateType = enumDate.DateYesterday Then
            GetDateName = "Yestrerday"
        ElseIf DateType = enumDate.DateBeforeYesterday Then
            GetDateName = "Before Yesterday"
        ElseIf DateType = enumDate.DateThisMonth Then
            GetDateName = "This Month"
        Else
            GetDateName = ""
        End If
    End Function
    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btDelRow_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btDelRow.ClickButtonArea
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgVoidReason_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Styling is applied before InitListItem binds data, so the row template height is already
        ' 40 when the form height is computed.
        Call mdChgCulture(Me, GetType(dlgSelUserName))
        Call InitListStyle(dgLV)
        Call InitListItem()
    End Sub

    Private Sub InitListStyle(dgLV As DataGridView)
        With dgLV
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AllowUserToResizeRows = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ShowCellToolTips = False
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .ReadOnly = False
            .RowTemplate.MinimumHeight = 40
            .ColumnHeadersVisible = False
            ' With scroll bars off, every row must fit, which is why InitListItem sizes the grid
            ' to exactly the row count.
            .ScrollBars = ScrollBars.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .Font = New Font(gszFontName, 10, FontStyle.Regular, GraphicsUnit.Point)
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
        End With
    End Sub

    Private Sub InitListItem()
        Dim trn As DataView
        Dim NewRow As DataRow

        trn = New DataView(_dtList)
        _dtList.Columns.Add("id", Type.GetType("System.Int32"))
        _dtList.Columns.Add("Msg", Type.GetType("System.String"))

        trn.AllowNew = False
        dgLV.DataSource = trn

        ' The grid creates the id column only once DataSource is set, so this must follow the
        ' binding.
        dgLV.Columns("id").Visible = False

        Call clsLV.LVAutoColumn(dgLV)
        If _FormType = enumFormType.TypeVoid Then
            For ii = 0 To 9
                NewRow = _dtList.NewRow()
                NewRow("id") = ii
                NewRow("Msg") = mdConst.mdGetVoidReasonName(ii)
                _dtList.Rows.Add(NewRow)
            Next
            ' For example, 10 rows times 40 gives a 400-pixel grid inside a 430-pixel form.
            Height = dgLV.RowTemplate.MinimumHeight * 10 + 30
            dgLV.Height = dgLV.RowTemplate.MinimumHeight * 10
        ElseIf _FormType = enumFormType.TypeDate Then
            For ii = 0 To 3
                NewRow = _dtList.NewRow()
                NewRow("id") = ii
                ' The integer ii is passed as an enumDate, so 0-3 map to Today through This Month
                ' by member order.
                NewRow("Msg") = GetDateName(ii)
                _dtList.Rows.Add(NewRow)
            Next
            ' Four rows give a 160-pixel grid and a 190-pixel form.
            Height = dgLV.RowTemplate.MinimumHeight * 4 + 30
            dgLV.Height = dgLV.RowTemplate.MinimumHeight * 4
        ElseIf _FormType = enumFormType.TypePymType Then
            Dim ic As Integer = 0


            For ii = 0 To _dtPymType.Rows.Count - 1
                ' Inactive payment types are skipped, and ic counts only the rows actually added.
                If _dtPymType.Rows(ii).Item("pymtypeActive") = False Then Continue For
                ic = ic + 1
                NewRow = _dtList.NewRow()
                NewRow("id") = _dtPymType.Rows(ii).Item("pymtypeid")
                NewRow("Msg") = _dtPymType.Rows(ii).Item("pymtypeName")
                _dtList.Rows.Add(NewRow)
            Next
            ' For example, five payment types with two inactive give ic = 3, a 120-pixel grid and
            ' a 150-pixel form.
            Height = dgLV.RowTemplate.MinimumHeight * ic + 30
            dgLV.Height = dgLV.RowTemplate.MinimumHeight * ic
        End If

    End Sub

    Private Sub btOK_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' With no selection the dialog stays open and _idRet is left unchanged.
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        ' The id is read from the hidden column, so the visible text plays no part in the returned
        ' value.
        _idRet = dgLV.SelectedRows(0).Cells("id").Value
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
