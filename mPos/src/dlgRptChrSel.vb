' Shows cashier transaction batches, newest first, in a modal picker so that the caller can read
' the chosen one afterwards. On load the form applies the culture, styles the grid, builds a fixed
' set of columns bound through a DataView, and then fills them from the database. Which rows are
' read, which columns show, and how OK fills the result depends on _bEOD. The caller must set
' _bEOD before the form loads. It should read the public fields only after DialogResult is OK.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Printing

Public Class dlgRptChrSel
    ''' <summary>
    ''' Holds the grid's rows. The column names added in InitListItem match the aliases in
    ''' DispDetail's queries, so the fill lands in the bound columns.
    ''' </summary>
    Dim lcdtList As New DataTable
    Dim _bInit As Boolean = False

    ''' <summary>
    ''' These result fields are written only by a successful OK click. After Cancel they keep
    ''' whatever the caller set.
    ''' </summary>
    Public _nBatch As Integer
    Public _szMachineName As String
    Public _bEOD As Boolean = False
    Public _nBatchFrom As Integer
    Public _dateBatchFrom As Date
    Public _dateBatchTo As Date

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, _
           ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' When no row is selected the dialog stays open and no field changes.
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        _nBatch = CInt(dgLV.SelectedRows.Item(0).Cells("chrtrnBatch").Value)
        _szMachineName = CStr(dgLV.SelectedRows.Item(0).Cells("MachineName").Value)
        ' DBNull becomes Nothing, which for a Date is its default value. In end-of-day mode the
        ' open-time column is never filled, so _dateBatchFrom always gets that default.
        _dateBatchFrom = If(dgLV.SelectedRows.Item(0).Cells("chrtrnOpenTime").Value Is DBNull.Value, Nothing, dgLV.SelectedRows.Item(0).Cells("chrtrnOpenTime").Value)
        _dateBatchTo = If(dgLV.SelectedRows.Item(0).Cells("chrtrnCloseTime").Value Is DBNull.Value, Nothing, dgLV.SelectedRows.Item(0).Cells("chrtrnCloseTime").Value)
        If _bEOD Then
            ' Rows are ordered by chrtrndbid descending, so the row below the selection is the
            ' previous one. With 5 rows, selecting index 2 takes the batch at index 3. Selecting
            ' index 4 gives 4+1=5=RowCount, so there is no row below and the value is 0.
            If dgLV.SelectedRows.Item(0).Index + 1 = dgLV.RowCount Then
                _nBatchFrom = 0
            Else
                _nBatchFrom = CInt(dgLV.Rows.Item(dgLV.SelectedRows.Item(0).Index + 1).Cells("chrtrnBatch").Value)
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, _
           ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRptChrSel_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The order matters. The styling and the column setup read _bEOD, and the columns must be
        ' configured before DispDetail fills the table.
        mdTools.mdChgCulture(Me, GetType(dlgRptChrSel))

        InitListStyle(dgLV)
        InitListItem()
        DispDetail()
    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Call found in clsForm.vb module
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub InitListStyle(dgLV As DataGridView)
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidth = 15
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.AllowUserToResizeRows = True

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = False
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditProgrammatically
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        dgLV.RowTemplate.Height = 50
        dgLV.RowTemplate.DefaultCellStyle.Font = New Font(Me.Font.Name, 10)
        ' In end-of-day mode only the closing time is visible, so headers are dropped.
        If _bEOD Then
            dgLV.ColumnHeadersVisible = False
        Else
            dgLV.ColumnHeadersVisible = True
        End If
    End Sub

    Private Sub InitListItem()
        ' The view wraps the still-empty table. The columns added below appear through it, and
        ' AllowNew stops the grid from offering a new row.
        Dim dataView1 As New DataView(lcdtList)

        lcdtList.Columns.Add("MachineName", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("chrtrnOpenTime", System.Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("chrtrnCloseTime", System.Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("chrtrndbid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("chrtrnBatch", System.Type.GetType("System.Int32"))

        dataView1.AllowNew = False
        dgLV.DataSource = dataView1

        ' The grid columns were already generated when DataSource was assigned, so the lookups by
        ' name below find them.
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("chrtrndbid").Visible = False
        dgLV.Columns("chrtrnBatch").Visible = False
        ' The cashier column shows only for multi-cashier setups and only outside end-of-day mode.
        If Not clsCommon.IsMultiCashier() Or _bEOD Then
            dgLV.Columns("MachineName").Visible = False
        End If
        dgLV.Columns("MachineName").HeaderText = "Cashier"
        If _bEOD Then
            dgLV.Columns("chrtrnOpenTime").Visible = False
        Else
            dgLV.Columns("chrtrnOpenTime").HeaderText = "Opening Date"
            dgLV.Columns("chrtrnOpenTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgLV.Columns("chrtrnOpenTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgLV.Columns("chrtrnOpenTime").DefaultCellStyle.Format = mdConst.gszDateTimeShortFormat
        End If
        dgLV.Columns("chrtrnCloseTime").HeaderText = "Closing Date"
        dgLV.Columns("chrtrnCloseTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns("chrtrnCloseTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns("chrtrnCloseTime").DefaultCellStyle.Format = mdConst.gszDateTimeShortFormat
    End Sub

    Private Sub DispDetail()
        Dim szSQL As String

        If _bEOD Then
            ' The create time is aliased as the close time, so in this mode the table's open-time
            ' column stays empty.
            szSQL = "select " & _
                    "chrtrnCreateTime as 'chrtrnCloseTime'," & _
                    "chrtrnBatch," & _
                    "chrtrndbid," & _
                    "MachineName " & _
                    "from VChrTrn " & _
                    "where chrtrnType=" & CStr(6) & " order by chrtrndbid desc"
        Else
            ' The correlated subquery takes the type-2 row's create time with the same batch and
            ' bchid from TChrTrn. If there is no such row, the close time is null.
            szSQL = "select " &
                    "chrtrnCreateTime as 'chrtrnOpenTime', " & _
                    "(SELECT chrtrnCreateTime FROM TChrTrn as b WHERE b.chrtrnBatch=VChrTrn.chrtrnBatch AND b.bchid=VChrTrn.bchid AND b.chrtrnType=" & CStr(2) & ") as 'chrtrnCloseTime'," & _
                    "chrtrnBatch," & _
                    "chrtrndbid," & _
                    "MachineName " & _
                    "from VChrTrn " & _
                    "where chrtrnType=" & CStr(1) & " order by chrtrndbid desc"
        End If
        ' The rows reach the grid through the bound view. Column widths are sized afterwards so
        ' that they fit the loaded data.
        mdSqlComm.mdSQLFillData(szSQL, lcdtList, Nothing)
        ' auto column width
        clsLV.LVAutoColumn(dgLV)
    End Sub

End Class
