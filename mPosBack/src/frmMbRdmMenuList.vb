''' <summary>
''' Shows the merchant's redemption items from the member service and lets the user delete the
''' selected one. Load styles the grid, adds an id column to the typed table, binds the table
''' through a view and fetches the list at once. Delete asks for confirmation and sends the current
''' row's id to the service. It shows any reply starting with "Error:" and then reloads the list,
''' whether or not the delete worked.
''' </summary>
Public Class frmMbRdmMenuList
    Public _szPhoneNumber As String = ""
    ''' <summary>
    ''' Typed table whose schema supplies the item columns; the id column is added to it in
    ''' InitListItem.
    ''' </summary>
    Private lcdtList As New dsMMember.TMchtRdmInfoDataTable
    Private _bExit As Boolean = False

    Private Sub frmMbRdmMenuList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitListStyle()
        InitListItem()
        GetList()
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowHeadersVisible = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Delete takes off the current item only.
        dgLV.MultiSelect = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    Private Sub InitListItem()
        ' The typed table has no id column; Delete needs the service's id of each item.
        lcdtList.Columns.Add("mchtrdminfid", Type.GetType("System.Int32"))
        dgLV.DataSource = New DataView(lcdtList)
        ' Turned off after binding, so the grid already holds a generated column for every table
        ' column, including the id.
        dgLV.AutoGenerateColumns = False

        Dim aShow() As String = {"mchtrdminfItemName", "mchtrdminfDesp", "mchtrdminfPoint", "mchtrdminfRdmAmt", "mchtrdminfMaxQtyRedim", "mchtrdminfDateFrom", "mchtrdminfDateTo"}
        ' Every column not named in aShow is hidden, the id among them; hidden cells still hold
        ' the value Delete reads.
        For Each col As DataGridViewColumn In dgLV.Columns
            col.Visible = aShow.Contains(col.Name)
        Next
        dgLV.Columns("mchtrdminfItemName").HeaderText = mdGetLangString(Name, "mchtrdminfItemName", "Name")
        dgLV.Columns("mchtrdminfDesp").HeaderText = mdGetLangString(Name, "mchtrdminfDesp", "Description")
        dgLV.Columns("mchtrdminfPoint").HeaderText = mdGetLangString(Name, "mchtrdminfPoint", "Redeem Point")
        dgLV.Columns("mchtrdminfRdmAmt").HeaderText = mdGetLangString(Name, "mchtrdminfRdmAmt", "Item Value")
        dgLV.Columns("mchtrdminfMaxQtyRedim").HeaderText = mdGetLangString(Name, "mchtrdminfMaxQtyRedim", "Max Qty/Day")
        dgLV.Columns("mchtrdminfDateFrom").HeaderText = mdGetLangString(Name, "mchtrdminfDateFrom", "From")
        dgLV.Columns("mchtrdminfDateFrom").DefaultCellStyle.Format = gszDateTimeShortFormat
        dgLV.Columns("mchtrdminfDateTo").HeaderText = mdGetLangString(Name, "mchtrdminfDateTo", "To")
        dgLV.Columns("mchtrdminfDateTo").DefaultCellStyle.Format = gszDateTimeShortFormat

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>The redemption items the shop has put up (Upload Redeem Item), as the member service lists them.</summary>
    Private Sub GetList()
        Dim w As New MemberWebSvc.Service1
        w.Url = mdGetMemberWebSvcURL(w.Url)
        Dim lcds As DataSet = w.MMRdmInfoGetList("0.0.0.0", clsCommon.GetMchtCode())
        ' Cleared before the null check, so a Nothing reply leaves an empty grid rather than stale
        ' items.
        lcdtList.Clear()
        If lcds Is Nothing Then
            Return
        End If
        ' Only columns the typed table defines are kept, the added id among them.
        lcdtList.Merge(lcds.Tables(0), False, MissingSchemaAction.Ignore)
    End Sub

    ''' <summary>
    ''' Re-reads the whole list from the service.
    ''' </summary>
    Private Sub btGO_Click(sender As System.Object, e As System.EventArgs) Handles btGO.Click
        GetList()
    End Sub

    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click
        ' There is no current row when the list is empty.
        If dgLV.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' Any answer other than Yes ends here without calling the service.
        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim w As New MemberWebSvc.Service1
        w.Url = mdGetMemberWebSvcURL(w.Url)
        ' The id comes from the hidden column of the current row and is sent as text.
        Dim szResult As String = w.MMRdmInfoDelete("0.0.0.0", clsCommon.GetMchtCode(), CStr(dgLV.CurrentRow.Cells("mchtrdminfid").Value))
        ' Any reply without this prefix is taken as success and not shown.
        If szResult.StartsWith("Error:") Then
            MsgBox(szResult, MsgBoxStyle.Exclamation)
        End If
        ' Reloads so the grid shows what the service now holds, after an error as well.
        GetList()
    End Sub
End Class
