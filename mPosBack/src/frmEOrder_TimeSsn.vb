''' <summary>
''' Lists time sessions in a read-only grid and lets the user add, edit or delete them. On load the
''' grid is styled, the DataTable lcdtList gets its columns and is bound through a DataView and
''' BindingSource, and DispDetail fills it from clsApiSvc. Add and edit open dlgEOrder_TmSsn and
''' reload the whole list only when it returns OK. Delete runs its own SQL batch and removes the
''' grid row locally instead of reloading.
''' </summary>
Public Class frmEOrder_TimeSsn
    Dim lcdtList As New DataTable
    Dim _bInit As Boolean = False

    Private Sub frmMnItmList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitListStyle()
        InitListItem()

        _bInit = True

        ' DispDetail must come after InitListItem, because Merge fills lcdtList by matching its
        ' column names.
        DispDetail()
    End Sub
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]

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
        Dim dvList As New DataView(lcdtList)
        Dim bsList As New BindingSource

        bsList.DataSource = dvList

        ' Columns must exist before dgLV.DataSource is set, since the grid generates its columns
        ' from them at binding time; "la" holds the Int64 id that edit and delete rely on.
        lcdtList.Columns.Add("lc", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("lb", Type.GetType("System.String"))
        lcdtList.Columns.Add("cr", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("cs", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("mo", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("mp", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("mq", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("ok", Type.GetType("System.Boolean"))

        lcdtList.Columns.Add("la", Type.GetType("System.Int64"))
        dvList.AllowNew = False

        dgLV.DataSource = bsList
        ' Turned off only after binding, so the columns already generated stay and the by-name
        ' lookups below find them.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("la").Visible = False
        dgLV.Columns("lb").HeaderText = "Name"
        dgLV.Columns("cr").HeaderText = "Time From "
        dgLV.Columns("cr").DefaultCellStyle.Format = gszTimeFormat
        dgLV.Columns("cs").HeaderText = "Time To"
        dgLV.Columns("cs").DefaultCellStyle.Format = gszTimeFormat
        dgLV.Columns("lc").HeaderText = "Active"
        dgLV.Columns("lc").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("mo").HeaderText = "Can Dine In"
        dgLV.Columns("mo").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("mp").HeaderText = "Can Take Away"
        dgLV.Columns("mp").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("mq").HeaderText = "Can Delivery"
        dgLV.Columns("mq").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("ok").HeaderText = "Can Scan And Order"
        dgLV.Columns("ok").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    Private Sub DispDetail()
        Try
            Dim ldtTmp As New DataTable

            ' When the call returns False, the grid keeps its previous rows.
            If clsApiSvc.GetTimeSessionList(0, "", ldtTmp) = True Then
                lcdtList.Clear()
                ' Clear then Merge replaces the contents while keeping the bound table object.
                ' Merge adds any extra incoming column to lcdtList by default, so such columns
                ' would also appear in the grid.
                lcdtList.Merge(ldtTmp)

                clsLV.LVAutoColumn(dgLV)
            End If

        Catch ex As Exception
            ' Failures are only logged, so the grid may still show stale or empty data.
            clsCommon.LogException("frmEOrder_TimeSsn.DispDetail.Error : ", ex)
        End Try
    End Sub

    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        Dim dlg As New dlgEOrder_TmSsn

        ' An id of 0 with an empty name opens the dialog for a new session.
        dlg._lId = 0
        dlg._szName = ""

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail()
        End If

    End Sub

    Private Sub btEdit_Click(sender As System.Object, e As System.EventArgs) Handles btEdit.Click
        If dgLV.SelectedRows.Count = 0 Then Exit Sub

        ' MultiSelect is off, so SelectedRows(0) is the only selected row.
        Dim row As DataRow = CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Row
        Dim dlg As New dlgEOrder_TmSsn

        dlg._lId = CLng(row.Item("la"))
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail()
        End If

    End Sub
    Private Sub btDelete_Click(sender As System.Object, e As System.EventArgs) Handles btDelete.Click
        If dgLV.SelectedRows.Count = 0 Then Exit Sub

        ' Answering No leaves both the database and the grid untouched.
        If MsgBox("Are you sure to delete this time session? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Dim row As DataRow = CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Row
        Dim ldtTmp As New DataTable
        Dim lszSql As String = ""

        Try
            ' The Finally block turns the wait state off again on every path.
            mdUtil.mdWait(True)

            lszSql &= " DECLARE @odrmchhdrid bigint " & vbCrLf
            ' Doubling single quotes keeps the merchant code inside the SQL string literal.
            lszSql &= " SET @odrmchhdrid=(SELECT odrmchhdrid FROM TOdrMchHdr WHERE odrmchhdrCode='" & Replace(gszEOderMchtCode, "'", "''") & "' AND odrmchhdrActive=1 ) " & vbCrLf
            ' If no active merchant matches, the batch returns the text 'Merchant Not Found' and
            ' stops before any delete runs.
            lszSql &= " IF (@odrmchhdrid IS NULL) BEGIN SELECT 'Merchant Not Found' RETURN END " & vbCrLf

            ' The session row and its rows in the other two tables are removed by the same id,
            ' taken from the hidden "la" column.
            lszSql &= " DELETE TOdrTmSsn WHERE odrtmssnid=" & row.Item("la") & vbCrLf
            lszSql &= " DELETE TOdrTmSchd WHERE odrtmssnid=" & row.Item("la") & vbCrLf
            lszSql &= " DELETE TOdrMnItmMapTmSsn WHERE odrtmssnid=" & row.Item("la") & vbCrLf

            ' The literal 1 is the success marker that the type check below looks for.
            lszSql &= " SELECT 1 " & vbCrLf

            Using loConn As New clsSQLConn(mdGetEOrderSQLConnectString("lanremex"))
                loConn.FillData(lszSql, ldtTmp, Nothing)

                ' Success comes back as an Integer 1, and the merchant failure comes back as a
                ' String, so the value's type tells the two outcomes apart.
                If TypeOf ldtTmp(0)(0) Is Integer Then
                    row.Delete()
                    ' AcceptChanges removes the deleted row from the table, so it does not linger
                    ' as a pending deletion.
                    lcdtList.AcceptChanges()
                Else
                    MsgBox(ldtTmp(0)(0).ToString, MsgBoxStyle.Exclamation)
                End If

            End Using

        Catch ex As Exception
            clsCommon.LogException("frmEOrder_TimeSsn.btDelete ", ex)
            ' Errors are logged and also shown to the user, and the grid is left unchanged.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            mdUtil.mdWait(False)
        End Try

    End Sub
End Class
