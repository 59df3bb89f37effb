' Runs one card sale, QR sale or void through a clsRevPay device object and reports the outcome
' through DialogResult and the public result fields. Load picks the device port, sends the request
' and starts tmMifare. Device replies reach CallBack_DataReceived, which moves onto the UI thread,
' parses the tagged fields and sets _nStatus or _szDisplayMsg. tmMifare polls that shared state
' and closes the dialog, while the Cancel button asks the device to cancel and tmCancel limits how
' long a decline counts as a cancellation.
#Region "Options"

Option Explicit On

#End Region

#Region "mPosBack"

Imports System.Data.SqlClient

#End Region

Public Class dlgOrder_RevPay

#Region "Variables"
    ''' <summary>
    ''' Created in Load; the approve, decline-after-cancel and second Cancel click paths dispose it
    ''' before closing.
    ''' </summary>
    Private _cRevPay As clsRevPay = Nothing
    Public _szRevPayPort As String = "" 'Optional

    ''' <summary>
    ''' Set only from the exception message when Load fails.
    ''' </summary>
    Public _szErrorMsg As String = ""

    ''' <summary>
    ''' Load sets a title only for QRPayment, Sale and Void; any other code sets DialogResult to
    ''' Cancel.
    ''' </summary>
    Public _nPayType As clsRevPay.TransCode 'Requred
    Public _decRoundAmt As Decimal = 0 'Requred
    Public _szUniqueId As String = "" 'Requred

    ''' <summary>
    ''' These fields are filled from the device reply, except _szInvNo, which Void reads as its
    ''' input.
    ''' </summary>
    Public _szTerminalId As String = "" 'Optional
    Public _szApprovalCode As String = "" 'Optional
    Public _szInvNo As String = "" 'Optional
    Public _nIssuerId As Integer 'Optional
    Public _szIssuerName As String = "" 'Optional
    Public _szCardNum As String = "" 'Optional
    Public _szTranId As String = "" 'Optional
    Public _szRefNo As String = "" 'Optional

    ''' <summary>
    ''' True from a Cancel click until tmCancel fires ten seconds later.
    ''' </summary>
    Private _bIsCancel As Boolean = False
    ''' <summary>
    ''' Becomes 2 only when a second "02" response equals the first one seen.
    ''' </summary>
    Private _nCount As Integer = 0
    Private _szPrevResponse As String = ""
    Private _szResponse As String = ""
    ''' <summary>
    ''' 0 means pending, 1 approved, 2 declined while cancelling; only tmMifare acts on it.
    ''' </summary>
    Private _nStatus As Integer = 0

    ''' <summary>
    ''' While empty, Cancel requests a device cancel; once set, Cancel closes the dialog at once.
    ''' </summary>
    Private _szDisplayMsg As String = ""

    Dim _szLogLoc As String = clsCommon.GetTmpFolder() + "LogRevPay.txt"
#End Region

#Region "Paint"
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub
#End Region

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        If _szDisplayMsg = "" Then
            _bIsCancel = True
            btCancel.Enabled = False
            _szDisplayMsg = "Cancelling, Please wait.."
            lbMsg.Text = "Cancelling, Please wait.."

            _cRevPay.CancelRequest()

            tmCancel.Start()
        Else
            _cRevPay.Dispose()
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The Load event starts the request.
    ''' </summary>
    Private Sub dlgRcvCashDebit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgOrder_RevPay))

        Try
            tmCancel.Interval = 10000

            If _szRevPayPort = "" Then
                Dim szSQL As String = ""
                Dim DS As New DataSet
                ' Reads the receipt printer row for this machine; its piCCPort column supplies the
                ' device port when the caller gave none.
                szSQL = szSQL & " SELECT * FROM TPntInfo" & _
                        " WHERE piType=" & enumPntInfoType.Receipt & _
                        " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(Environment.MachineName) & "' ; "

                mdSqlComm.mdSQLFillData(szSQL, DS, Nothing)
                If DS.Tables(0).Rows.Count > 0 Then
                    ' A null or empty column leaves the port empty.
                    If Not DS.Tables(0).Rows(0).Item("piCCPort") Is DBNull.Value AndAlso DS.Tables(0).Rows(0).Item("piCCPort") <> "" Then
                        _szRevPayPort = DS.Tables(0).Rows(0).Item("piCCPort").ToString.Trim
                    End If
                End If
            End If

            If _nPayType = clsRevPay.TransCode.QRPayment Then
                lbTitle.Text = "QR Payment"
            ElseIf _nPayType = clsRevPay.TransCode.Sale Then
                lbTitle.Text = "Credit Card Payment"
            ElseIf _nPayType = clsRevPay.TransCode.Void Then
                lbTitle.Text = "Void Payment"
            Else
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
            End If

            _cRevPay = New clsRevPay(Me, _szRevPayPort)
            lbMsg.Text = "Processing, Please wait.."

            If _nPayType = clsRevPay.TransCode.Sale OrElse _nPayType = clsRevPay.TransCode.QRPayment Then
                _cRevPay.SalesRequest(_nPayType, _decRoundAmt, _szUniqueId)
                clsCommon.LogToFile(_szLogLoc, "Sales Request _nPayType : " & _nPayType & ", _decRoundAmt : " & _decRoundAmt & ", _szUniqueId : " & _szUniqueId)
            ElseIf _nPayType = clsRevPay.TransCode.Void Then
                _cRevPay.VoidRequest(_szInvNo)
                clsCommon.LogToFile(_szLogLoc, "Void Request _szInvNo : " & _szInvNo)
            End If

            ' Starts duplicate detection fresh before any reply.
            _szPrevResponse = ""

            tmMifare.Start()
        Catch ex As Exception
            _szErrorMsg = ex.Message
            clsCommon.LogException("dlgOrder_RevPay.Load.Error : ", ex)
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Called by clsRevPay for each reply, possibly from a thread other than the UI thread.
    ''' </summary>
    Public Sub CallBack_DataReceived(ByVal data As String)
        If InvokeRequired Then
            Invoke(New DoStuffDelegate(AddressOf CallBack_DataReceived), data)
            Return
        End If

        Dim szParamLeft As String = ""
        Dim szParamRight As String = ""

        Try
            clsCommon.LogToFile(_szLogLoc, "DataReceived : " + data)
            ' Splits on the literal text "1C", and the loop skips the first and last pieces;
            ' "A1CB1CC1CD" yields A, B, C, D, so only B and C are parsed.
            Dim szArr() As String = data.Split(New String() {"1C"}, StringSplitOptions.RemoveEmptyEntries)
            For nCount As Integer = 1 To szArr.Length - 2
                _cRevPay.ProcessData(szArr(nCount), szParamLeft, szParamRight)

                Select Case szParamLeft.Trim
                    Case "01"
                        _szApprovalCode = szParamRight.Trim
                    Case "02"
                        ' The first "02" sets _nCount to 1; an identical "02" in a later reply
                        ' sets it to 2 and lets the result be judged.
                        If _szPrevResponse = "" Then
                            _nCount = 1
                            _szPrevResponse = szParamRight.Trim
                        ElseIf _szPrevResponse = szParamRight.Trim Then
                            _nCount = 2
                        End If
                        _szResponse = szParamRight.Trim
                    Case "65"
                        _szInvNo = szParamRight.Trim
                    Case "D2"
                        _szIssuerName = szParamRight.Trim
                    Case "D4"
                        ' A non-numeric issuer id throws here, and the Catch rethrows it to the
                        ' caller.
                        _nIssuerId = CInt(szParamRight.Trim)
                    Case "30"
                        _szCardNum = szParamRight.Trim
                    Case "Q0"
                        _szTranId = szParamRight.Trim
                    Case "Q1"
                        _szRefNo = szParamRight.Trim
                    Case "16"
                        _szTerminalId = szParamRight.Trim
                End Select

                clsCommon.LogToFile(_szLogLoc, "DataReceived : " & nCount & " : " & szParamLeft & " : " & szParamRight)
            Next

            _szIssuerName = _cRevPay.GetIssuerName(CStr(_nIssuerId), _szIssuerName)

            If _nCount = 2 Then
                If (_szResponse.ToLower = "success" OrElse _szResponse.ToLower = "approved") Then
                    ' An approval whose invoice is already recorded is discarded by ResetVal, and
                    ' the dialog waits for the next reply.
                    If IsPrevTrans(_szInvNo) Then
                        ResetVal()
                    Else
                        _nStatus = 1
                        Exit Sub
                    End If
                Else
                    ' A decline ends the dialog only within the cancel window; otherwise it is
                    ' shown as a message.
                    If _bIsCancel Then
                        If _szResponse.ToLower = "decline" OrElse _szResponse.ToLower = "declined" Then
                            _nStatus = 2
                            Exit Sub
                        End If
                    End If

                    _szDisplayMsg = _szResponse
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether an approved invoice number was already stored as a payment.
    ''' </summary>
    Private Function IsPrevTrans(ByVal szInvNo As String) As Boolean
        ' Voids are never treated as repeats.
        If _nPayType = clsRevPay.TransCode.Void Then Return False

        ' An empty invoice number counts as a repeat, so such an approval is never accepted.
        If szInvNo = "" Then Return True

        Dim objTrans As Object

        ' Counts payments on this cashier machine with the same invoice created within the last
        ' four months; CBool turns any nonzero count into True.
        Dim szSQL As String = " SELECT COUNT(*) FROM VTrnPym" & _
            " WHERE trnpymInvNo='" & mdDBUtil.mdSQLMkStr(szInvNo) & "' AND DATEADD(Month, 4, trnpymCreateDate)>GETDATE()" & _
            " AND MachineName=N'" & mdDBUtil.mdSQLMkStr(clsCommon.GetCashierMachineName("")) & "' "

        objTrans = mdSqlComm.mdSQLTransEndRet(szSQL)

        Return CBool(objTrans)
    End Function

    ''' <summary>
    ''' Clears all parsed results and status so the next reply is judged from scratch.
    ''' </summary>
    Private Sub ResetVal()
        _nCount = 0
        _szPrevResponse = ""
        _szResponse = ""
        _nStatus = 0

        _szDisplayMsg = ""

        _szTerminalId = ""
        _szApprovalCode = ""
        _szInvNo = ""
        _nIssuerId = 0
        _szIssuerName = ""
        _szCardNum = ""
        _szTranId = ""
        _szRefNo = ""
    End Sub

    Private Sub tmMifare_Tick(sender As System.Object, e As System.EventArgs) Handles tmMifare.Tick
        ' Stopping and restarting around the work keeps ticks from overlapping while the dialog
        ' closes.
        tmMifare.Stop()

        If _nStatus = 1 Then
            _cRevPay.Dispose()
            Me.DialogResult = DialogResult.OK
            Me.Close()
            Exit Sub
        ElseIf _nStatus = 2 Then
            _cRevPay.Dispose()
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Exit Sub
        ElseIf _szDisplayMsg <> "" Then
            lbMsg.Text = _szDisplayMsg
        End If

        tmMifare.Start()
    End Sub

    ''' <summary>
    ''' After ten seconds a decline no longer ends the dialog, and Cancel can be clicked again.
    ''' </summary>
    Private Sub tmCancel_Tick(sender As System.Object, e As System.EventArgs) Handles tmCancel.Tick
        tmCancel.Stop()

        _bIsCancel = False
        btCancel.Enabled = True
    End Sub

    ''' <summary>
    ''' Matches CallBack_DataReceived so that method can Invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub DoStuffDelegate(ByVal data As String)
End Class
