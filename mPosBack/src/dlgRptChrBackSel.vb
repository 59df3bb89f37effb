''' <summary>
''' Lists stored cashier transactions from the VChrTrn view, showing either end-of-day or close
''' records depending on _bEOD, and prints a report for the row the user picks. On load, the form
''' applies culture text, styles the grid, defines the table's columns and binds it, and then runs
''' the query that fills it. The caller must set _bEOD before the form loads, because column
''' visibility, the query filter and the print call all read it. OK sends the chosen row's batch and
''' branch to clsAxis.PrintEODReport.
''' </summary>
Public Class dlgRptChrBackSel
    ''' <summary>
    ''' Bound to the grid through a DataView. Its columns are added in InitListItem before
    ''' DispDetail fills its rows, and the grid columns looked up by name depend on that order.
    ''' </summary>
    Dim lcdtList As New DataTable
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' True selects end-of-day rows and hides the cashier column. False selects close rows. The
    ''' same value is passed on to PrintEODReport.
    ''' </summary>
    Public _bEOD As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim lobjAxis As clsAxis
        Dim lnBatch As Integer
        Dim lnBranchID As Integer
        ' With MultiSelect off, at most one row is selected. If none is, nothing prints and the
        ' dialog stays open.
        If dgLV.SelectedRows.Count = 0 Then Exit Sub

        ' When the global branch id is 9999, the branch is read from the selected row's hidden
        ' bchid column. Otherwise the current branch is always used.
        If gnBchid = 9999 Then
            lnBranchID = CInt(dgLV.SelectedRows(0).Cells.Item("bchid").Value)
        Else
            lnBranchID = gnBchid
        End If
        lnBatch = CInt(dgLV.SelectedRows(0).Cells.Item("chrtrnBatch").Value)
        lobjAxis = New clsAxis()

        ' The dialog is not closed here, so another row can be printed afterwards.
        lobjAxis.PrintEODReport(Me, lnBatch, lnBranchID, _bEOD)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRptChrSel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgRptChrBackSel))
        InitListStyle(dgLV)
        InitListItem()
        DispDetail()
    End Sub
    ''' <summary>
    ''' The parameter shadows the form's grid field of the same name, so the settings apply to
    ''' whichever grid is passed in.
    ''' </summary>
    Private Sub InitListStyle(ByVal dgLV As System.Windows.Forms.DataGridView)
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
        dgLV.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font(Me.Font.Name, 10.0F)
        dgLV.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(Me.Font.Name, 10.0F)
        dgLV.ColumnHeadersVisible = True
        dgLV.AllowUserToOrderColumns = False
    End Sub
    Private Sub InitListItem()
        Dim lobjDv As New DataView(lcdtList)
        lcdtList.Columns.Add("MachineName", Type.GetType("System.String"))
        lcdtList.Columns.Add("chrtrnCreateTime", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("chrtrndbid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("chrtrnBatch", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("bchid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("bchinfoCode", Type.GetType("System.String"))
        lobjDv.AllowNew = False

        dgLV.DataSource = lobjDv
        ' Turning this off only after binding keeps the columns already generated from the table's
        ' names, which the lookups below rely on.
        dgLV.AutoGenerateColumns = False
        dgLV.Columns.Item("chrtrndbid").Visible = False
        dgLV.Columns.Item("chrtrnBatch").Visible = False
        dgLV.Columns.Item("bchid").Visible = False

        ' Because Or does not short-circuit, IsMultiCashier is called every time. The cashier
        ' column stays visible only in multi-cashier mode when _bEOD is False.
        If Not IsMultiCashier() Or _bEOD Then
            dgLV.Columns.Item("MachineName").Visible = False
        End If

        dgLV.Columns.Item("bchinfoCode").HeaderText = mdGetLangString(Me.Name, "Branch", "")
        dgLV.Columns.Item("MachineName").HeaderText = mdGetLangString(Me.Name, "Cashier", "")
        dgLV.Columns.Item("chrtrnCreateTime").HeaderText = mdGetLangString(Me.Name, "Date", "")
        dgLV.Columns.Item("chrtrnCreateTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns.Item("chrtrnCreateTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns.Item("chrtrnCreateTime").DefaultCellStyle.Format = gszDateTimeShortFormat
    End Sub
    Private Sub DispDetail()
        Dim lstrSql As String

        If _bEOD Then
            ' The enum value is concatenated as a number, and rows come back with the largest
            ' chrtrndbid first.
            lstrSql = "select chrtrnCreateTime,chrtrnBatch,chrtrndbid,MachineName,bchid,bchinfoCode from VChrTrn where chrtrnType=" & enumChrType.TypeEOD & " order by chrtrndbid desc"
        Else
            lstrSql = "select chrtrnCreateTime,chrtrnBatch,chrtrndbid,MachineName,bchid,bchinfoCode from VChrTrn where chrtrnType=" & enumChrType.TypeClose & " order by chrtrndbid desc"
        End If
        mdSQLFillData(lstrSql, lcdtList, Nothing)
        LVAutoColumn(dgLV)
    End Sub

End Class
