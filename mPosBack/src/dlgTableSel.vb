' Lets the user pick an open order from a grid or type a table number, and hands the choice back
' through public fields once the dialog closes with OK. On load it builds an empty table schema,
' binds the grid to it through a DataView, and fills it with unfinished order headers. Which input
' OK reads depends on focus: the grid sets _nOdrhdrid, while the text box sets _decNumber and
' _bTakeAway. Typing a digit or minus in the grid moves entry to the text box, and Enter triggers
' OK.
Imports System.Data.SqlClient

Public Class dlgTableSel
    Public _bTakeAway As Boolean = False
    Public _decNumber As Decimal = 0
    Public _bOpenNewTable As Boolean = False

    ''' <summary>
    ''' Set only to dgLV or txtTable in this class; it starts as dgLV on load so OK reads the grid
    ''' before any focus event fires.
    ''' </summary>
    Private _ctlFocus As Control
    Private _dtOdrHdr As New DataTable
    Public _nOdrhdrid As Integer = 0

    ''' <summary>
    ''' Set by an Enter keydown in the grid and cleared on every grid keyup, so KeyUp can tell
    ''' whether that Enter began in the grid.
    ''' </summary>
    Private _bLVEnterKeyDown As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With the grid focused it returns the hidden order id of the selected row; with no
        ' selection the dialog stays open.
        If _ctlFocus.Equals(dgLV) Then
            If dgLV.SelectedRows.Count = 0 Then Exit Sub

            _nOdrhdrid = CType(dgLV.SelectedRows(0).Cells("odrhdrid").Value, Integer)
        ElseIf _ctlFocus.Equals(txtTable) Then
            ' A value of zero keeps the dialog open, and a negative value marks take-away; for
            ' example "-5" gives _bTakeAway True and _decNumber -5.
            If mdUtil.mdVal(txtTable.Text) = 0 Then Exit Sub

            _bTakeAway = (mdUtil.mdVal(txtTable.Text) < 0)
            _decNumber = CType(mdUtil.mdVal(txtTable.Text), Decimal)
        Else
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btTakeAway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTakeAway.Click
        ' Take-away without a number is reported as _bTakeAway True with _decNumber 0.
        _bTakeAway = True
        _decNumber = 0
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dgLV_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.GotFocus
        _ctlFocus = dgLV
    End Sub

    Private Sub txtTable_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTable.GotFocus
        _ctlFocus = txtTable
    End Sub

    Private Sub dlgTableSel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        clsShapeWindow.SetButtonShape(20, btTakeAway, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, OK_Button, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, Cancel_Button, False, 1, 1)

        _ctlFocus = dgLV
        ' InitListItem must create the columns before DispDetail fills the table, and before
        ' columns are looked up by name.
        InitListStyle()
        InitListItem()
        DispDetail()
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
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

    Private Sub InitListItem()
        Dim dv As New DataView(_dtOdrHdr)

        ' The columns are added before binding so the grid creates matching columns; turning
        ' AutoGenerateColumns off afterwards keeps those columns.
        _dtOdrHdr.Columns.Add("odrhdrRowVer64", GetType(System.Int64))

        _dtOdrHdr.Columns.Add("odrhdrid", GetType(System.Int32))
        _dtOdrHdr.Columns.Add("odrhdrFinish", GetType(System.Boolean))
        _dtOdrHdr.Columns.Add("odrhdrSplitBill", GetType(System.Boolean))
        _dtOdrHdr.Columns.Add("odrhdrOrderNo", GetType(System.String))
        _dtOdrHdr.Columns.Add("CreateUserName", GetType(System.String))
        _dtOdrHdr.Columns.Add("odrhdrTime", GetType(System.DateTime))
        _dtOdrHdr.Columns.Add("odrhdrCreateUserDocid", GetType(System.Int32))

        dv.AllowNew = False
        dgLV.DataSource = dv

        dgLV.AutoGenerateColumns = False
        ' The id column is hidden but still read by OK_Button_Click, so it must stay in the table.
        dgLV.Columns("odrhdrFinish").Visible = False
        dgLV.Columns("odrhdrSplitBill").Visible = False
        dgLV.Columns("odrhdrid").Visible = False
        dgLV.Columns("odrhdrRowVer64").Visible = False
        dgLV.Columns("odrhdrCreateUserDocid").Visible = False

        dgLV.Columns("odrhdrTime").HeaderText = mdGetLangString(Me.Name, "odrhdrTime", "")
        dgLV.Columns("odrhdrTime").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns("odrhdrTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrhdrTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrhdrTime").Width = 300

        dgLV.Columns("CreateUserName").HeaderText = mdGetLangString(Me.Name, "CreateUserName", "")
        dgLV.Columns("odrhdrOrderNo").HeaderText = mdGetLangString(Me.Name, "odrhdrOrderNo", "")

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub DispDetail()
        Dim szSQL As String

        ' Only unfinished orders are loaded, and the row version is cast to bigint to fill the
        ' odrhdrRowVer64 column.
        szSQL = " (Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64 from VOdrHdr where odrhdrFinish=0) "

        ' Clearing first means a repeated fill replaces the rows instead of adding to them.
        _dtOdrHdr.Clear()
        mdSQLFillData(szSQL, _dtOdrHdr, Nothing)
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        clsLV.LVAutoColumn(dgLV)
    End Sub

    Private Sub dgLV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgLV.KeyDown
        ' Enter in the grid is consumed here and confirms the selected row; the flag lets KeyUp
        ' repeat the Enter on OK.
        If e.KeyData = Keys.Enter Then
            _bLVEnterKeyDown = True
            e.Handled = True
            Me.OK_Button.PerformClick()
        Else
            _bLVEnterKeyDown = False
        End If
    End Sub

    Private Sub dlgOdrStoItm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' An Enter that reaches the form confirms in the same way as the OK button.
        If e.KeyCode = Keys.Enter Then
            Me.OK_Button.PerformClick()
            e.Handled = True
        End If
    End Sub


    Private Sub dgLV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgLV.KeyPress
        ' A digit or minus typed in the grid becomes the first character of a table number;
        ' placing the caret after it lets the next keys append, so "-" then "3" gives "-3".
        If e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c _
        Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or _
        e.KeyChar = "-"c Then
            txtTable.Text = e.KeyChar
            txtTable.Focus()
            txtTable.SelectionStart = 1
        End If
    End Sub

    Private Sub dgLV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgLV.KeyUp
        ' Only an Enter whose keydown was seen in the grid is forwarded, by focusing OK and
        ' sending Enter to it.
        If e.KeyData = Keys.Enter AndAlso _bLVEnterKeyDown Then
            e.Handled = True
            Me.OK_Button.Focus()
            Call SendKeys.Send("{ENTER}")
        End If
        _bLVEnterKeyDown = False
    End Sub
End Class
