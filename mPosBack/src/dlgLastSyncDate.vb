' Shows a read-only grid of branches with their last download and upload dates, with Cancel as the
' only visible button. On load the form applies culture settings, styles the grid, builds the
' table schema and binds it through a view, then fills it from the database. That order matters:
' grid columns only exist once the schema is bound, and the merge needs the schema to decide which
' columns to keep.
Imports System.Windows.Forms


Public Class dlgLastSyncDate

    ''' <summary>
    ''' Holds the grid's rows. InitListItem defines its columns and DispDetail merges the data into
    ''' it.
    ''' </summary>
    Dim lcdtList As New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgPostAccSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgLastSyncDate))

        ' Hiding OK leaves Cancel as the button that closes the dialog, which returns
        ' DialogResult.Cancel.
        OK_Button.Visible = False

        InitListStyle()
        InitListItem()
        DispDetail()

    End Sub

    Private Sub InitListStyle()
        With dgLV
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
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
        ' The view wraps the same table, so columns added below still show through it.
        Dim lcdvList As New DataView(lcdtList)

        lcdtList.Columns.Add("bchinfoid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("bchinfoCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("bchinfoName", Type.GetType("System.String"))
        lcdtList.Columns.Add("bchinfoLastDownloadDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("bchinfoLastUploadDate", Type.GetType("System.DateTime"))

        ' Binding while AutoGenerateColumns is still at its default creates one grid column per
        ' table column. Turning it off afterwards keeps those columns, so the lookups by name
        ' below work.
        dgLV.DataSource = lcdvList
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("bchinfoid").Visible = False
        dgLV.Columns("bchinfoCode").HeaderText = "Branch Code"
        dgLV.Columns("bchinfoName").HeaderText = "Branch Name"

        dgLV.Columns("bchinfoLastDownloadDate").HeaderText = "Last Download Date"
        dgLV.Columns("bchinfoLastDownloadDate").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns("bchinfoLastUploadDate").HeaderText = "Last Upload Date"
        dgLV.Columns("bchinfoLastUploadDate").DefaultCellStyle.Format = gszDateTimeShortFormat

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    Private Function DispDetail() As Boolean
        Dim lcds As DataSet = New DataSet
        Dim lcCS As String

        ' Selects the current branch set's rows, excluding id 9999, in id order.
        lcCS = " Select * from TBchInfo where bchid=" & gnBchid & " AND bchinfoid<>9999 order by bchinfoid ; " & vbCrLf
        mdSqlComm.mdSQLFillData(lcCS, lcds, Nothing)

        ' With MissingSchemaAction.Ignore, only the five defined columns are copied and any other
        ' TBchInfo columns are dropped. The table has no primary key, so rows are appended.
        lcdtList.Merge(lcds.Tables(0), False, MissingSchemaAction.Ignore)
        clsLV.LVAutoColumn(dgLV)
        Return True
    End Function


End Class
