''' <summary>
''' Dialog for creating or editing one time session record through clsApiSvc: a name, a from and to
''' time of day, an active flag and dine-in, take-away, delivery and scan-and-order flags. Callers
''' set _lId, and optionally _szName, before showing it. On load, DisplayDetail fills defaults when
''' _lId is 0 or fetches the record, and the form closes if that fails. OK runs Save, which
''' validates, sends the record and stores the returned id in _lId; only then is DialogResult.OK
''' set, so callers can read the new id.
''' </summary>
Public Class dlgEOrder_TmSsn

    Public _lId As Long
    Public _szName As String = ""


    Private Sub dlgEOrderTmSsn_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If DisplayDetail() = False Then
            Me.Close()
        End If

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        If Save() = False Then
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Function DisplayDetail() As Boolean

        Dim bResult As Boolean = False

        ' An id of 0 means a new record.
        If _lId = 0 Then

            ' Both pickers start on the current hour with zero minutes, so at 14:37 each shows
            ' 14:00.
            Dim tmNow As DateTime = New DateTime(2000, 1, 1, Now.Hour, 0, 0)

            dpTimeFrom.Value = tmNow
            dpTimeTo.Value = tmNow

            ckActive.Checked = True
            ckDelivery.Checked = True
            ckDineIn.Checked = True
            ckTakeAway.Checked = True
            ckCanScanAndOrder.Checked = True

            txtName.Text = _szName
            ' A name passed in by the caller is locked and cannot be edited.
            If _szName <> "" Then
                txtName.Enabled = False
            End If
        Else

            Try

                Dim dtTmp As New DataTable
                clsApiSvc.GetTimeSessionList(_lId, "", dtTmp)
                ' With no row the function returns False and the Load handler closes the dialog.
                If dtTmp.Rows.Count = 0 Then
                    Exit Function
                End If


                txtName.Text = dtTmp.Rows(0)("lb")
                dpTimeFrom.Value = dtTmp.Rows(0)("cr")
                dpTimeTo.Value = dtTmp.Rows(0)("cs")

                ckActive.Checked = dtTmp.Rows(0)("lc")
                ckDineIn.Checked = dtTmp.Rows(0)("mo")
                ckTakeAway.Checked = dtTmp.Rows(0)("mp")
                ckDelivery.Checked = dtTmp.Rows(0)("mq")
                ckCanScanAndOrder.Checked = dtTmp.Rows(0)("ok")

            Catch ex As Exception
                clsCommon.LogException("dlgEOrder_TmSsn.DisplayDetail.Error : ", ex)
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Exit Function
            End Try


        End If

        bResult = True

        Return bResult

    End Function

    Private Function Save() As Boolean

        Dim bResult As Boolean = False

        If txtName.Text.Trim = "" Then
            MsgBox("Name Cannot Empty")
            Exit Function
        End If

        ' Both times are moved onto the same fixed date with seconds dropped, so only hour and
        ' minute are compared and stored.
        Dim tmFrom As DateTime = New DateTime(2000, 1, 1, dpTimeFrom.Value.Hour, dpTimeFrom.Value.Minute, 0)
        Dim tmTo As DateTime = New DateTime(2000, 1, 1, dpTimeTo.Value.Hour, dpTimeTo.Value.Minute, 0)

        Dim lDateDif As Long = DateDiff(DateInterval.Minute, tmFrom, tmTo)
        If tmFrom = tmTo Then
            MsgBox("Date From And Date To Cannot Be Same")
            Exit Function

        ElseIf lDateDif < 0 Then
            If tmTo.Hour <> 0 OrElse tmTo.Minute <> 0 Then
                MsgBox("Error : Time To ")
                Exit Function
            End If
        End If

        Dim dtTmp As New DataTable

        Try

            clsApiSvc.AddEditTimeSsn(_lId, txtName.Text, ckDineIn.Checked, mdDBUtil.mdConvertDateToLong(tmFrom), mdDBUtil.mdConvertDateToLong(tmTo), ckTakeAway.Checked, ckDelivery.Checked, ckCanScanAndOrder.Checked, ckActive.Checked, dtTmp)

            ' An empty result leaves Save returning False, so the dialog stays open.
            If dtTmp.Rows.Count > 0 Then
                _lId = dtTmp.Rows(0)("la")
                bResult = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Function
        End Try

        Return bResult

    End Function


End Class
