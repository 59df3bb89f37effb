' A pick-list dialog fills a one-column grid from a source chosen by _FormType and returns the
' chosen row's id and text. The caller must set _FormType, and _dtPymType or _lstData where that
' type uses them, before showing the form, because Load builds the rows from them. OK or Enter
' copies the selected row into _idRet and _strRet and closes with DialogResult.OK, while btDelRow
' closes with Cancel. A selected id of -1 first opens dlgDepositSel for _nCstid.
Option Explicit On

Public Class dlgVoidReason

    ''' <summary>
    ''' Holds the grid's rows, and starts with no columns until InitListItem adds "id" and "Msg".
    ''' </summary>
    Dim _dtList As DataTable = New DataTable("List")

    Public Enum enumDate
        DateToday
        DateYesterday
        DateBeforeYesterday
        DateThisMonth
    End Enum

    Public Enum enumFormType
        TypeNon
        TypeVoid
        TypeDate
        TypePymType
        TypeBillUserName
        TypeHoldBill
    End Enum

    ''' <summary>
    ''' _idRet and _strRet are set only when OK is pressed with a row selected, so read them only
    ''' after DialogResult.OK.
    ''' </summary>
    Public _idRet As Integer
    Public _strRet As String

    Public _dtPymType As DataTable
    Public _lstData As List(Of String)
    Public _nCstid As Integer
    ''' <summary>
    ''' With TypeNon no branch in InitListItem matches, so the grid shows no rows.
    ''' </summary>
    Public _FormType As enumFormType = enumFormType.TypeNon

    ''' <summary>
    ''' The TypeDate branch passes loop indexes 0 to 3, so each row's id equals its enumDate value,
    ''' and any value outside the four returns an empty string.
    ''' </summary>
    Public Function GetDateName(ByVal DateType As enumDate) As String
        If DateType = enumDate.DateToday Then : Return ("Today")
        ElseIf DateType = enumDate.DateYesterday Then : Return ("Yestrerday")
        ElseIf DateType = enumDate.DateBeforeYesterday Then : Return ("Before Yesterday")
        ElseIf DateType = enumDate.DateThisMonth Then : Return ("This Month")

        Else : Return ("")
        End If

    End Function

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '*** Use containing control for all ControlPaint functions:
        Call DoPaint(Me, sender, e)

    End Sub

    Private Sub btDelRow_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDelRow.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' InitListItem runs here, so any change to _FormType or the input data after Load does not
    ''' reach the grid.
    ''' </summary>
    Private Sub dlgVoidReason_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(dlgVoidReason))

        Call InitListStyle(dgLV)
        Call InitListItem()

    End Sub

    Private Sub InitListStyle(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = Windows.Forms.DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False      ' ตัดแถวสุดท้าย
        dgLV.ReadOnly = False

        ' This 40-pixel minimum is also the unit from which each branch of InitListItem sizes the
        ' grid and the form.
        dgLV.RowTemplate.MinimumHeight = 40
        dgLV.ColumnHeadersVisible = False  ' ปิดหัว

        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.Font = New Font(gszFontName, 10, FontStyle.Regular, GraphicsUnit.Point)
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single

    End Sub

    Private Sub InitListItem()
        Dim dtView As DataView = New DataView(_dtList)
        Dim drNew As DataRow

        _dtList.Columns.Add("id", Type.GetType("System.Int32"))
        _dtList.Columns.Add("Msg", Type.GetType("System.String"))

        dtView.AllowNew = False
        ' The columns are added before binding, so the column lookups below find "id" and "Msg"
        ' right away.
        dgLV.DataSource = dtView
        dgLV.Columns("id").Visible = False
        dgLV.Columns("Msg").ReadOnly = True

        ' DEFINE AUTO SIZE
        Call LVAutoColumn(dgLV)

        If _FormType = enumFormType.TypeVoid Then
            ' Ids 0 to 9 are cast to enumVoidReason, and the dialog returns that same number.
            For I As Integer = 0 To 9
                drNew = _dtList.NewRow()
                drNew("id") = I
                drNew("Msg") = mdGetVoidReasonName(CType(I, enumVoidReason))
                _dtList.Rows.Add(drNew)
            Next

            ' Ten rows of 40 give a 400-pixel grid and a 430-pixel form, the extra 30 going to the
            ' rest of the form.
            Me.Height = (dgLV.RowTemplate.MinimumHeight * 10) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * 10)

        ElseIf _FormType = enumFormType.TypeDate Then
            For I As Integer = 0 To 3
                drNew = _dtList.NewRow()
                drNew("id") = I
                drNew("Msg") = GetDateName(I)
                _dtList.Rows.Add(drNew)
            Next

            Me.Height = (dgLV.RowTemplate.MinimumHeight * 4) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * 4)

        ElseIf _FormType = enumFormType.TypePymType Then

            Dim nTotal As Integer = 0

            For I As Integer = 0 To _dtPymType.Rows.Count - 1
                ' Inactive payment types are skipped and are not counted in nTotal.
                If _dtPymType.Rows(I).Item("pymtypeActive") = False Then Continue For
                nTotal += 1

                drNew = _dtList.NewRow()
                ' The id comes from pymtypeid rather than the row position, so a pymtypeid of -1
                ' is what opens the deposit dialog on OK.
                drNew("id") = _dtPymType.Rows(I).Item("pymtypeid")
                drNew("Msg") = _dtPymType.Rows(I).Item("pymtypeName")
                _dtList.Rows.Add(drNew)
            Next

            ' Only more than ten visible rows turns on the vertical scrollbar.
            If nTotal > 10 Then dgLV.ScrollBars = ScrollBars.Vertical

            ' The height is always sized for ten rows, so three payment types still give a
            ' 430-pixel form.
            nTotal = 10

            Me.Height = (dgLV.RowTemplate.MinimumHeight * nTotal) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * nTotal)

        ElseIf _FormType = enumFormType.TypeBillUserName Then
            Dim nTotal As Integer = 0

            For I As Integer = 0 To _lstData.Count - 1
                nTotal += 1

                drNew = _dtList.NewRow()
                ' The id is the list position, so _strRet equals _lstData(_idRet) when the dialog
                ' returns.
                drNew("id") = I
                drNew("Msg") = _lstData.Item(I)
                _dtList.Rows.Add(drNew)
            Next

            If nTotal > 10 Then dgLV.ScrollBars = ScrollBars.Vertical
            nTotal = 10

            Me.Height = (dgLV.RowTemplate.MinimumHeight * nTotal) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * nTotal)

        ElseIf _FormType = enumFormType.TypeHoldBill Then
            Dim nTotal As Integer = 0

            ' The same list-position ids as the bill-user branch, so _lstData must hold the
            ' hold-bill entries.
            For I As Integer = 0 To _lstData.Count - 1
                nTotal += 1

                drNew = _dtList.NewRow()
                drNew("id") = I
                drNew("Msg") = _lstData.Item(I)
                _dtList.Rows.Add(drNew)
            Next

            If nTotal > 10 Then dgLV.ScrollBars = ScrollBars.Vertical
            nTotal = 10

            Me.Height = (dgLV.RowTemplate.MinimumHeight * nTotal) + 30
            dgLV.Height = (dgLV.RowTemplate.MinimumHeight * nTotal)

        End If

    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' With no row selected the click does nothing and the dialog stays open.
        If dgLV.SelectedRows.Count = 0 Then Return
        _idRet = dgLV.SelectedRows(0).Cells("id").Value
        _strRet = dgLV.SelectedRows(0).Cells("Msg").Value

        ' The deposit dialog's own result is not read here, and this form still closes with OK
        ' afterwards.
        If _idRet = -1 Then
            Dim frmSel As dlgDepositSel = New dlgDepositSel()
            frmSel._nCstid = _nCstid
            frmSel.ShowDialog(Me)
            frmSel.Dispose()
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dgLV_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles dgLV.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid from moving to the next row before PerformClick
            ' reads the selection.
            e.SuppressKeyPress = True
            btOK.PerformClick()
        End If
    End Sub

End Class
