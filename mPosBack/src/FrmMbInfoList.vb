' Loads the merchant's member list from the member web service into a local DataTable bound to the
' grid. It also lets the user toggle a member's black-list checkbox, which is sent to the service
' when the cell edit ends, and sends push messages to all members or to the selected rows. On load
' the culture is set first, then grid style, then the column schema and binding, then the data
' fetch. The broadcast runs on BackgroundWorker1 behind a wait dialog kept in _dlgWait, while
' sending to selected rows runs synchronously on the UI thread.
Option Strict Off
Option Explicit On

Public Class frmMbInfoList
    ''' <summary>
    ''' Gets its schema in InitListItem and its rows in GetList; the grid sees it only through a
    ''' DataView.
    ''' </summary>
    Dim lcdtList As DataTable = New DataTable  'local data table

    Private Sub dlgMbInfoList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '計算機別語系設定
        mdTools.mdChgCulture(Me, GetType(frmMbInfoList))

        ' InitListItem must precede GetList, because GetList's merge ignores any service column
        ' not already defined in lcdtList.
        InitListStyle()
        InitListItem()

        GetList()

    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        'Auto Size Rows
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False

        '一次只能選取有字段值列數
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True

        '允許columns重新排序
        dgLV.AllowUserToOrderColumns = True

        dgLV.StandardTab = False

        '變更cell內容後自動進入編輯狀態
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        dgLV.ShowCellToolTips = False

        '可否刪除列
        dgLV.AllowUserToDeleteRows = True

        '不顯示最後一行新增列
        dgLV.AllowUserToAddRows = False

        '可否編輯
        dgLV.ReadOnly = False
    End Sub

    Private Sub InitListItem()
        Dim lcdvList As DataView = New DataView(lcdtList)

        ' Column names must match the service table's names for the merge to copy values; the
        ' Boolean type makes the grid render mbptrecBlock as a checkbox.
        lcdtList.Columns.Add("mbinfid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mbptrecid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mbinfNickNameDisp", Type.GetType("System.String"))
        lcdtList.Columns.Add("mbinfPhoneNumberDisp", Type.GetType("System.String"))
        lcdtList.Columns.Add("mbptrecCreateDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("mbptrecPoint", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mbptrecPsvPoint", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("mbptrecBlock", Type.GetType("System.Boolean"))

        lcdvList.AllowNew = True
        ' Binding while AutoGenerateColumns is still on creates grid columns from the table;
        ' turning it off afterwards keeps those columns, and the name lookups below depend on
        ' them.
        dgLV.DataSource = lcdvList
        dgLV.AutoGenerateColumns = False

        ' Both ID columns stay hidden but are still read by the send and black-list handlers.
        dgLV.Columns("mbptrecid").Visible = False
        dgLV.Columns("mbinfid").Visible = False
        dgLV.Columns("mbinfNickNameDisp").HeaderText = mdTools.mdGetLangString(Me.Name, "mbinfNickName", "Name")
        dgLV.Columns("mbinfNickNameDisp").ReadOnly = True
        dgLV.Columns("mbinfPhoneNumberDisp").HeaderText = mdTools.mdGetLangString(Me.Name, "mbinfPhoneNumber", "Phone Number")
        dgLV.Columns("mbinfPhoneNumberDisp").ReadOnly = True
        dgLV.Columns("mbptrecCreateDate").HeaderText = mdTools.mdGetLangString(Me.Name, "mbptrecCreateDate", "Join Date")
        dgLV.Columns("mbptrecCreateDate").DefaultCellStyle.Format = mdConst.gszDateTimeShortFormat
        dgLV.Columns("mbptrecCreateDate").ReadOnly = True
        dgLV.Columns("mbptrecPoint").HeaderText = mdTools.mdGetLangString(Me.Name, "mbptrecPoint", "Point")
        dgLV.Columns("mbptrecPoint").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mbptrecPoint").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mbptrecPoint").ReadOnly = True
        dgLV.Columns("mbptrecPsvPoint").HeaderText = mdTools.mdGetLangString(Me.Name, "mbptrecPsvPoint", "Reserve Point")
        dgLV.Columns("mbptrecPsvPoint").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mbptrecPsvPoint").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mbptrecPsvPoint").ReadOnly = True
        ' mbptrecBlock is the only column not made ReadOnly, so with the grid editable it is the
        ' only cell the user can change.
        dgLV.Columns("mbptrecBlock").HeaderText = mdTools.mdGetLangString(Me.Name, "mbptrecBlock", "Black List")
        dgLV.Columns("mbptrecBlock").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("mbptrecBlock").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        'Line color
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)

    End Sub

    ''' <summary>
    ''' Created in btMsgToAll_Click and closed in RunWorkerCompleted, so at most one exists while
    ''' the worker is busy.
    ''' </summary>
    Private _dlgWait As dlgWaitDlgBox

    Private Sub GetList()
        Dim objMemb As New MemberWebSvc.Service1
        objMemb.Url = mdConst.mdGetMemberWebSvcURL(objMemb.Url)

        ' Only the first table of the returned DataSet is used; a Nothing result leaves the list
        ' empty.
        Dim dsList As DataSet = objMemb.MMMchtGetMbList("0.0.0.0", clsCommon.GetMchtCode())
        If dsList Is Nothing Then
            Exit Sub
        End If
        ' With no primary key, merged rows are appended rather than matched, and preserveChanges
        ' False lets incoming values win.
        lcdtList.Merge(dsList.Tables(0), False, MissingSchemaAction.Ignore)
    End Sub

    Private Sub btMsgToAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMsgToAll.Click
        ' RunWorkerAsync throws if the worker is already busy, so a second broadcast click is
        ' ignored instead.
        If BackgroundWorker1.IsBusy Then
            Exit Sub
        End If
        Using pDialog As dlgMbPushMsg = New dlgMbPushMsg
        If pDialog.ShowDialog(Me) = DialogResult.OK Then
            Dim szMsg As String = pDialog.txtMsg.Text.Trim
            ' A blank or whitespace-only message cancels the send without calling the service.
            If szMsg = "" Then
                Exit Sub
            End If
            _dlgWait = New dlgWaitDlgBox()
            _dlgWait.Show(Me)
            ' The message reaches DoWork as e.Argument.
            BackgroundWorker1.RunWorkerAsync(szMsg)
        End If
        End Using
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs on the UI thread after DoWork, whether it succeeded or threw, so the wait dialog is
        ' always closed here.
        _dlgWait.Close()
        _dlgWait.Dispose()
        _dlgWait = Nothing
        ' An exception thrown in DoWork arrives here as e.Error rather than propagating.
        If e.Error IsNot Nothing Then
            dlgMsgBox.ShowMsg(Me, e.Error.Message, MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim objMemb As New MemberWebSvc.Service1
        objMemb.Url = mdConst.mdGetMemberWebSvcURL(objMemb.Url)

        ' Passes an empty third argument where btMsgToSel_Click passes the comma-separated member
        ' IDs.
        objMemb.MMMchtSendPushMsg("0.0.0.0", "", "", clsCommon.GetMchtCode(), CStr(e.Argument))
    End Sub

    Private Sub btMsgToSel_Click(sender As System.Object, e As System.EventArgs) Handles btMsgToSel.Click
        If dgLV.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If dgLV.SelectedRows Is Nothing Then
            Exit Sub
        End If

        Dim pDialog As dlgMbPushMsg = New dlgMbPushMsg
        If pDialog.ShowDialog(Me) = DialogResult.Cancel Then
            pDialog.Dispose()
            Exit Sub
        End If

        Dim szMsg As String = pDialog.txtMsg.Text.Trim
        pDialog.Dispose()
        If szMsg = "" Then
            Exit Sub
        End If

        ' Builds a de-duplicated, comma-separated ID list; for example, selected rows with mbinfid
        ' 5, 7, 5 give "5,7".
        Dim lstMbInfID As New List(Of Integer)
        Dim szMbInfID = ""
        For ii = 0 To dgLV.SelectedRows.Count - 1
            If Not lstMbInfID.Contains(CInt(dgLV.SelectedRows(ii).Cells("mbinfid").Value)) Then
                lstMbInfID.Add(CInt(dgLV.SelectedRows(ii).Cells("mbinfid").Value))
                If szMbInfID <> "" Then
                    szMbInfID += ","
                End If
                szMbInfID += CInt(dgLV.SelectedRows(ii).Cells("mbinfid").Value).ToString
            End If
        Next

        Dim objMemb As New MemberWebSvc.Service1
        objMemb.Url = mdConst.mdGetMemberWebSvcURL(objMemb.Url)

        ' Runs on the UI thread with no exception handling, so a slow or failing service call
        ' blocks or surfaces directly.
        objMemb.MMMchtSendPushMsg("0.0.0.0", "", szMbInfID, clsCommon.GetMchtCode(), szMsg)

    End Sub

    Private Sub dgLV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellContentClick
        If dgLV.Columns(e.ColumnIndex).Name = "mbptrecBlock" Then
            ' A checkbox change stays pending until the cell leaves edit mode; ending the edit
            ' here raises CellEndEdit at once so the change is sent immediately.
            dgLV.EndEdit()
        End If
    End Sub

    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If dgLV.Columns(e.ColumnIndex).Name = "mbptrecBlock" Then
            ' The ID sent to the service is read from the hidden mbptrecid column.
            Dim lcMbInfID As Integer = CInt(dgLV.Rows(e.RowIndex).Cells("mbptrecid").Value)
            Dim lcBlock As Boolean = CBool(dgLV.Rows(e.RowIndex).Cells("mbptrecBlock").Value)

            Dim objMemb As New MemberWebSvc.Service1
            objMemb.Url = mdConst.mdGetMemberWebSvcURL(objMemb.Url)
            ' The flag is sent as "1" or "0", and it is sent on every end of edit in this column,
            ' even when the value did not change.
            objMemb.MMMchtMbBlockByID("0.0.0.0", lcMbInfID.ToString, If(lcBlock, "1", "0"))
        End If
    End Sub
End Class
