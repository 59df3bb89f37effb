''' <summary>
''' Lists a merchant's member point transactions from the member web service in a read-only grid. On
''' load the grid is styled, then a six-column table is built and bound through a view; if a phone
''' number was set beforehand, it is copied into the search box and a search runs at once. Each
''' search sends the search text and the two picked dates to the service and replaces the table rows
''' with the first table it returns. The same table object is kept for the life of the form.
''' </summary>
Public Class frmMbMbTrnList
    ''' <summary>
    ''' Read only in Load, so a value set after the form has loaded starts no search.
    ''' </summary>
    Public _szPhoneNumber As String = ""
    Private lcdtList As New DataTable
    Private Sub frmMbMbTrnList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitListStyle()
        ' Must run before any search, because Merge with MissingSchemaAction.Ignore keeps only
        ' columns that already exist, and with no columns nothing would be kept.
        InitListItem()
        If _szPhoneNumber <> "" Then
            txtSch.Text = _szPhoneNumber
            btGO_Click(btGO, EventArgs.Empty)
        End If
    End Sub
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False

        dgLV.ReadOnly = True
    End Sub

    Private Sub InitListItem()
        Dim lcdv1 As New DataView(lcdtList)
        ' Names must match the service's result columns, since Merge copies by name; a renamed
        ' column here would stay empty.
        lcdtList.Columns.Add("mbptrecid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mbinfNickNameDisp", Type.GetType("System.String"))
        lcdtList.Columns.Add("mbinfPhoneNumberDisp", Type.GetType("System.String"))
        lcdtList.Columns.Add("mbpttrnCreateDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("mbpttrnRcpNum", Type.GetType("System.String"))
        lcdtList.Columns.Add("mbpttrnPoint", Type.GetType("System.Int32"))

        lcdv1.AllowNew = True
        dgLV.DataSource = lcdv1
        ' Turned off only after binding, so the grid columns were already generated from the six
        ' table columns that the lines below look up by name.
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("mbptrecid").Visible = False

        dgLV.Columns("mbinfNickNameDisp").HeaderText = mdGetLangString(Name, "mbinfNickName", "Name")
        dgLV.Columns("mbinfPhoneNumberDisp").HeaderText = mdGetLangString(Name, "mbinfPhoneNumber", "Phone Num.")
        dgLV.Columns("mbpttrnRcpNum").HeaderText = mdGetLangString(Name, "mbpttrnRcpNum", "Receipt")
        dgLV.Columns("mbpttrnPoint").HeaderText = mdGetLangString(Name, "mbpttrnPoint", "Point")
        dgLV.Columns("mbpttrnCreateDate").HeaderText = mdGetLangString(Name, "mbpttrnCreateDate", "Generate Date")
        dgLV.Columns("mbpttrnCreateDate").DefaultCellStyle.Format = gszDateTimeShortFormat

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    Private Sub GetList()
        Dim w As New MemberWebSvc.Service1
        w.Url = mdGetMemberWebSvcURL(w.Url)
        ' The end date is sent as the day after the picked To date, so picking the 3rd to the 5th
        ' sends the 3rd and the 6th; the format drops the time of day.
        Dim lcds As DataSet = _
            w.MMMchtGetMbPtTrnList("0.0.0.0", _
                                   clsCommon.GetMchtCode(), _
                                   txtSch.Text.Trim, _
                                   dpFrom.Value.ToString("yyyy-MM-dd"), _
                                   dpTo.Value.AddDays(1).ToString("yyyy-MM-dd"))
        ' A Nothing reply leaves the rows of the previous search in place.
        If lcds Is Nothing Then
            Return
        End If
        ' Incoming columns not defined above are dropped. Rows from an earlier search are
        ' cleared first, so only this search is listed.
        lcdtList.Clear()
        lcdtList.Merge(lcds.Tables(0), False, MissingSchemaAction.Ignore)
    End Sub
    ''' <summary>
    ''' Also called directly from Load when a phone number was passed in.
    ''' </summary>
    Private Sub btGO_Click(sender As System.Object, e As System.EventArgs) Handles btGO.Click
        GetList()
    End Sub
End Class
