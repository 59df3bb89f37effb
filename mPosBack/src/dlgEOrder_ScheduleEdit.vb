''' <summary>
''' Dialog that changes one order header's schedule date. On load it reads the header row for _lID
''' from the EOrder database and shows its current date read-only. If the row is missing, has no
''' schedule date, or the read fails, it shows a message and closes with Cancel. OK writes the
''' picked date back to that row, and closes with OK only when Save returns True.
''' </summary>
Public Class dlgEOrder_ScheduleEdit

    ''' <summary>
    ''' Header id that Load and Save both key on; the caller must set it before showing the dialog.
    ''' </summary>
    Public _lID As Long
    ''' <summary>
    ''' Filled by Save; callers read it after an OK result.
    ''' </summary>
    Public _dateNewSchd As Date

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save keeps the dialog open so the user can retry or cancel.
        If Not Save() Then Return
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnPriceEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim szSQL As String
        Dim daTable As DataTable

        szSQL = " SELECT * FROM TOdrTrnHdr WHERE odrtrnhdrid=" & _lID

        daTable = New DataTable
        Try
            Using SQLConn As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                SQLConn.FillData(szSQL, daTable, Nothing)
            End Using
            If daTable.Rows.Count = 0 Then
                MsgBox("Record Not Found", MsgBoxStyle.Exclamation)
                ' Jumps past Exit Sub to the shared cancel path.
                GoTo CloseForm
            End If

            If daTable.Rows(0)("odrtrnhdrSchdDate") Is DBNull.Value Then
                MsgBox("Schedule Date Not Set. Cannot Change.", MsgBoxStyle.Exclamation)
                GoTo CloseForm
            End If

            dpNewSchd.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            dpNewSchd.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.TouchUI
            dpNewSchd.Properties.CalendarTimeEditing = DevExpress.Utils.DefaultBoolean.True
            dpNewSchd.Properties.Mask.EditMask = gszDateTimeShortFormat
            dpNewSchd.Properties.Mask.UseMaskAsDisplayFormat = True

            ' Uses the same format as the picker's mask so both dates read alike.
            txtCurrentSchd.Text = CDate(daTable.Rows(0)("odrtrnhdrSchdDate")).ToString(gszDateTimeShortFormat)
            txtCurrentSchd.Enabled = False

        Catch ex As Exception
            clsCommon.LogException("dlgEOrder_ScheduleEdit.Load ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            GoTo CloseForm
        End Try

        ' A successful load ends here; only the error paths reach CloseForm.
        Exit Sub
CloseForm:
        ' Reuses the Cancel handler so each failed load closes with Cancel.
        Cancel_Button_Click(Cancel_Button, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Writes the picked date as the order's schedule date, on the server the dialog read it from,
    ''' and keeps it in _dateNewSchd for the caller. A failure is shown and gives False.
    ''' </summary>
    Private Function Save() As Boolean
        Try
            ' Taken once so the caller sees exactly the value written.
            _dateNewSchd = dpNewSchd.DateTime
            Dim cmd As New SqlClient.SqlCommand("UPDATE TOdrTrnHdr SET odrtrnhdrSchdDate=@odrtrnhdrSchdDate WHERE odrtrnhdrid=@odrtrnhdrid")
            cmd.Parameters.AddWithValue("@odrtrnhdrSchdDate", _dateNewSchd)
            cmd.Parameters.AddWithValue("@odrtrnhdrid", _lID)
            Using SQLConn As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                Return SQLConn.ExecuteCommand(cmd)
            End Using
        Catch ex As Exception
            clsCommon.LogException("dlgEOrder_ScheduleEdit.Save ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
End Class
