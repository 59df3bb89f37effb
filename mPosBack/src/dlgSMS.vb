' Validates the message and recipient list, checks the SMS credit balance, then opens one
' connection to the SMS database and inserts one TSMSSend row per customer before asking the hub
' to send. OK closes the dialog only when Send returns True, so any refusal or error keeps the
' typed message on screen. The wait cursor is switched on before the work and off in Finally,
' whatever the outcome.
Imports System.Data.SqlClient

''' <summary>
''' Sends one SMS to each customer in _lstCst. "{NAME}" in the message is replaced by each
''' customer's name. The messages are queued in TSMSSend of the SMS database that frmSmsList
''' lists, under this shop's SMS key, and the SMS hub is then told to send them.
''' </summary>
Public Class dlgSMS
    Public _lstCst As List(Of clsSMSCst)

    ''' <summary>
    ''' One recipient: customer id, name and SMS number.
    ''' </summary>
    Public Class clsSMSCst
        Public id As Integer
        Public szName As String
        Public szSMS As String
    End Class

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Send() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSMS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgSMS))
        OK_Button.Text = mdTools.mdGetLangString(Me.Name, "Send", "Send")
    End Sub

    Private Sub txtMsg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMsg.TextChanged
        ' Counts the raw text, so each "{NAME}" counts as six characters here, while the length
        ' actually sent depends on each customer's name.
        lbCount.Text = CStr(txtMsg.Text.Length)
    End Sub

    Private Function Send() As Boolean
        ' Blank text or an empty or missing recipient list returns False without any message, so
        ' OK just leaves the dialog open.
        If txtMsg.Text.Trim = "" OrElse _lstCst Is Nothing OrElse _lstCst.Count = 0 Then Return False
        ' Only a balance of zero or below stops the send here.
        If clsCommon.DoCheckSmsBal() <= 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "InsufficientCreditBalance", "Insufficient Credit Balance."), MsgBoxStyle.Exclamation)
            Return False
        End If

        mdUtil.mdWait(True)
        Try
            Dim szConStr As String = String.Format("Server={0};Database={1};User ID=sa;Password={2}", "db.example,56990", "mPosMain", mdConst.mdGetSQLSaPw(mdConst.enumSQLConnType.Cloud))
            Using sqlConn As New SqlConnection(szConStr)
                sqlConn.Open()
                For Each cst As clsSMSCst In _lstCst
                    Using cmd As New SqlCommand(" INSERT INTO TSMSSend(SMSCreateDate,cstid,SMSType,SMSPhoneNumber,SMSCstName,SMSMsg,SMSKey,bchid) VALUES(GETDATE(),@cstid,0,@Phone,@Name,@Msg,@Key,@bchid) ", sqlConn)
                        cmd.Parameters.AddWithValue("@cstid", cst.id)
                        cmd.Parameters.AddWithValue("@Phone", cst.szSMS)
                        cmd.Parameters.AddWithValue("@Name", cst.szName)
                        ' Replace is case-sensitive and covers every occurrence: "Hi {NAME}" sent
                        ' to Ann becomes "Hi Ann", while "{name}" is sent as typed.
                        cmd.Parameters.AddWithValue("@Msg", txtMsg.Text.Replace("{NAME}", cst.szName))
                        cmd.Parameters.AddWithValue("@Key", gszSMSKeyCode)
                        cmd.Parameters.AddWithValue("@bchid", gnBchid)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
            ' Reached only after every insert has succeeded; an exception from any insert skips it
            ' and goes straight to the Catch.
            clsCommon.TriggerSendSMS()
        Catch ex As Exception
            clsCommon.LogException("dlgSMS.Send.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        Finally
            mdUtil.mdWait(False)
        End Try
        Return True
    End Function
End Class
