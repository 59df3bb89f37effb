''' <summary>
''' Shows the user rows of the VUser view in a read-only grid. The grid is bound through a DataView
''' to the shared table lcdtList and filtered by the Active, Inactive and All combo. On load the
''' form sets its culture, builds the grid style and columns, and then fills the combo; selecting
''' the first entry calls LoadDetail(0), which does the full load. Add and edit open dlgUserInfo,
''' and after OK only the affected user's row is fetched and merged by id. Delete removes the user
''' from TUser and from lcdtList. LVRefreshHeader derives the displayed "Active" mark from usrActive
''' after every load.
''' </summary>
Public Class frmUserList
    Public lcdtList As New DataTable

    ''' <summary>
    ''' The order matters: InitListItem must add the lcdtList columns before SelectedIndex = 0
    ''' triggers the first load into them.
    ''' </summary>
    Private Sub frmUserList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmUserList))

        ' When gnBchid is anything other than 9999 or 0, the form is view-only: add and delete are
        ' hidden, and the edit button still opens the dialog but is captioned "View".
        If gnBchid <> 9999 And gnBchid <> 0 Then
            btAdd.Visible = False : btDel.Visible = False
            btEdit.Text = "View"
        End If

        Call InitListStyle()
        Call InitListItem()

        cbView.DropDownStyle = ComboBoxStyle.DropDownList
        ' These two entries use the same language strings that LoadDetail compares cbView.Text
        ' against. "All" matches neither, so it applies no active filter.
        cbView.Items.Add(mdGetLangString(Me.Name, "Active", "")) : cbView.Items.Add(mdGetLangString(Me.Name, "Inactive", ""))
        cbView.Items.Add("All")
        ' Changing from no selection to index 0 raises SelectedIndexChanged, which performs the
        ' first full load.
        cbView.SelectedIndex = 0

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
        dgLV.AllowUserToDeleteRows = True : dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub

    Private Sub InitListItem()
        Dim defaultCellStyle As DataGridViewCellStyle
        Dim headerCellStyle As DataGridViewCellStyle

        ' The view wraps lcdtList before any columns exist, so the grid picks up every column
        ' added below once it is bound.
        Dim dv As DataView = New DataView(lcdtList)

        lcdtList.Columns.Add("Active", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("usrid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("usrName", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("usrFullName", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("usrActive", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("usrLevel", System.Type.GetType("System.String"))
        ' The branch code column exists only when gnBchid is 9999, so any code that touches
        ' bchinfoCode must check the same condition.
        If gnBchid = 9999 Then
            lcdtList.Columns.Add("bchinfoCode", System.Type.GetType("System.String"))
        End If

        dv.AllowNew = True
        dgLV.DataSource = dv
        ' AutoGenerateColumns is switched off only after binding, so the columns already generated
        ' from lcdtList stay in place.
        dgLV.AutoGenerateColumns = False

        ' The "Active" cells are drawn in the Wingdings 2 symbol font at the grid's size, bold and
        ' centred; LVRefreshHeader fills each cell with "P" or "".
        defaultCellStyle = dgLV.Columns("Active").DefaultCellStyle
        If defaultCellStyle.Font Is Nothing Then defaultCellStyle.Font = dgLV.Font.Clone()
        Dim boldFont As New Font("Wingdings 2", defaultCellStyle.Font.Size, FontStyle.Bold, defaultCellStyle.Font.Unit)
        headerCellStyle = New DataGridViewCellStyle(dgLV.Columns("Active").DefaultCellStyle)
        headerCellStyle.Font = boldFont : headerCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("Active").DefaultCellStyle = headerCellStyle
        dgLV.Columns("Active").HeaderText = mdGetLangString(Me.Name, "Active", "")
        dgLV.Columns("Active").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' usrActive stays hidden as the source for the visible "Active" column. usrid is hidden
        ' but is still read by edit and delete.
        dgLV.Columns("usrActive").Visible = False
        dgLV.Columns("usrid").Visible = False
        dgLV.Columns("usrLevel").Visible = False

        dgLV.Columns("usrName").HeaderText = mdGetLangString(Me.Name, "usrName", "") : dgLV.Columns("usrFullName").HeaderText = mdGetLangString(Me.Name, "usrFullName", "")
        If gnBchid = 9999 Then
            dgLV.Columns("bchinfoCode").HeaderText = mdGetLangString(Me.Name, "Branch", "")
        End If
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)


    End Sub

    ''' <summary>
    ''' A usrid of 0 reloads the whole list; any other value fetches only that user and merges it
    ''' in. The filter is built piece by piece, so the "Active" view with usrid 5 gives " Where
    ''' usrActive = 1 AND usrid=5 AND usrName &lt;&gt; N'Admin' ".
    ''' </summary>
    Private Sub LoadDetail(ByVal usrid As Integer)
        Dim szSql As String, szWhere As String = ""
        If cbView.Text = mdGetLangString(Me.Name, "Active", "") Then
            szWhere = " usrActive = 1 "
        ElseIf cbView.Text = mdGetLangString(Me.Name, "Inactive", "") Then
            szWhere = " usrActive = 0 "
        End If
        If usrid <> 0 Then
            If szWhere <> "" Then szWhere &= " AND "
            szWhere &= " usrid=" & usrid & " "
        End If

        ' szWhere is never empty after this point, so the Admin account is always excluded and the
        ' Where prefix is always added.
        If szWhere <> "" Then szWhere &= " AND "
        szWhere &= " usrName <> N'Admin' "

        If szWhere <> "" Then szWhere = " Where " & szWhere
        szSql = "select * from VUser " & szWhere & " Order by usrName"
        If usrid = 0 Then
            lcdtList.Clear()
            Call mdSQLFillData(szSql, lcdtList, Nothing)
            Call LVRefreshHeader()
        Else
            Dim dtTemp As New DataTable

            Call mdSQLFillData(szSql, dtTemp, Nothing)
            ' An empty result means the user no longer matches the current filter or no longer
            ' exists, so the row is dropped. For example, making a user inactive while "Active" is
            ' shown removes that user's row.
            If dtTemp.Rows.Count = 0 Then
                Call mdDataTableDeleteRow(lcdtList, "usrid", usrid)
            Else
                ' The fetched row is merged into lcdtList by usrid. The "Active" mark is then
                ' recomputed because the merged data does not carry it.
                Call mdDataTableRefresh(dtTemp, lcdtList, "usrid", True, False)
                Call LVRefreshHeader()
            End If
        End If
        ' Column widths are refit after every kind of load, including a single-row removal.
        Call LVAutoColumn(dgLV)

    End Sub

    Private Sub LoadDetail_Cst(ByVal usrid As Integer)
        Dim szSql As String, szWhere As String = ""
        If cbView.Text = mdGetLangString(Me.Name, "Active", "") Then
            szWhere = " cstActive = 1 "
        ElseIf cbView.Text = mdGetLangString(Me.Name, "Inactive", "") Then
            szWhere = " cstActive = 0 "
        End If
        If usrid <> 0 Then
            If szWhere <> "" Then szWhere &= " AND "
            szWhere &= " cstid=" & usrid & " "
        End If

        If szWhere <> "" Then szWhere = " Where " & szWhere
        szSql = "select * from TCst " & szWhere & " Order by cstName"
        If usrid = 0 Then
            lcdtList.Clear()
            Call mdSQLFillData(szSql, lcdtList, Nothing)
            Call LVRefreshHeader()
        Else
            Dim dtTemp As New DataTable

            Call mdSQLFillData(szSql, dtTemp, Nothing)
            If dtTemp.Rows.Count = 0 Then
                Call mdDataTableDeleteRow(lcdtList, "cstid", usrid)
            Else
                Call mdDataTableRefresh(dtTemp, lcdtList, "cstid", True, False)
                Call LVRefreshHeader()
            End If
        End If
        Call LVAutoColumn(dgLV)

    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgUserInfo
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The dialog's _nId is read only after OK, so that just the new user's row is loaded.
            Call LoadDetail(dlg._nId)
        End If
    End Sub

    Private Sub LVRefreshHeader()
        Dim nCnt As Integer

        For nCnt = 0 To lcdtList.Rows.Count - 1
            ' A null usrActive is treated as inactive and gets an empty mark.
            If Not IsDBNull(lcdtList.Rows(nCnt)("usrActive")) AndAlso lcdtList.Rows(nCnt)("usrActive") = True Then
                lcdtList.Rows(nCnt)("Active") = "P"
            Else
                lcdtList.Rows(nCnt)("Active") = ""
            End If
        Next

        dgLV.AutoResizeColumns(Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub DeleteRow(ByVal nUsrId As Integer)
        Dim dtTemp As New DataTable
        Dim ret As Integer = -1
        Dim szSQL As String

        mdWait(True)
        ' The user is deleted through the general fill helper and then removed from lcdtList
        ' without a reload. mdWait brackets the work.
        szSQL = " delete from TUser Where usrid=" & nUsrId & vbCrLf
        Call mdSQLFillData(szSQL, dtTemp, Nothing)
        Call mdDataTableDeleteRow(lcdtList, "usrid", nUsrId)
        mdWait(False)

    End Sub
    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        Dim dlg As New dlgUserInfo
        ' _nId must be set before ShowDialog so that the dialog opens on the selected user.
        dlg._nId = dgLV.CurrentRow.Cells("usrid").Value

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call LoadDetail(dlg._nId)
        End If
    End Sub

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If dgLV.CurrentRow Is Nothing Then Exit Sub

        ' Only an explicit No cancels the deletion.
        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisUser", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical) = MsgBoxResult.No Then Exit Sub
        Call DeleteRow(dgLV.CurrentRow.Cells("usrid").Value)
    End Sub

    Private Sub cbView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbView.SelectedIndexChanged
        Call LoadDetail(0)
    End Sub

    Private Sub dgLV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        ' Double-click goes through the edit path, including its check for no current row.
        Call btEdit.PerformClick()
    End Sub


End Class
