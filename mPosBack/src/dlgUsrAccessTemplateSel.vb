''' <summary>
''' Lets the user pick one access template from a single-selection grid and hands its name back
''' through the public _szSelName field when the dialog returns OK. On load the form sets the grid's
''' behaviour, then builds the three-column _dtList schema and binds a view of it, and only after
''' that fills it from TRefLocal rows whose RefLocalType is 1. The schema has to exist before
''' DispDetail merges, because the merge ignores any column _dtList lacks. Callers should read
''' _szSelName only after DialogResult.OK.
''' </summary>
Public Class dlgUsrAccessTemplateSel
    ''' <summary>
    ''' Stays Nothing unless OK is pressed while a row is selected.
    ''' </summary>
    Public _szSelName As String
    Dim _dtList As New Data.DataTable
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With MultiSelect off and FullRowSelect on, at most one row can be selected; with none,
        ' the dialog stays open.
        If dgLV.SelectedRows.Count = 0 Then
            Return
        End If
        _szSelName = dgLV.SelectedRows.Item(0).Cells.Item("RefLocalName").Value
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgUsrAccessTemplateSel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgUsrAccessTemplateSel))
        InitListStyle()
        InitListItem()
        DispDetail()
    End Sub

    Private Sub InitListStyle()
        With Me.dgLV
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ShowCellToolTips = False
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .ReadOnly = True
        End With

    End Sub

    Private Sub InitListItem()
        ' The view wraps _dtList itself, so rows merged in later by DispDetail appear in the grid
        ' without rebinding.
        Dim dv As New Data.DataView(_dtList)
        'add columns
        _dtList.Columns.Add("RefLocalName", Type.GetType("System.String"))
        _dtList.Columns.Add("RefLocalValUInt641", Type.GetType("System.Int64"))
        _dtList.Columns.Add("RefLocalValUInt642", Type.GetType("System.Int64"))
        dgLV.DataSource = dv
        ' The columns were created from the table when DataSource was set, which is why the lines
        ' below can look them up by name.
        dgLV.AutoGenerateColumns = False
        'set column properties

        dgLV.Columns("RefLocalName").HeaderText = mdGetLangString(Me.Name, "TempleteName", "Templete Name")
        dgLV.Columns("RefLocalName").ReadOnly = True
        ' The two level-code columns are titled and shown only when the key code equals this one
        ' value; otherwise they stay bound but hidden.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            dgLV.Columns("RefLocalValUInt641").HeaderText = "Level Code 1"
            dgLV.Columns("RefLocalValUInt641").ReadOnly = True
            dgLV.Columns("RefLocalValUInt642").HeaderText = "Level Code 2"
            dgLV.Columns("RefLocalValUInt642").ReadOnly = True
        Else
            dgLV.Columns("RefLocalValUInt641").Visible = False
            dgLV.Columns("RefLocalValUInt642").Visible = False

        End If
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    Private Function DispDetail() As Boolean
        Dim dt As New DataTable
        Dim strCondBR As String = ""
        Dim strSQL1 As String, strSQL2 As String
        Dim strORDEnq As String = ""
        strSQL1 = ""
        strSQL2 = ""

        strSQL2 = " select * from TRefLocal where RefLocalType=1; " & vbCrLf
        mdSQLFillData(strSQL2, dt, Nothing)
        ' Clearing before the merge replaces earlier rows rather than adding to them, and
        ' MissingSchemaAction.Ignore drops any TRefLocal columns beyond the three defined in
        ' InitListItem.
        _dtList.Clear()
        _dtList.Merge(dt, False, MissingSchemaAction.Ignore)
        ' Always returns True; the Load handler ignores the result.
        Return True
    End Function
End Class
