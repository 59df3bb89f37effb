''' <summary>
''' A dialog that lists a merchant's recent redemption transactions, fetched from the member web
''' service, and lets the user reset the selected one. On load the grid is styled first, then bound
''' to a DataView over the shared lcdtList table, and then filled by merging the service's first
''' table into lcdtList. Order matters: lcdtList's columns are added before the grid looks its
''' columns up by name, and the merge keeps only those columns. A reset calls the service with the
''' hidden id of the selected row, then removes that row from lcdtList, so the grid drops it too.
''' Exit closes with OK and returns no data.
''' </summary>
Public Class frmMbRdmPsvLastTns

    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Styling comes first, then the table schema and binding, then the data, because GetRdmPsvList
    ''' needs lcdtList's columns to exist to keep any merged values.
    ''' </summary>
    Private Sub dlgRdmPsvSel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        InitListStyle()
        InitListItem()
        GetRdmPsvList()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub
    Private Sub InitListStyle()

        Dim newHeaderStyle As DataGridViewCellStyle = New DataGridViewCellStyle(dgLV.ColumnHeadersDefaultCellStyle)

        newHeaderStyle.Font = New Font(dgLV.DefaultCellStyle.Font.FontFamily, 9 _
           , FontStyle.Regular)
        dgLV.ColumnHeadersDefaultCellStyle.ApplyStyle(newHeaderStyle)
        ' Column widths, row heights and text wrapping all auto-size here, so a long item name
        ' wraps and makes its row taller than the 40-pixel template.
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgLV.AllowUserToResizeColumns = False
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False

        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        dgLV.ScrollBars = ScrollBars.Both
        dgLV.ColumnHeadersVisible = True

        ' Rows and alternating rows both start out Linen here; InitListItem later gives
        ' alternating rows their own shade.
        dgLV.RowTemplate.Height = 40
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.Linen
        dgLV.RowsDefaultCellStyle.BackColor = Color.Linen

        dgLV.RowsDefaultCellStyle.ForeColor = Color.Black
        dgLV.AlternatingRowsDefaultCellStyle.ForeColor = Color.Black

        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.BackgroundColor = Color.Linen

    End Sub
    ''' <summary>
    ''' This table is shared by three methods: InitListItem defines its columns, GetRdmPsvList fills
    ''' it and the reset handler removes rows from it, while the grid shows it through a DataView.
    ''' </summary>
    Dim lcdtList As New DataTable

    Private Sub InitListItem()

        ' The view is made before the columns exist, but it reads the table live, so binding it
        ' after the Columns.Add calls still shows all six columns.
        Dim dv As New DataView(lcdtList)
        lcdtList.Columns.Add("mchtrdmpsvid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mbinfNickName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mbinfPhoneNumber", Type.GetType("System.String"))
        lcdtList.Columns.Add("mchtrdmpsvItemName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mchtrdmpsvTrnUserName", Type.GetType("System.String"))
        lcdtList.Columns.Add("mchtrdmpsvTrnDate", Type.GetType("System.DateTime"))

        dv.AllowNew = True

        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        ' The id stays bound but hidden, because the reset handler reads it from the selected row.
        dgLV.Columns("mchtrdmpsvid").Visible = False

        dgLV.Columns("mbinfPhoneNumber").HeaderText = mdGetLangString(Me.Name, "mbinfPhoneNumber", "Phone Number")
        dgLV.Columns("mbinfPhoneNumber").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mchtrdmpsvTrnUserName").HeaderText = mdGetLangString(Me.Name, "mchtrdmpsvTrnUserName", "Attn")
        dgLV.Columns("mchtrdmpsvTrnUserName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mchtrdmpsvItemName").HeaderText = mdGetLangString(Me.Name, "mchtrdmpsvItemName", "Item")
        dgLV.Columns("mchtrdmpsvItemName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mbinfNickName").HeaderText = mdGetLangString(Me.Name, "mbinfNickName", "Name")
        dgLV.Columns("mbinfNickName").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.Columns("mchtrdmpsvTrnDate").HeaderText = mdGetLangString(Me.Name, "mchtrdmpsvTrnDate", "Redeem Date")
        dgLV.Columns("mchtrdmpsvTrnDate").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Only the time of day is shown, in 12-hour form, so a transaction at 14:05 appears as
        ' "02:05 PM" and its date is hidden.
        dgLV.Columns("mchtrdmpsvTrnDate").DefaultCellStyle.Format = "hh:mm tt"
        dgLV.Columns("mchtrdmpsvTrnDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mchtrdmpsvTrnDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' This runs after InitListStyle, so it replaces the Linen set there and alternate rows get
        ' a slightly different shade.
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    Private Sub GetRdmPsvList()

        Dim ws As New MemberWebSvc.Service1
        ' The proxy's default URL is passed in and replaced by whatever mdGetMemberWebSvcURL
        ' returns for it.
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)

        Dim ds As DataSet = ws.MMGetMchtMbPtRdmPsvLastTns("0.0.0.0", clsCommon.GetMchtCode, "")
        Dim dt As DataTable = ds.Tables(0)

        ' Normally, there should be ONLY ONE table in the set.
        ' We will use Merge() with MissingSchemaAction.Ignore to copy the data
        ' into lcdtList
        lcdtList.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)

    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btReset_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btReset.ClickButtonArea
        ' With no selected row there is nothing to reset, so no prompt and no service call happen.
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        If dlgMsgBox.ShowMsg(Me, "Are you sure to Reset this item?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            Dim ws As New MemberWebSvc.Service1
            ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
            ' The cell value is cast to an integer and back to text, so the service gets the id as
            ' a decimal string such as "42".
            ws.MMMbPtPsvResetTrn("0.0.0.0", clsCommon.GetMchtCode.ToString, CInt(dgLV.SelectedRows(0).Cells("mchtrdmpsvid").Value).ToString)
            ' The row is removed only after the service call returns; if that call throws, the row
            ' stays listed. It leaves lcdtList, which the grid follows.
            lcdtList.Rows.Remove(CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Row)
        End If

    End Sub

End Class
