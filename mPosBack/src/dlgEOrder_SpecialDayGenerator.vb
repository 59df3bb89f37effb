''' <summary>
''' Builds a special-day ordering URL from an order type, a date and a time session for the current
''' merchant. On load the form hides OK, fills the order types and reads the active merchant header
''' into _dtComp. If no header is found, it closes. Once both the type and the date have values,
''' either change triggers DisplayDetail. DisplayDetail queries the merchant's matching sessions for
''' that date, rebinds the session list and restores the earlier choice if it is still offered.
''' Choosing a session composes the URL from the merchant's access host, a type code, the date and
''' the session id. The type index must map the same way in the session filter and in the URL code.
''' </summary>
Public Class dlgEOrder_SpecialDayGenerator

    ''' <summary>
    ''' Filled once on load; DisplayDetail and the URL builder read only row 0.
    ''' </summary>
    Private _dtComp As New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK is hidden, so the dialog is closed with Cancel. The order of the type items fixes the
    ''' index mapping used by DisplayDetail and the URL builder, so any reorder must change all
    ''' three together.
    ''' </summary>
    Private Sub dlgMnPriceEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim szSQL As String
        '----------------------------------------------

        OK_Button.Visible = False

        cbSchdType.Properties.Items.AddRange({"Dine In", "Take Away", "Delivery", "Scan And Order"})
        cbSchdType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbSchdType.SelectedIndex = 0

        dpSchdDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        dpSchdDate.Properties.Mask.EditMask = "dd/MM/yyyy"
        dpSchdDate.Properties.Mask.UseMaskAsDisplayFormat = True
        '----------------------------------------------

        szSQL = "SELECT * FROM TOdrMchHdr " &
                "WHERE odrmchhdrActive=1 " &
                "AND odrmchhdrCode='" & Replace(gszEOderMchtCode, "'", "''") & "'"

        ' The merchant code is embedded with its single quotes doubled, and only active headers
        ' match. If no row comes back, the form closes. Exit Sub inside the Using block still
        ' disposes the connection.
        Using conn As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
            conn.FillData(szSQL, _dtComp, Nothing)

            If _dtComp.Rows.Count = 0 Then
                MsgBox("Merchant Not Found", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
        End Using

    End Sub

    ''' <summary>
    ''' DisplayDetail needs both a type and a date; until both are set, changes are ignored.
    ''' </summary>
    Private Sub cbSchdType_EditValueChanged(sender As Object, e As EventArgs) Handles cbSchdType.EditValueChanged
        If cbSchdType.EditValue Is Nothing Then Exit Sub

        If dpSchdDate.EditValue Is Nothing Then Exit Sub

        DisplayDetail()

    End Sub

    ''' <summary>
    ''' Same guard as the type handler, so the order in which the user fills the two fields does not
    ''' matter.
    ''' </summary>
    Private Sub dpSchdDate_EditValueChanged(sender As Object, e As EventArgs) Handles dpSchdDate.EditValueChanged
        If cbSchdType.EditValue Is Nothing Then Exit Sub

        If dpSchdDate.EditValue Is Nothing Then Exit Sub

        DisplayDetail()

    End Sub

    Private Sub DisplayDetail()
        Dim dtSsn As DataTable
        Dim lSsnID As Long
        Dim szSQL As String
        Dim szWhere As String

        Try

            ' The current session is read before the list is cleared so that it can be restored
            ' afterwards.
            lSsnID = 0
            If cbSession.EditValue IsNot Nothing Then
                lSsnID = cbSession.EditValue
            End If

            cbSession.Properties.DataSource = Nothing
            txtUrl.Text = ""

            szWhere = ""
            ' Index to column mapping: 0 Dine In, 1 Take Away, 2 Delivery, 3 Scan And Order. For
            ' example, index 3 adds odrtmssnCanSitOrder=1.
            If cbSchdType.SelectedIndex = 0 Then
                szWhere = " AND odrtmssnCanDineIn=1"
            ElseIf cbSchdType.SelectedIndex = 1 Then
                szWhere = " AND odrtmssnCanTakeAway=1"
            ElseIf cbSchdType.SelectedIndex = 2 Then
                szWhere = " AND odrtmssnCanDelivery=1"
            ElseIf cbSchdType.SelectedIndex = 3 Then
                szWhere = " AND odrtmssnCanSitOrder=1"
            End If

            dtSsn = New DataTable

            szSQL = ""
            ' Sessions are filtered by the merchant id from _dtComp, by active state, by the
            ' chosen date and by the type flag.
            szSQL += " SELECT odrtmssnid, odrtmssnName" &
                     " FROM VOdrTmSsn" &
                     " WHERE odrmchhdrid=" & _dtComp.Rows(0)("odrmchhdrid") &
                     " AND odrtmssnActive=1" &
                     " AND odrtmschdDate=" & mdDBUtil.mdSQLDateTime(CDate(dpSchdDate.EditValue), False) &
                     szWhere

            Using conn As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                conn.FillData(szSQL, dtSsn, Nothing)

                ' With no sessions the list stays unbound and the URL stays blank, because both
                ' were cleared above.
                If dtSsn.Rows.Count = 0 Then
                    MsgBox("Record Not Found", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End Using

            cbSession.Properties.DataSource = dtSsn
            cbSession.Properties.ValueMember = "odrtmssnid"
            cbSession.Properties.DisplayMember = "odrtmssnName"

            cbSession.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            cbSession.Properties.ShowHeader = False
            cbSession.Properties.Columns.Clear()

            With cbSession.Properties.Columns
                Dim objTmSsnName As New DevExpress.XtraEditors.Controls.LookUpColumnInfo()
                objTmSsnName.FieldName = "odrtmssnName"
                .Add(objTmSsnName)

                ' If session 12 was chosen and still exists for the new type or date, it is
                ' reselected. The handler is then called directly so the cleared URL is rebuilt
                ' here.
                If lSsnID > 0 Then
                    If dtSsn.Select("odrtmssnid=" & lSsnID).Length > 0 Then
                        cbSession.EditValue = lSsnID
                        cbSession_EditValueChanged(Nothing, Nothing)
                    End If
                End If

            End With

        Catch ex As Exception
            ' Query and binding errors are logged and shown, and the form stays open.
            clsCommon.LogException("dlgEOrder_SpecialDayGenerator.dpSchdDate ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub


    Private Sub cbSession_EditValueChanged(sender As Object, e As EventArgs) Handles cbSession.EditValueChanged
        Dim szSchdTypeFlag As String

        ' With no session chosen, no URL is shown.
        If cbSession.EditValue Is Nothing Then

           txtUrl.Text = ""
        Else

            szSchdTypeFlag = ""
            If cbSchdType.SelectedIndex = 0 Then
                szSchdTypeFlag = "di"
            ElseIf cbSchdType.SelectedIndex = 1 Then
                szSchdTypeFlag = "ta"
            ElseIf cbSchdType.SelectedIndex = 2 Then
                szSchdTypeFlag = "dv"
            ElseIf cbSchdType.SelectedIndex = 3 Then
                szSchdTypeFlag = "so"
            End If


            txtUrl.Text = "https://" & _dtComp.Rows(0)("odrmchhdrAccessUrl") & "/special/" &
                          szSchdTypeFlag & "/" & Format(dpSchdDate.DateTime, "yyyy-MM-dd") & "/" & cbSession.EditValue

        End If
    End Sub

End Class
