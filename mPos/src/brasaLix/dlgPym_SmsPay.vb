' Confirms a customer payment or point redemption with a one-time code sent to the customer's SMS
' number. On load, the form checks the SMS key and the remote credit balance. It then reads the
' customer, branch, redeem rate and redeem payment type in one batch, cleans up the phone number
' and shows the amounts. Submit works in two stages keyed by its Tag: stage 0 queues the code
' message in the cloud SMS table, and stage 1 compares the typed code and closes with OK. Callers
' set the public fields before showing the form and read _decRoundAmt, _nCustRedeemPoint and the
' redeem fields after an OK result.
Imports mPos
Namespace Global.brasaLix
Public Class dlgPym_SmsPay
    Public _nCstid As Integer = 0
    ''' <summary>
    ''' A value of 0 selects payment mode; any other value selects point redeem mode, which also
    ''' fills the redeem rate, the payment type and the point count.
    ''' </summary>
    Public _nType As Integer = 0
    Public _decTotalAmt As Decimal = 0
    ''' <summary>
    ''' Set only by DoPay when the code matches, and set to the rounded total.
    ''' </summary>
    Public _decRoundAmt As Decimal = 0
    Public _nCustRedeemPoint As Integer = 0
    Public _decCustPointRedeemRate As Decimal = 0
    Public _nCustRedeemPymtypeid As Integer = 0
    ''' <summary>
    ''' The one-time code. If the caller passes one in, the form opens directly in accept mode and a
    ''' resend reuses the same code.
    ''' </summary>
    Public _szSmsCode As String = ""
    Public _PymTypeid As Int32 = 0
    Public _dtPym As DataTable = Nothing

    Private _nIbPayReqID As Integer = 0
    Private _szTelNo As String = ""
    Private _szCstName As String = ""
    Private _nBchid As Integer = gnBchid
    Private _szBchName As String = ""

    Private Sub btCancel_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCashRecv_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gszSMSKeyCode = "" Then
            dlgMsgBox.ShowMsg(Me, "No SMS Key Code.", MsgBoxStyle.OkOnly)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        ' DoCheckBal returns 0 on any failure, so an unreachable balance service also cancels the
        ' dialog here.
        If DoCheckBal() <= 0 Then
            dlgMsgBox.ShowMsg(Me, "Insufficient Credit Balance.", MsgBoxStyle.OkOnly)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        If _nType = 0 Then
            lbTitle.Text = "Payment"
            lbLine3.Visible = False
            txtPointRedeem.Visible = False
            ' Shrinks the form by 45 to close the gap left by the hidden point row.
            Me.Height = Me.Height - 45
        Else
            lbTitle.Text = "Point Redeem"
            lbLine3.Visible = True
            txtPointRedeem.Visible = True
        End If

        Dim ds As New DataSet
        Dim str As String = ""

        Try
            ' The four statements in this batch come back as ds.Tables(0) to ds.Tables(3) in this
            ' order, and the indexes used below depend on that order.
            str += " SELECT cstTel, cstName, cstCardNum, cstSMS FROM TCst WHERE cstid=" & _nCstid & " " & vbCrLf
            str += " SELECT * FROM TBchInfo WHERE bchinfoid=" & gnBchid & vbCrLf
            str += " SELECT comMoney FROM TSyncCommon WHERE comid=" & 6 & vbCrLf
            str += " SELECT * FROM TPymType WHERE bchid=" & gnBchid & " and pymtypeName='Redeem' order by pymtypeid ; "
            mdSQLFillData(str, ds, Nothing)

            If ds.Tables(0).Rows.Count = 0 Then
                clsCommon.LogException("dlgPym_SmsPay.Error : " & _nCstid & " Customer Not Found ", Nothing)
                dlgMsgBox.ShowMsg(Me, "Customer Not Found", MsgBoxStyle.OkOnly)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            clsCommon.LogException("dlgPym_SmsPay.Error : " & str & " : ", ex)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End Try

        ' OrElse stops before the string compare, which would fail on a DBNull value.
        If IsDBNull(ds.Tables(0).Rows(0).Item("cstSMS")) OrElse ds.Tables(0).Rows(0).Item("cstSMS") = "" Then
            clsCommon.LogException("dlgPym_SmsPay.Error : " & _nCstid & " Customer SMS No Empty. Cannot redeem. ", Nothing)
            dlgMsgBox.ShowMsg(Me, "Customer SMS No Empty. Cannot redeem.", MsgBoxStyle.OkOnly)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        ' Rounding happens before points are derived, so the point count and the displayed amount
        ' use the same rounded total.
        _decTotalAmt = clsCommon.GetRoundAmt(_decTotalAmt)

        ' In redeem mode this assumes the branch has a 'Redeem' payment type and that comid 6
        ' exists. Rows(0) throws if either query returns nothing.
        If _nType <> 0 Then
            _nCustRedeemPymtypeid = ds.Tables(3).Rows(0).Item("pymtypeid")
            _decCustPointRedeemRate = ds.Tables(2).Rows(0).Item("comMoney")
        End If

        _szBchName = ds.Tables(1).Rows(0).Item("bchinfoName")
        _szCstName = ds.Tables(0).Rows(0).Item("cstName")

        _szTelNo = ds.Tables(0).Rows(0).Item("cstSMS")
        _szTelNo = _szTelNo.Replace("+", "")
        _szTelNo = _szTelNo.Replace(" ", "")
        _szTelNo = _szTelNo.Replace("-", "")

        ' A number with a leading zero gets "6" in front. For example, "012-345 6789" first loses
        ' its dash and space to become "0123456789", then becomes "60123456789".
        If _szTelNo.StartsWith("0") Then _szTelNo = "6" + _szTelNo

        If _nType = 0 Then
            _nCustRedeemPoint = 0
        Else
            _nCustRedeemPoint = clsCustPoint_C2B.ConvertAmountToPoint(_decTotalAmt, _decCustPointRedeemRate)
        End If

        txtCstName.Text = _szCstName
        txtSmsNo.Text = ds.Tables(0).Rows(0).Item("cstSMS")
        txtPaymentAmt.Text = _decTotalAmt.ToString("#,##0.00;-#,##0.00")
        txtPointRedeem.Text = _nCustRedeemPoint.ToString

        btCancel.Text = "Cancel"
        ' Tag 0 means the next Submit requests a code; Tag 1 means it checks the typed code.
        If _szSmsCode = "" Then
            btSubmit.Tag = 0
            btSubmit.Text = "Request Code"

            txtRedeemCode.ReadOnly = True
            btResend.Visible = False
        Else
            btSubmit.Tag = 1
            btSubmit.Text = "Accept"

            txtRedeemCode.ReadOnly = False
            txtRedeemCode.Focus()
        End If
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub


    Private Sub btSubmit_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btSubmit.ClickButtonArea
        If btSubmit.Tag = 0 Then
            If DoSendSMS() Then
                btSubmit.Tag = 1
                btSubmit.Text = "Accept"

                txtRedeemCode.ReadOnly = False
                txtRedeemCode.Focus()

                ' The resend button stays hidden until the timer's first tick.
                tmResend.Start()
            End If
        Else
            Dim bIsOK As Boolean = DoPay()
            ' On a wrong code the dialog stays open so the user can try again.
            If bIsOK = False Then Exit Sub

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btResend_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btResend.ClickButtonArea
        If DoSendSMS() Then
            btResend.Visible = False
            btSubmit.Tag = 1
            btSubmit.Text = "Accept"

            txtRedeemCode.ReadOnly = False
            txtRedeemCode.Focus()

            tmResend.Start()
        End If
    End Sub

    Private Sub tmResend_Tick(sender As Object, e As EventArgs) Handles tmResend.Tick
        ' Stopping the timer inside the tick makes it fire only once per Start.
        tmResend.Stop()
        btResend.Visible = True
    End Sub

    Private Function DoSendSMS() As Boolean
        Dim b As Boolean = False
        Dim ds = New DataTable
        Dim tSQL, s, m, fld As String
        Dim g_conn As clsSQLConn

        Try
            If _szSmsCode = "" Then
                ' Takes six characters starting at index 2 of the unique number. A string shorter
                ' than eight characters throws, which the Catch below reports before returning
                ' False.
                _szSmsCode = clsCommon.GetUniqueNumber.ToString.Substring(2, 6)
            End If

            s = ""
            fld = ""
            m = ""

            ' The script declares a variable, opens a transaction, appends the TSMSSend insert
            ' built from the field and value pairs, commits and then selects 1.
            tSQL = " declare @SMSSendid int " & vbCrLf
            tSQL += " begin transaction " & vbCrLf

            mdDBInstString(s, fld, "SMSCreateDate", "GetDate()", m, True)
            mdDBInstString(s, fld, "cstid", _nCstid, m, False)
            mdDBInstString(s, fld, "SMSType", 0, m, False)
            mdDBInstString(s, fld, "SMSPhoneNumber", _szTelNo, m, False)
            mdDBInstString(s, fld, "SMSCstName", txtCstName.Text.Trim, m, False)
            mdDBInstString(s, fld, "SMSMsg", "Your redeem code is " & _szSmsCode, m, False)
            mdDBInstString(s, fld, "SMSKey", gszSMSKeyCode, m, False)
            mdDBInstString(s, fld, "bchid", gnBchid, m, False)
            mdSQLTransInsert(tSQL, "TSMSSend", s, fld)

            tSQL += " COMMIT TRANSACTION" & vbCrLf
            tSQL += " select 1  " & vbCrLf

            ' The insert goes to a connection built here for the cloud database, and the Finally
            ' disposes it even if execution throws.
            Dim szConstr As String = String.Format("Server={0};Database={1};User ID=sa;Password={2}", "sql.cloudhost.example,56990", "brasaLixMain", mdGetSQLSaPw(enumSQLConnType.Cloud))
            g_conn = New clsSQLConn(szConstr)

            Try
                Call g_conn.ExecString(tSQL)
            Finally
                If g_conn IsNot Nothing Then g_conn.Dispose()
            End Try

            ' Reached only after the insert succeeds, so a failed queue write triggers nothing.
            Call clsCommon.TriggerSendSMS()

            ' Any exception from code generation, the insert or the trigger leaves b False and
            ' shows the message to the user.
            b = True
        Catch ex As Exception
            clsCommon.LogException("dlgPym_SmsPay.DoSendSMS.Error : ", ex)
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
        End Try

        Return b
    End Function

    Private Function DoPay() As Boolean
        Dim b As Boolean = False

        ' Compares the trimmed typed text with the stored code exactly. A match copies the total
        ' into _decRoundAmt for the caller.
        If txtRedeemCode.Text.Trim = _szSmsCode Then
            _decRoundAmt = _decTotalAmt
            Return True
        Else
            dlgMsgBox.ShowMsg(Me, "Redeem Code Not Match", MsgBoxStyle.OkOnly)
            Return b
        End If
    End Function

    Private Function DoCheckBal() As Decimal
        Dim Bal As Decimal = 0

        Try
            Using wClient As New System.Net.WebClient
                ' Reads the whole response body as the balance. CDec throws on non-numeric text,
                ' which falls through to the Catch.
                Using stream As IO.Stream = wClient.OpenRead(String.Format("https://tasksvc.smshost.example/api/SmsHub/{0}?code={1}", "ChkBal", gszSMSKeyCode))
                    Using reader As New IO.StreamReader(stream)
                        Bal = CDec(reader.ReadToEnd)

                    End Using

                End Using

            End Using

        Catch ex As Exception
            ' Any failure maps to zero, which Load treats as an insufficient balance.
            Bal = 0

        End Try

        Return Bal
    End Function
End Class
End Namespace
