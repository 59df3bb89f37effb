' A modal dialog waits for a Mifare debit card on the reader named in the registry, then acts on
' the card according to `_formType` and closes with OK. Loading starts a 100 ms timer only when a
' reader is configured. Each tick connects to the reader and handles only a serial it has not just
' seen, then either closes through `RunExit` or shows a message and restarts the timer.
' `_formType`, `_nCstid` and `_decRoundAmt` are read as inputs, and the serial, balance, payment
' type and amount are left in public fields. Helper queries read or reassign the customer's card
' serial, locally or through the cloud call when the centralized module flag is set.
Imports CButtonLib.CButton
Imports System.Data.SqlClient

Public Class dlgRcvCashDebit
    ''' <summary>
    ''' Selects which branch of the timer tick runs once a new card serial is read.
    ''' </summary>
    Public Enum enumFormType
        Non = 0
        WritePersonalInfo
        CheckBalance
        TopUp
        Payment
        CardReplacement
        DeleteData
        NewCard
    End Enum

    Private _cMifare As clsMifare
    Private _szReader As String
    ''' <summary>
    ''' Holds the form type that was active before the delete button switched to `DeleteData`.
    ''' </summary>
    Private _nPrevFormType As enumFormType = enumFormType.Non


    Public _decTotalAmt As Decimal = 0
    Public _decRoundAmt As Decimal = 0
    Public _decGrossAmt As Decimal
    Public _decSvcFeeTbl As Decimal

    Public _decSvcFee As Decimal
    Public _decTaxFee As Decimal
    Public _szTblNo As String = "" 'for end dining only but cater oso use
    Public _decSvcChgAmt As Decimal = 0
    Public _decGovTaxAmt As Decimal = 0
    Public _odrhdrMinusAmtBeforeTax As Decimal = 0
    Public _odrhdrMinusAmtAfterTax As Decimal = 0
    Public _odrhdrDiscountAmtBeforeTax As Decimal = 0
    Public _odrhdrDiscountAmtAfterTax As Decimal = 0
    Public _bUseMemberCard As Boolean = False
    Public _szCardNum As String = ""

    Public _dtPym As DataTable = Nothing
    Public _PymTypeid As Integer
    ''' <summary>
    ''' Last serial handled. It is reset to empty when the reader reports no card, so lifting and
    ''' re-tapping the same card is processed again.
    ''' </summary>
    Public _szSerial As String = ""
    Public _decPaymentAmt As Decimal = 0
    Public _nCstid As Integer = 0
    Public _dateCreated As Date
    Public _formType As enumFormType
    Public _decBalanceAmt As Decimal = 0
    Public _decTopUpAmt As Decimal = 0
    Public _szMsg As String

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub dlgRcvCashDebit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgRcvCashDebit))
        _szReader = mdRegistry.mdRegGetLocalMachineString("DebitMifare", "")
        ' With no reader configured the timer never starts, so only the buttons can close the
        ' dialog.
        If _szReader = "" Then Exit Sub  'no reader

        tmMifare.Interval = 100
        ' OK is hidden because a successful card read closes the dialog itself.
        btOK.Visible = False
        txtTotalAmt.Visible = False
        lbTotalAmt.Visible = False
        btDel.Visible = False
        InitVal()
        If _formType = enumFormType.Payment Then
            txtTotalAmt.Visible = True
            lbTotalAmt.Visible = True
            ' For example, 1234.5 shows as "1,234.50" and a negative amount gets a leading minus.
            ' `Save` later parses this text back as the payment amount.
            txtTotalAmt.Text = _decRoundAmt.ToString("#,##0.00;-#,##0.00")
        End If
        _cMifare = New clsMifare
        tmMifare.Start()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub InitVal()

    End Sub

    Private Sub tmMifare_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmMifare.Tick
        Dim serial As String = ""
        Dim szResult As String = ""

        ' The timer is stopped for the whole tick so a slow reader call cannot overlap the next
        ' tick. It is restarted at the end only on paths that do not close the form.
        tmMifare.Stop()
        szResult = _cMifare.Connect(_szReader, serial)
        If szResult = "" Then
            ' Acting only on a changed serial stops a card left on the reader from being
            ' reprocessed every 100 ms. After an error, the card must be lifted (giving "Error: No
            ' Card") before a retry counts.
            If _szSerial <> serial Then
                _szSerial = serial

                If _formType = enumFormType.WritePersonalInfo Then
                    RunExit()
                    Exit Sub
                ElseIf _formType = enumFormType.CheckBalance Then
                    ' `CheckBalance` and `TopUp` pass the public fields themselves rather than
                    ' locals, unlike `Payment`.
                    If clsTopic.CheckBalanceAmount(serial, _nCstid, _decBalanceAmt) = True Then
                        RunExit()
                        Exit Sub
                    Else
                        ShowErrorMsg("Record not found")
                    End If
                ElseIf _formType = enumFormType.TopUp Then
                    If clsTopic.CheckBalanceAmount(serial, _nCstid, _decBalanceAmt) = True Then
                        RunExit()
                        Exit Sub
                    Else
                        ShowErrorMsg("Record not found")
                    End If
                ElseIf _formType = enumFormType.Payment Then
                    ' Locals are used so a card belonging to someone else does not overwrite
                    ' `_nCstid`, which the card owner must match.
                    Dim nCstid As Integer = 0
                    Dim decBalanceAmt As Decimal = 0
                    If clsTopic.CheckBalanceAmount(serial, nCstid, decBalanceAmt) = True Then
                        If nCstid <> _nCstid Then
                            ShowErrorMsg(mdTools.mdGetLangString("Global", "CustomerNameAndCardDoNotMatch", ""))
                        Else
                            ' With `_decRoundAmt` 50.00 and a balance of 30.00, the error shows
                            ' "30.00". A balance exactly equal to the amount is accepted.
                            If _decRoundAmt > decBalanceAmt Then
                                ShowErrorMsg("Not Enough Credit. Credit Only: " & decBalanceAmt.ToString("0.00"))
                            Else
                                ' The balance is set first because `Save` expects it already
                                ' stored.
                                _decBalanceAmt = decBalanceAmt
                                Save()
                                RunExit()
                                Exit Sub
                            End If
                        End If
                    Else
                        ShowErrorMsg("Record not found")
                    End If
                ElseIf _formType = enumFormType.CardReplacement Then
                    ' Moves this card's serial onto `_nCstid`, clearing it from whichever customer
                    ' held it.
                    UpdateCardSerial()
                    RunExit()
                    Exit Sub
                ElseIf _formType = enumFormType.DeleteData Then
                    RunExit()
                    Exit Sub
                ElseIf _formType = enumFormType.NewCard Then
                    RunExit()
                    Exit Sub
                End If
            End If
        ElseIf szResult = "Error: No Card" Then
            _szSerial = ""
            lbMsg.Text = "Please Tag Debit Card ..."
        End If
        _cMifare.Disconnect()
        tmMifare.Start()
    End Sub

    Private Sub ShowErrorMsg(ByVal szMsg As String)
        ' Two blank lines push the message down in the label. The comparison avoids rewriting the
        ' same text on every tick.
        szMsg = vbNewLine & vbNewLine & szMsg
        If lbMsg.Text <> szMsg Then lbMsg.Text = szMsg
    End Sub

    Private Sub RunExit()
        _cMifare.Disconnect()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Returns an empty string when no customer other than `_nCstid` holds the current serial.
    ''' Otherwise it returns a message: no card, serial in use, or record not found.
    ''' </summary>
    Private Function CheckCardSerial() As String
        Dim szError As String = "Error"
        Dim dr As DataTable
        Dim SQL As String = ""
        If _szSerial = "" Then Return "No Card"

        dr = New DataTable
        SQL = ""
        Dim bCloudMode As Boolean = (gModuleType And enumModuleType.CustomerCentralized) <> 0
        SQL = SQL & " Select count(*) From TCst Where cstid<>" & _nCstid & " AND cstRfidSerial=N'" & mdDBUtil.mdSQLMkStr(_szSerial) & "' " & vbNewLine
        If bCloudMode = True Then
            Call mdSqlComm.mdSQLFillDataByCloud(SQL, dr, Nothing)
        Else
            Call mdSqlComm.mdSQLFillData(SQL, dr, Nothing)
        End If
        If dr.Rows.Count > 0 Then
            ' `count(*)` yields one row, so "Record Not Found" is reached only if the query
            ' returns no rows at all.
            If dr(0)(0) = 0 Then
                Return ""
            Else
                Return "Serial No in used"
            End If
        End If
        Return "Record Not Found"
    End Function

    ''' <summary>
    ''' Every early `Exit Function` returns the Boolean default, False. True comes only from an
    ''' exact match with the stored serial.
    ''' </summary>
    Private Function CompareCardSerial(ByVal cstid As Integer, ByVal szSerial As String) As Boolean
        Dim fg As Boolean = False
        Dim szSQL As String = ""
        Dim objValue As Object

        If cstid = 0 Then Exit Function
        If szSerial = "" Then Exit Function

        szSQL = szSQL & " Select cstRfidSerial From TCst Where cstid=" & cstid & vbNewLine
        objValue = mdSqlComm.mdSQLTransEndRet(szSQL)
        If IsDBNull(objValue) = True Then Exit Function

        If objValue = szSerial Then Return True

        Return fg
    End Function

    ''' <summary>
    ''' Returns False and leaves `szSerial` untouched when `cstid` is 0. A null stored serial clears
    ''' `szSerial` and returns False.
    ''' </summary>
    Private Function GetCardSerialByCstid(ByVal cstid As Integer, ByRef szSerial As String) As Boolean
        Dim fg As Boolean = False
        Dim szSQL As String = ""
        Dim objValue As Object

        If cstid = 0 Then Exit Function
        szSQL = szSQL & " Select cstRfidSerial From TCst Where cstid=" & cstid & vbNewLine
        objValue = mdSqlComm.mdSQLTransEndRet(szSQL)
        If IsDBNull(objValue) = True Then
            szSerial = ""
            Exit Function
        Else
            szSerial = objValue
            Return True
        End If
    End Function

    Private Function UpdateCardSerial() As Boolean
        Dim fg As Boolean = False
        Dim SQL As String = ""
        Dim dr As DataTable

        dr = New DataTable
        SQL = ""
        Dim bCloudMode As Boolean = (gModuleType And enumModuleType.CustomerCentralized) <> 0
        ' Clearing the serial from every customer first means that after the second statement only
        ' `_nCstid` holds it.
        SQL = SQL & " UPDATE TCst SET cstRfidSerial='' WHERE cstRfidSerial=N'" & mdDBUtil.mdSQLMkStr(_szSerial) & "' " & vbNewLine
        SQL = SQL & " Update TCst SET cstRfidSerial=N'" & mdDBUtil.mdSQLMkStr(_szSerial) & "' Where cstid=" & _nCstid & vbNewLine
        ' In cloud mode the batch goes through the cloud call, and `mdSQLTransEndRet` then runs it
        ' in both modes. The function returns True whatever the outcome.
        If bCloudMode = True Then
            Call mdSqlComm.mdSQLFillDataByCloud(SQL, dr, Nothing)
        End If
        mdSqlComm.mdSQLTransEndRet(SQL)
        fg = True

        Return fg
    End Function

    Private Function Save() As Boolean
        Dim fg As Boolean = False


        'must setting balanceamount before call save()
        _PymTypeid = 20
        ' The amount comes from the displayed text, so it is `_decRoundAmt` as rounded to two
        ' decimals by the load-time format.
        _decPaymentAmt = mdVal(txtTotalAmt.Text)

        fg = True
        Return fg
    End Function

    Private Sub btDel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDel.ClickButtonArea
        _nPrevFormType = _formType
        ' After this switch, the next newly tapped card closes the dialog with OK without touching
        ' any data.
        _formType = enumFormType.DeleteData
    End Sub
End Class
