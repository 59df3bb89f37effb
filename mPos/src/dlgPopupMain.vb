' Shows a small popup menu of command buttons stacked directly above the button that opened it.
' The buttons it shows depend on the popup type, the startup type, the licensed module flags, the
' user permission bits and a registry hide list. Run must be called first: it stores the popup
' type, the anchor button and the parent form, hides every button, builds the list for this popup,
' removes hidden names, lays out the remaining buttons and shows the form owned by the parent.
' Each cashier handler then hides the popup, checks the package and cashier state, and passes the
' work to a cashier-control object or a modal dialog owned by the parent that Run stored.
#Region " Import Namespace "
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports CButtonLib
Imports CMSMLib
Imports CtrlLlsen
Imports CControlLib

#End Region

Partial Public Class dlgPopupMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These buttons join the others that Run hides first and then shows again only when the popup
    ''' type and settings call for them.
    ''' </summary>
    Friend WithEvents btCardReplace As CButtonLib.CButton
    Friend WithEvents btTopUp As CButtonLib.CButton
    Friend WithEvents btQueueNo As CButtonLib.CButton
    Friend WithEvents btReleaseBill As CButtonLib.CButton
    Friend WithEvents btPntOrderList As CButtonLib.CButton
    Friend WithEvents btPayByDpst As CButtonLib.CButton

    ''' <summary>
    ''' Set by Run. It selects which branch builds the button list, so it must be set before
    ''' anything is shown.
    ''' </summary>
    Public _DialogType As enumPopupType
    ''' <summary>
    ''' The button the popup is anchored to. Its screen rectangle fixes both the width and the
    ''' position of the popup.
    ''' </summary>
    Public _btParent As CButton
    ''' <summary>
    ''' Only one of these two parent fields is set, depending on the parent form's name. The
    ''' handlers use the F&amp;B parent when it is set and the retail parent otherwise, and Run
    ''' shows the redemption buttons only for the F&amp;B parent.
    ''' </summary>
    Public _fFnbParent As frmOrder_Main_1
    Public _fRtlParent As frmMainRetailTouch

    ''' <summary>
    ''' Prepares and shows the popup for one anchor button. Calling it again on the same instance
    ''' hides every button again and rebuilds the list, but a parent field set by an earlier call is
    ''' never cleared.
    ''' </summary>
    Public Sub Run(ByVal fParent As Form, ByVal btParent As CButton, ByVal DialogType As enumPopupType)
        _DialogType = DialogType
        _btParent = btParent
        If fParent.Name = "frmOrder_Main_1" Then
            _fFnbParent = fParent
        Else
            _fRtlParent = fParent
        End If

        'Position dialog above button
        Dim pt As Point = _btParent.PointToClient(New Point(0, 0))
        ' PointToClient of the screen origin gives the button's screen position with its sign
        ' flipped, so negating it gives screen coordinates. For example, a button at screen (200,
        ' 600) maps the origin to (-200, -600), which gives rc = (200, 600, width, height).
        Dim rc As New Rectangle(0 - pt.X, 0 - pt.Y, _btParent.Width, _btParent.Height)
        ' Widens the rectangle by 15 on each side and makes it 5 taller at top and bottom. A
        ' 100x50 button becomes a 130x60 cell starting at (185, 595).
        rc.Inflate(15, 5)
        ' If the widened cell would run past the parent's right edge, it is shifted left by the
        ' overflow so the popup stays inside the parent.
        If rc.Right > fParent.Right Then
            rc.Offset(fParent.Right - rc.Right, 0)
        End If

        Dim i As Integer

        'Pre-hide all the buttons
        btMoveTbl.Hide()
        btJoinTbl.Hide()
        btGroupTbl.Hide()
        btCashOpen.Hide()
        btAdditionalCash.Hide()
        btCashExpenses.Hide()
        btCashBankIn.Hide()
        btCashList.Hide()
        btCashierStatus.Hide()
        btCashClose.Hide()
        btCashEOD.Hide()
        btCancelAll.Hide()
        btMultiTableBill.Hide()
        btSplitBill.Hide()
        btMultiTableCash.Hide()
        btSplitCash.Hide()
        btPax.Hide()
        btCust.Hide()
        btOpenItem.Hide()
        btRptOrderList.Hide()
        btRptTrans.Hide()
        btRptReport.Hide()
        btSplitTbl.Hide()
        btCopyTblItem.Hide()
        btDeposit.Hide()
        btRdmPsv.Hide()
        btLastTnsRdmPsv.Hide()
        btSvcTax.Hide()
        btGovTax.Hide()
        btHoldBill.Hide()
        btReturnItem.Hide()
        btNewStoDpst.Hide()
        btStoDpstList.Hide()
        btDiscountButton.Hide()
        btPriceOverride.Hide()
        btMember.Hide()
        btNewDpstItem.Hide()
        btDpstItemList.Hide()
        btCheckBalance.Hide()
        btInvoice.Hide()
        btKnkOff.Hide()
        btTblRefNo.Hide()
        btEOderList.Hide()
        btIbPay.Hide()
        btPointRedeem.Hide()
        btPayByCard.Hide()
        btCardReplace.Hide()
        btTopUp.Hide()
        btQueueNo.Hide()
        btReleaseBill.Hide()
        btPntOrderList.Hide()
        btPayByDpst.Hide()

        ' Under the MSSG startup type, the pax button is relabelled and reused as a start-time
        ' button.
        If gStartUpType = enumStartUpType.POS_MSSG Then
            btPax.Text = "Start Time"
        End If

        'Enable the relevant on-screen buttons
        Dim lstbt As New List(Of CButton)
        If _DialogType = enumPopupType.TypeTable Then
            If gStartUpType = enumStartUpType.POS_MSSG Then
                lstbt.AddRange(New CButton() {btMoveTbl, btJoinTbl, btSplitTbl})
            Else
                lstbt.AddRange(New CButton() {btMoveTbl, btJoinTbl, btSplitTbl, btCopyTblItem, btTblRefNo})
            End If
        ElseIf _DialogType = enumPopupType.TypeFinance Then
            ' The cashier-status button is offered only when multiple cashiers are in use. The
            ' other seven finance buttons are the same in both cases.
            If clsCommon.IsMultiCashier() Then
                lstbt.AddRange(New CButton() {btCashOpen, btAdditionalCash, btCashExpenses, btCashBankIn, btCashList, btCashierStatus, btCashClose, btCashEOD})
            Else
                lstbt.AddRange(New CButton() {btCashOpen, btAdditionalCash, btCashExpenses, btCashBankIn, btCashList, btCashClose, btCashEOD})
            End If
        ElseIf _DialogType = enumPopupType.TypeDelete Then
            lstbt.AddRange(New CButton() {btCancelAll})
        ElseIf _DialogType = enumPopupType.TypeBill Then
            lstbt.AddRange(New CButton() {btMultiTableBill})
        ElseIf _DialogType = enumPopupType.TypeCash Then
            lstbt.AddRange(New CButton() {btMultiTableCash, btSplitCash})

            If gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode Then
                If (gModuleType And enumModuleType.Invoicing) <> 0 Then
                    lstbt.Add(btInvoice)
                End If
            End If

            ' When the key code matches this fixed value, both the IbPay button and the
            ' point-redeem button are added. When instead the company code matches, point redeem
            ' is added alone.
            If clsKeyCode.GetKeyCode = "BkJ8" Then
                lstbt.AddRange(New CButton() {btIbPay, btPointRedeem})
            ElseIf clsCommon.GetCompanyCode.ToLower() = "arena" Then
                lstbt.Add(btPointRedeem)
            End If

            If mdUseDepositPoint() Then
                lstbt.Add(btPayByDpst)
            End If

            If (gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode) AndAlso (gModuleType And enumModuleType.DebitCard) <> 0 Then
                lstbt.Add(btPayByCard)
            End If
        ElseIf _DialogType = enumPopupType.TypeOther Then
            If clsKeyCode.GetKeyCode = "ChkE46" Then
                lstbt.AddRange(New CButton() {btPax, btCust})
            Else
                If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Or _
                    gStartUpType = enumStartUpType.POS_Eyewear OrElse _
                    gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse _
                    gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                    lstbt.AddRange(New CButton() {btHoldBill, btReleaseBill, btCust, btOpenItem})
                ElseIf gStartUpType = enumStartUpType.POS_MSSG Then
                    lstbt.AddRange(New CButton() {btPax, btCust, btOpenItem, btDeposit})
                Else
                    If (gModuleType And enumModuleType.StockDeposit) Then
                        lstbt.AddRange(New CButton() {btNewStoDpst, btStoDpstList})
                    End If
                    lstbt.AddRange(New CButton() {btPax, btCust, btOpenItem})
                    If (gModuleType And enumModuleType.DepositPoint) Then
                        lstbt.Add(btDeposit)
                    End If
                    If (gModuleType And enumModuleType.MemberPromotion) Then
                        lstbt.Add(btMember)
                    End If
                    ' Either of the two deposit flags adds the same new-deposit-item and
                    ' deposit-item-list pair.
                    If (gModuleType And enumModuleType.DepositSelectItem) Then
                        lstbt.AddRange(New CButton() {btNewDpstItem, btDpstItemList})
                    ElseIf (gModuleType And enumModuleType.DepositNoItem) Then
                        lstbt.AddRange(New CButton() {btNewDpstItem, btDpstItemList})
                    End If

                    If gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode Then
                        If (gModuleType And enumModuleType.Invoicing) <> 0 Then
                            lstbt.Add(btKnkOff)
                        End If
                    End If
                End If

                If gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode Then
                    If (gModuleType And enumModuleType.DebitCard) <> 0 Then
                        lstbt.AddRange(New CButton() {btTopUp, btCardReplace, btCheckBalance})
                    End If
                End If

                ' The debit-card branch above may already have added check balance, so the
                ' Contains test keeps the customer-point flag from adding it a second time.
                If (gModuleType And enumModuleType.CustomerPoint) <> 0 AndAlso Not lstbt.Contains(btCheckBalance) Then
                    lstbt.Add(btCheckBalance)
                End If

                If gszEOderMchtCode <> "" Then
                    lstbt.Add(btEOderList)
                End If

                ' The member (loyalty) redemption at the F&B screen, whose handlers call it, for a
                ' shop with a loyalty merchant code (Advance Setting, Loyalty tab).
                If _fFnbParent IsNot Nothing AndAlso clsCommon.GetMchtCode() <> "" Then
                    lstbt.AddRange(New CButton() {btRdmPsv, btLastTnsRdmPsv})
                End If

                If gStartUpType = enumStartUpType.POS_Retail OrElse gStartUpType = enumStartUpType.POS_WithProp Then
                    lstbt.Add(btTblRefNo)

                    ' The queue-number button appears only for these two startup types and only
                    ' when a queue number type is configured.
                    If gnQueueNoType <> enumQueueNoType.Non Then
                        lstbt.Add(btQueueNo)
                    End If
                End If

            End If
        ElseIf _DialogType = enumPopupType.TypeRpt Then
            If glUsrLevel And enumUsrLevel.LevelCanViewSalesReport Then
                lstbt.Add(btRptReport)
            End If
            'Show order list if POS used for selection showing kitchen printer
            If gStartUpType = enumStartUpType.Non Or gStartUpType = enumStartUpType.POS_Barcode Or gStartUpType = enumStartUpType.POS_Rtl_PLU Then
                lstbt.Add(btRptOrderList)
            End If
            If glUsrLevel And enumUsrLevel.LevelCanViewTransactionList Then
                lstbt.Add(btRptTrans)
            End If
            If gbPrintTableReceipt Then
                lstbt.Add(btPntOrderList)
            End If
        ElseIf _DialogType = enumPopupType.TypeDiscount Then
            lstbt.AddRange(New CButton() {btDiscountButton, btPriceOverride})
            ' Both discount buttons are always listed, so they take up space in the popup. A
            ' missing permission bit only greys a button out instead of hiding it.
            btDiscountButton.Enabled = (glUsrLevel And enumUsrLevel.LevelCanDoDiscountSelection) <> 0
            btPriceOverride.Enabled = (glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride) <> 0
        End If

        ' The registry value holds comma-separated control names that are removed from any popup.
        ' For example, "btPax,btCust" removes both buttons, and empty entries such as a trailing
        ' comma are skipped.
        Dim szHideCmdBtnMore As String = mdRegGetLocalMachineString("HideCmdBtnMore", "")
        If szHideCmdBtnMore <> "" Then
            Dim szCmdHideBtn() As String = szHideCmdBtnMore.Split(",")
            For j As Integer = 0 To szCmdHideBtn.Length - 1

                If szCmdHideBtn(j) = "" Then Continue For

                ' Matching uses the exact control name and is case-sensitive. RemoveAll runs right
                ' away, so the lambda reads the current entry j.
                lstbt.RemoveAll(
                    Function(o As CButton)
                        Return o.Name = szCmdHideBtn(j)
                    End Function)

            Next
        End If

        'Show the allowed buttons only!
        If lstbt.Count > 0 Then
            For i = 0 To lstbt.Count - 1
                lstbt(i).Show()
                ' Each button fills one cell at y = cell height × index. With a 60-pixel cell, the
                ' third button sits at y = 120.
                lstbt(i).SetBounds(0, rc.Height * i, rc.Width, rc.Height)
            Next
            ' The form is as tall as all the cells together and its bottom edge meets the top of
            ' the anchor cell. For example, three 60-pixel cells give a height of 180 and a top of
            ' rc.Top - 180. With an empty list, the form keeps its existing bounds.
            Me.SetBounds(rc.Left, rc.Top - rc.Height * lstbt.Count, rc.Width, rc.Height * lstbt.Count)
        End If
        ' The popup is shown modelessly and owned by the parent, so Run returns at once and the
        ' click handlers do the rest of the work.
        Me.Show(fParent)

    End Sub

