' Button handlers for a popup menu form, plus two shared routines that close a cash and run the
' end-of-day close. Almost every handler hides the popup first and then passes the action to the
' parent form. Some handlers pick _fFnbParent when it is set and fall back to _fRtlParent; others
' call only _fFnbParent. DoEOD checks the cashier state through clsChrCtrl and may call CashClose
' before it asks for confirmation and saves the close. The key handler maps digit keys to button
' clicks for the finance and report popups, and the Load handler can prefix the same digits to
' those button captions.
Partial Public Class dlgPopupMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only TypeFinance and TypeRpt change behaviour in this code: _DialogType picks which
    ''' digit-key map dlgBarcode_KeyDown applies.
    ''' </summary>
    Public Enum enumPopupType
        TypeNon = 0
        TypeTable = 1
        TypeBill = 2
        TypeCash = 3
        TypeFinance = 4
        TypeDelete = 5
        TypeOther = 6
        TypeRpt = 7
        TypeDiscount = 8
    End Enum

    ''' <summary>
    ''' Shared, so it can run without a popup instance. fParent is typed Object and is used only for
    ''' message boxes and CashClose. Each failed check shows a message and returns, so SaveCloseEOD
    ''' is reached only after every check has passed and the user has confirmed.
    ''' </summary>
    Public Shared Sub DoEOD(ByVal fParent As Object)
        Dim szSql As String
        Dim dt As DataTable
        Dim bHdrEOD As Boolean
        Dim iLastSales As Integer
        Dim iEODCount As Integer
        Dim byBusinessType As Byte

        ' For these retail start-up types, the order header and detail tables are emptied before
        ' any check runs. They stay emptied even when the end-of-day close is refused further
        ' down.
        If gStartUpType = enumStartUpType.POS_RetailBarcode _
            OrElse gStartUpType = enumStartUpType.POS_Retail _
            OrElse gStartUpType = enumStartUpType.POS_WithProp _
            OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory _
            OrElse gStartUpType = enumStartUpType.POS_Eyewear _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then

            dt = New DataTable()

            ' Both deletes go to mdSQLFillData as one batch; dt only serves as the call's fill
            ' target.
            szSql = " delete from TOdrHdr;"
            szSql += " delete from TOdrDtl;"
            mdSQLFillData(szSql, dt, Nothing)
        End If

        ' iEODCount, iLastSales and bHdrEOD are filled ByRef by this call. A False result stops
        ' the close with the message asking to close all cashiers.
        If clsChrCtrl.GetEODLastTransid(iEODCount, iLastSales, bHdrEOD) = False Then
            dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "PleaseClosingAllTheCashier", ""), MsgBoxStyle.Information)
            Return
        End If

        ' A True header flag means the end-of-day close is already recorded, so nothing else is
        ' attempted.
        If bHdrEOD Then
            dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "EODAlreadyClose", ""), MsgBoxStyle.Information)
            Return
        End If

        ' When iLastSales is -1, the cash must be dealt with first: multi-cashier setups get a
        ' list and stop, and single-cashier setups close the cash here. Any other value goes
        ' straight to the confirmation prompt.
        If iLastSales = -1 Then

            If clsCommon.IsMultiCashier() = True Then
                Dim szMsg As String
                Dim drw As DataRow

                ' Selects batches that have exactly one TChrTrn row of type 1 or 2, then reads
                ' their start time, user and machine from VChrTrn. The message below lists these
                ' as opened cashes.
                szSql = " SELECT chrtrnCreateTime, chrtrnUserName, MachineName FROM VChrTrn "
                szSql += "WHERE chrtrnBatch IN (SELECT chrtrnBatch FROM TChrTrn "
                szSql += "WHERE chrtrnType IN (1,2) GROUP BY chrtrnBatch HAVING COUNT(*)=1); "

                dt = New DataTable()
                mdSQLFillData(szSql, dt, Nothing)

                ' The message starts with the close-all-cashiers prompt, and each returned row
                ' adds one line under it, separated by vbCrLf.
                szMsg = mdGetLangString("Global", "PleaseClosingAllTheCashier", "")
                For Each drw In dt.Rows
                    If szMsg <> "" Then szMsg += vbCrLf
                    ' A row without a machine name always names the user. With a machine name,
                    ' MultiCashierType decides whether the machine or the user is named.
                    If drw("MachineName") = "" Then
                        szMsg += mdGetLangString("Global", "DateOpenCash", "") & Format(drw("chrtrnCreateTime"), gszDateTimeShortFormat) _
                            & mdGetLangString("Global", "by", "") & drw("chrtrnUserName")

                    Else
                        If clsCommon.MultiCashierType() = enumMultiCashierType.MachineName Then
                            szMsg += mdGetLangString("Global", "DateOpenCash", "") & Format(drw("chrtrnCreateTime"), gszDateTimeShortFormat) _
                                & mdGetLangString("Global", "OnMachineName", "") & drw("MachineName")
                        Else
                            szMsg += mdGetLangString("Global", "DateOpenCash", "") & Format(drw("chrtrnCreateTime"), gszDateTimeShortFormat) _
                                & mdGetLangString("Global", "ByUserName", "") & drw("chrtrnUserName")

                        End If
                    End If
                Next

                ' In multi-cashier mode this branch always ends the close, even when the query
                ' returns no rows. In that case the message holds only the prompt.
                dlgMsgBox.ShowMsg(fParent, szMsg, MsgBoxStyle.Information)
                Return

            Else

                ' Single cashier: the cash is closed as part of the end-of-day close (bEOD True).
                ' If that close fails or is refused, DoEOD stops.
                If CashClose(fParent, True) = False Then Return

            End If
        End If

        ' Only a Cancel result stops the close; any other result goes on to save it.
        If dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "AreYouSurePerfomEODCannotUndo", ""), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Return

        byBusinessType = 0

        ' The business type is 0 and both string arguments are empty. The success message appears
        ' only when SaveCloseEOD returns True; a False result ends silently here.
        If clsChrCtrl.SaveCloseEOD(fParent, 0, byBusinessType, "", "") Then
            iEODCount += 1
            dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "SuccessfulEOD", ""), MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' The popup hides before the package check, so it stays hidden even when the check fails.
    ''' DoEOD gets _fFnbParent when it is set and _fRtlParent otherwise.
    ''' </summary>
    Private Sub btCashEOD_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCashEOD.ClickButtonArea

        Me.Hide()
        If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then Return

        DoEOD(If(_fFnbParent IsNot Nothing, _fFnbParent, _fRtlParent))
    End Sub

    ''' <summary>
    ''' Returns True only when DoCloseChr succeeds. Every other path, including a cash that is
    ''' already closed, leaves the initial False.
    ''' </summary>
    Public Shared Function CashClose(ByVal fParent As Object, ByVal bEOD As Boolean) As Boolean
        Dim ChrSts As Integer
        Dim iCashier As Integer
        Dim bMultiCashier As Boolean
        Dim ChrCtrl As clsChrCtrl

        CashClose = False
        bMultiCashier = False

        ' ChrSts receives the current cash status. Only ChrSts is read afterwards.
        clsChrCtrl.GetCashierStatus(ChrSts, iCashier, "")

        ' Not-open and not-initialised both show the already-closed message, and CashClose returns
        ' False.
        Select Case ChrSts
            Case clsChrCtrl.enumChrStatus.ChrNotOpen
                dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "CashAlreadyClose", ""), MsgBoxStyle.Information)

            Case clsChrCtrl.enumChrStatus.ChrNotInit
                dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "CashAlreadyClose", ""), MsgBoxStyle.Information)

            Case Else
                ' A first cash still pending close (a second cash runs on) cannot be closed as
                ' part of the end-of-day close; outside it, that first cash is the one closed. An
                ' open cash is closed with bMultiCashier False.
                If ChrSts = clsChrCtrl.enumChrStatus.ChrPendingClose Then
                    If bEOD = True Then
                        dlgMsgBox.ShowMsg(fParent, mdGetLangString("Global", "PleaseCloseFirstCashier", ""), MsgBoxStyle.Information)
                        Exit Function
                    End If
                    bMultiCashier = True
                End If

                ' A fresh clsChrCtrl is made on each call and given the parent form before the
                ' close runs.
                ChrCtrl = New clsChrCtrl
                ChrCtrl._fParent = fParent
                If ChrCtrl.DoCloseChr(bEOD, bMultiCashier) = True Then
                    ' Only an end-of-day close clears held bills. fParent is Object, so
                    ' HoldBillClear is bound at run time and the parent must have that method.
                    If bEOD = True Then
                        fParent.HoldBillClear()
                    End If

                    CashClose = True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Same gate and parent choice as btCashEOD, but the cash is closed with bEOD False. A pending
    ''' first cash is therefore allowed and closed in multi-cashier mode.
    ''' </summary>
    Private Sub btCashClose_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCashClose.ClickButtonArea

        Me.Hide()
        If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then Return

        CashClose(If(_fFnbParent IsNot Nothing, _fFnbParent, _fRtlParent), False)
    End Sub

    ''' <summary>
    ''' Table actions such as join, move, split and copy go only to _fFnbParent. There is no
    ''' fallback to the retail parent.
    ''' </summary>
    Private Sub btJoinTbl_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btJoinTbl.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoJoinTbl()
    End Sub

    Private Sub btMoveTbl_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btMoveTbl.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoMoveTbl()
    End Sub

    Private Sub btResetKtnSeq_Click(sender As System.Object, e As System.EventArgs) Handles btResetKtnSeq.Click
        Me.Hide()
        _fFnbParent.ResetKtnSeq()
    End Sub

    Private Sub btPax_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btPax.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoPax()
    End Sub

    Private Sub btSvcTax_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btSvcTax.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoSvcTax()
    End Sub

    ''' <summary>
    ''' Multi-table and split bills go through DoBill with the matching enumBillType.
    ''' </summary>
    Private Sub btMultiTableBill_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btMultiTableBill.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoBill(enumBillType.MultiTableBill)
    End Sub

    Private Sub btSplitBill_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btSplitBill.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoBill(enumBillType.SplitBill)
    End Sub

    ''' <summary>
    ''' The cash counterparts pass the same bill types to DoCash, with False as the second argument.
    ''' </summary>
    Private Sub btMultiTableCash_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btMultiTableCash.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoCash(enumBillType.MultiTableBill, False)
    End Sub

    Private Sub btSplitCash_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btSplitCash.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoCash(enumBillType.SplitBill, False)
    End Sub

    Private Sub btCancelAll_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCancelAll.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoCancelAll()
    End Sub

    Private Sub btReprint_Click(sender As System.Object, e As System.EventArgs) Handles btReprint.Click

        Dim IsTerminalService As Boolean = SystemInformation.TerminalServerSession

    End Sub

    ''' <summary>
    ''' Handlers built like this one send the action to whichever parent is set, checking
    ''' _fFnbParent first.
    ''' </summary>
    Private Sub btCust_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCust.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoCust()
        Else
            _fRtlParent.DoCust()
        End If
    End Sub

    Private Sub btOpenItem_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btOpenItem.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoOpenItem()
        Else
            _fRtlParent.DoOpenItem()
        End If
    End Sub

    Private Sub btRptOrderList_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btRptOrderList.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoRptOrderList()
    End Sub

    Private Sub btRptTrans_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btRptTrans.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoRptTrans()
        Else
            _fRtlParent.DoRptTrans()
        End If
    End Sub

    Private Sub btRptReport_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btRptReport.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoRptReport()
        Else
            _fRtlParent.DoRptReport()
        End If
    End Sub

    Private Sub btSplitTbl_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btSplitTbl.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoSplitTable()
    End Sub

    Private Sub btCopyTblItem_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCopyTblItem.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoCopyTableItem()
    End Sub

    ''' <summary>
    ''' The DebitCard bit in gModuleType decides the DoDeposit flag. A non-zero And result counts as
    ''' True. Without _fFnbParent the handler only hides the popup.
    ''' </summary>
    Private Sub btDeposit_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btDeposit.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            If gModuleType And enumModuleType.DebitCard Then
                _fFnbParent.DoDeposit(True)
            Else
                _fFnbParent.DoDeposit(False)
            End If

        End If

    End Sub

    Private Sub btRdmPsv_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btRdmPsv.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoRdmPsv()
    End Sub

    Private Sub btLastTnsRdmPsv_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btLastTnsRdmPsv.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoLastTnsRdmPsv()
    End Sub

    ''' <summary>
    ''' Digit keys work the same on the top row and the number pad. On the finance popup, 1 to 7
    ''' click the cash buttons in the order Load numbers them; on the report popup, 1 to 3 click the
    ''' report buttons. Pressing a digit marks the key as handled.
    ''' </summary>
    Private Sub dlgBarcode_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
        If _DialogType = enumPopupType.TypeFinance Then
            If e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
                e.Handled = True
                btCashOpen.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then
                e.Handled = True
                btAdditionalCash.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad3 Or e.KeyCode = Keys.D3 Then
                e.Handled = True
                btCashExpenses.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad4 Or e.KeyCode = Keys.D4 Then
                e.Handled = True
                btCashBankIn.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad5 Or e.KeyCode = Keys.D5 Then
                e.Handled = True
                btCashList.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad6 Or e.KeyCode = Keys.D6 Then
                e.Handled = True
                btCashClose.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad7 Or e.KeyCode = Keys.D7 Then
                e.Handled = True
                btCashEOD.PerformClick()
            End If
        ElseIf _DialogType = enumPopupType.TypeRpt Then
            If e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
                e.Handled = True
                btRptReport.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then
                e.Handled = True
                btRptOrderList.PerformClick()
            ElseIf e.KeyCode = Keys.NumPad3 Or e.KeyCode = Keys.D3 Then
                e.Handled = True
                btRptTrans.PerformClick()
            End If
        End If

        ' Escape hides the popup whatever _DialogType is, including the two typed popups above.
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' The culture is applied first, so the digit prefixes are added to the translated captions.
    ''' </summary>
    Private Sub dlgPopupMain_Load(sender As System.Object, e As System.EventArgs)
        Call mdChgCulture(Me, GetType(dlgPopupMain))

        ' When the local-machine setting reads "1", each caption gets its shortcut digit. For
        ' example, btCashClose becomes "6 " plus its text, matching D6 or NumPad6 in
        ' dlgBarcode_KeyDown.
        If mdRegGetLocalMachineString("ShowShortCutKey", "0") = "1" Then

            btCashOpen.Text = "1 " & btCashOpen.Text
            btAdditionalCash.Text = "2 " & btAdditionalCash.Text
            btCashExpenses.Text = "3 " & btCashExpenses.Text
            btCashBankIn.Text = "4 " & btCashBankIn.Text
            btCashList.Text = "5 " & btCashList.Text
            btCashClose.Text = "6 " & btCashClose.Text
            btCashEOD.Text = "7 " & btCashEOD.Text

            btRptReport.Text = "1 " & btRptReport.Text
            btRptOrderList.Text = "2 " & btRptOrderList.Text
            btRptTrans.Text = "3 " & btRptTrans.Text

        End If


        ' This runs after the culture change, so for these two start-up types the fixed "Ref#"
        ' replaces the translated caption of btTblRefNo.
        If gStartUpType = enumStartUpType.POS_Retail OrElse gStartUpType = enumStartUpType.POS_WithProp Then
            btTblRefNo.Text = "Ref#"
        End If

    End Sub

    Private Sub btGovTax_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btGovTax.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoGovTax()
    End Sub

    Private Sub btHoldBill_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btHoldBill.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoHoldBill()
        Else
            _fRtlParent.DoHoldBill()
        End If
    End Sub

    Private Sub btReturnItem_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btReturnItem.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoReturnItem()
    End Sub

    Private Sub btNewStoDpst_Click(sender As System.Object, e As System.EventArgs) Handles btNewStoDpst.Click
        Me.Hide()
        _fFnbParent.DoNewStockDeposit()
    End Sub

    Private Sub btStoDpstList_Click(sender As System.Object, e As System.EventArgs) Handles btStoDpstList.Click
        Me.Hide()
        _fFnbParent.DoStockDepositList()
    End Sub

    ''' <summary>
    ''' Discount selection and price override follow the same parent choice as the customer and item
    ''' handlers.
    ''' </summary>
    Private Sub btDiscountButton_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btDiscountButton.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoDiscountSelection()
        Else
            _fRtlParent.DoDiscountSelection()
        End If
    End Sub

    Private Sub btPriceOverride_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btPriceOverride.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoPriceOverride()
        Else
            _fRtlParent.DoPriceOverride()
        End If

    End Sub

    ''' <summary>
    ''' Only a food-and-beverage parent opens DoCstDlg. With the retail parent, clicking just hides
    ''' the popup.
    ''' </summary>
    Private Sub btMember_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btMember.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoCstDlg()
        End If
    End Sub

    Private Sub btNewDpstItem_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btNewDpstItem.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoNewDeposit()
    End Sub

    Private Sub btDpstItemList_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btDpstItemList.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoDepositList()
    End Sub

    ''' <summary>
    ''' With _fFnbParent, the DebitCard bit chooses between the debit-card balance and the
    ''' customer-point balance. With the retail parent, only the point balance exists; when the
    ''' DebitCard bit is set, nothing happens after hiding.
    ''' </summary>
    Private Sub btCheckBalance_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCheckBalance.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            If gModuleType And enumModuleType.DebitCard Then
                _fFnbParent.DoDebitCardCheckBalance()
            Else
                _fFnbParent.DoCustPointCheckBalance()
            End If
        Else
            If gModuleType And enumModuleType.DebitCard Then
            Else
                _fRtlParent.DoCustPointCheckBalance()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The two parents get different DoCash arguments. _fFnbParent receives the Invoice bill type
    ''' with False, while _fRtlParent receives Non with True, the same arguments btPayByCard passes
    ''' to _fFnbParent.
    ''' </summary>
    Private Sub btInvoice_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btInvoice.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoCash(enumBillType.Invoice, False)
        Else
            _fRtlParent.DoCash(enumBillType.Non, True)
        End If

    End Sub

    Private Sub btKnkOff_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btKnkOff.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoKnockOffInv()
        Else
            _fRtlParent.DoKnockOffInv()
        End If
    End Sub

    ''' <summary>
    ''' The table reference number is handled only with _fFnbParent. On retail start-up types, Load
    ''' relabels this button "Ref#".
    ''' </summary>
    Private Sub btTblRefNo_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btTblRefNo.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoTableRefNo()
        End If

    End Sub

    ''' <summary>
    ''' IB pay and point redeem are DoCash bill types on _fFnbParent, with False as the second
    ''' argument.
    ''' </summary>
    Private Sub btIbPay_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btIbPay.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoCash(enumBillType.IBPay, False)
    End Sub

    Private Sub btPointRedeem_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btPointRedeem.ClickButtonArea
        Me.Hide()
        _fFnbParent.DoCash(enumBillType.PointRedeem, False)
    End Sub

    Private Sub btEOderList_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btEOderList.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoEOrderList()
        End If

    End Sub

    Private Sub btPayByCard_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btPayByCard.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoCash(enumBillType.Non, True)
        End If

    End Sub

    Private Sub btCardReplace_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCardReplace.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoReplaceDebitCard()
        End If

    End Sub

    ''' <summary>
    ''' Top-up always passes True to DoDeposit, whatever the DebitCard bit; btDeposit instead lets
    ''' that bit decide.
    ''' </summary>
    Private Sub btTopUp_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btTopUp.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoDeposit(True)
        End If

    End Sub

    Private Sub btQueueNo_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btQueueNo.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoQueue(False)
        End If

    End Sub

    ''' <summary>
    ''' Release bill runs only for the retail parent. When _fFnbParent is set, the click just hides
    ''' the popup.
    ''' </summary>
    Private Sub btReleaseBill_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btReleaseBill.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
        Else
            _fRtlParent.DoReleaseBill()
        End If
    End Sub

    Private Sub btPntOrderList_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btPntOrderList.ClickButtonArea
        Me.Hide()
        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoPrintOrderList()
        End If
    End Sub

    ''' <summary>
    ''' Paying by deposit uses the DepositPoint bill type and works only with _fFnbParent.
    ''' </summary>
    Private Sub btPayByDpst_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btPayByDpst.ClickButtonArea
        Me.Hide()

        If _fFnbParent IsNot Nothing Then
            _fFnbParent.DoCash(enumBillType.DepositPoint, False)
        End If

    End Sub


End Class
