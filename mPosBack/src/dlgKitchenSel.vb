''' <summary>
''' Shows kitchens in a read-only grid and hands back the chosen kitchen's id in _nId after OK. On
''' load, InitListStyle, InitListItem and DispDetail run in that order. The ktnid and ktnName
''' columns are added and the view bound to the grid before rows are loaded into lcdtList. The
''' hidden ktnid column stays on the grid so OK can read it. _nId keeps its earlier value (0 at
''' first) when OK is pressed with no row selected.
''' </summary>
Public Class dlgKitchenSel
    Public lcdtList As New DataTable
    Public _nId As Integer = 0

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If dgLV.SelectedRows.Count > 0 Then
            ' With full-row selection and MultiSelect off, at most one row is selected, so index 0
            ' is the user's pick; the Object cell value is implicitly converted to Integer.
            _nId = dgLV.SelectedRows(0).Cells("ktnid").Value
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Call Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Call Me.Close()
    End Sub

    Private Sub dlgKitchenSel_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call InitListStyle()
        Call InitListItem()
        Call DispDetail()
    End Sub
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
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
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub
    Private Sub InitListItem()
        ' The view wraps lcdtList before its columns exist, and it reflects the columns and rows
        ' added to the table later.
        Dim lcDv As New DataView(lcdtList)

        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnName", Type.GetType("System.String"))

        lcDv.AllowNew = True
        dgLV.DataSource = lcDv
        dgLV.AutoGenerateColumns = False


        ' The ktnid grid column exists only because AutoGenerateColumns was still True when
        ' DataSource was set; it is hidden but remains readable.
        dgLV.Columns("ktnid").Visible = False

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    Private Sub DispDetail()
        ' Loads every kitchen with no branch filter, ordered by id.
        Call mdSqlComm.mdSQLFillData(" Select * from TKitchen Order by ktnid", lcdtList, Nothing)
        Call clsLV.LVAutoColumn(dgLV)
    End Sub

End Class