#Region " FNB: Cashier Control "

    Private Sub btCashOpen_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashOpen.ClickButtonArea
        ' The popup is hidden before any check, so it is already gone when a message box or
        ' follow-up dialog appears.
        Me.Hide()

        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) Then Exit Sub

        ' Reads the current cashier status. It decides whether opening is refused, done as a fresh
        ' open, or done as a reopen of a pending-close session.
        Dim lChrSts As clsChrCtrl.enumChrStatus = clsChrCtrl.GetCashierStatus("")
        Dim n As enumChrType = enumChrType.TypeOpen

        If lChrSts = clsChrCtrl.enumChrStatus.ChrAlreadyOpen Then
            'Error: kaunter telah pun dibuka
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), MsgBoxStyle.Information)
            Exit Sub
        Else
            ' A pending-close cashier can be reopened only when gbAllowChrPendingClose is set.
            ' Without it, the user gets the same already-open message.
            If lChrSts = clsChrCtrl.enumChrStatus.ChrPendingClose Then
                If gbAllowChrPendingClose Then
                    'Chose to reopen pending close chr
                    n = enumChrType.TypePendingClose
                Else
                    'Error: kaunter telah pun dibuka
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If

        Dim f As Object

        ' The cashier-control object is given whichever parent Run stored. The F&B parent takes
        ' priority.
        If _fFnbParent IsNot Nothing Then
            f = _fFnbParent
        Else
            f = _fRtlParent
        End If

        Dim fChr As New clsChrCtrl
        fChr._fParent = f
        fChr.DoOpenChr(n)
    End Sub

    ''' <summary>
    ''' One handler serves three buttons. After the shared checks, it picks the transaction type by
    ''' comparing Sender with each button.
    ''' </summary>
    Private Sub btCashExpenses_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles btCashExpenses.ClickButtonArea, btCashBankIn.ClickButtonArea, btAdditionalCash.ClickButtonArea
        Me.Hide()

        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbCashierExpensesSkimControl, True) Then Exit Sub

        Dim lChrSts As clsChrCtrl.enumChrStatus = clsChrCtrl.GetCashierStatus("")

        ' Expenses, bank-in and additional cash all need an opened cashier. A status that is not
        ' initialised or not open stops here with a message.
        If lChrSts = clsChrCtrl.enumChrStatus.ChrNotInit OrElse lChrSts = clsChrCtrl.enumChrStatus.ChrNotOpen Then
            'Error: kaunter belum dibuka
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashNotYetOpen", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim f As Object

        If _fFnbParent IsNot Nothing Then
            f = _fFnbParent
        Else
            f = _fRtlParent
        End If

        Dim fChr As New clsChrCtrl
        fChr._fParent = f

        If Sender.Equals(btCashExpenses) Then
            fChr.DoOpenChr(enumChrType.TypeExpenses)
        ElseIf Sender.Equals(btCashBankIn) Then
            fChr.DoOpenChr(enumChrType.TypeBankIn)
        ElseIf Sender.Equals(btAdditionalCash) Then
            fChr.DoOpenChr(enumChrType.TypeAdditionalCash)
        End If
    End Sub

    Private Sub btCashList_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashList.ClickButtonArea
        Me.Hide()

        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) Then Exit Sub

        Dim f As Object

        If _fFnbParent IsNot Nothing Then
            f = _fFnbParent
        Else
            f = _fRtlParent
        End If

        ' The list dialog runs modally over the parent and is disposed as soon as it closes.
        Dim fChsList As New dlgChsList
        fChsList.Text = "Opening Cash"
        fChsList.ShowDialog(f)
        fChsList.Dispose()


    End Sub

    Private Sub btCashierStatus_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashierStatus.ClickButtonArea
        Me.Hide()

        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) Then Exit Sub

        ' Viewing the cashier status also needs its own permission bit beyond the package check.
        ' Without that bit, a no-permission message is shown and nothing else happens.
        If (glUsrLevel And enumUsrLevel.LevelCanViewCashierStatus) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim f As Object

        If _fFnbParent IsNot Nothing Then
            f = _fFnbParent
        Else
            f = _fRtlParent
        End If

        ' Shown modally over the stored parent and disposed once closed, the same way as the cash
        ' list.
        Dim fChsSts As New dlgChsStatus
        fChsSts.Text = "Cashier Status"
        fChsSts.ShowDialog(f)
        fChsSts.Dispose()
    End Sub

#End Region


End Class
