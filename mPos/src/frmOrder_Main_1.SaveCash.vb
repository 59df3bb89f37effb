' Settles an order's remaining amount through one of several payment dialogs and commits it as a
' sale. It first checks member balance where the bill type requires it. It then picks a dialog by
' debit-card use, bill type or SMS verification, and fills the transaction header row and payment
' table from the dialog's results. Next it confirms the point-server connection, deducts member
' balance and builds paired lists of unpaid detail ids and quantities for clsDBExec.SplitCashNew.
' On success the first id in lstPnt links balance and point records, sticker and receipt printing
' and the change display, and form fields are reset for the next order. On failure it offers to
' void a recorded card payment and clears the card fields.
Imports System.Drawing.Printing
Imports CtrlLlsen.clsCharges
Imports CtrlLock
Imports Newtonsoft.Json

Partial Public Class frmOrder_Main_1
    Inherits Form

    ''' <summary>
    ''' Returns True only after SplitCashNew succeeds and every point call that runs also succeeds.
    ''' Every early exit returns False, including a cancelled dialog through Exit Function, since a
    ''' Boolean function defaults to False. The tables passed ByRef go to SplitCashNew, while
    ''' amounts and the header row are read from form fields such as _dtOdrHdr and _decRoundAmount.
    ''' decChange is set only on the success path.
    ''' </summary>
    Public Function SaveCash(ByVal fParent As Form, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, ByRef dtTrnHdr As DataTable, ByRef decChange As Decimal, ByVal bUseDebitCard As Boolean, ByVal BillType As enumBillType) As Boolean
        ' Declared without a type, so it is Object and every member access on it is late bound and
        ' resolved at run time against whichever of the four dialog types was created below.
        Dim dlg
        Dim i As Integer
        ' This list and lstQtyToPay are kept in step: the same index holds a detail id and the
        ' quantity to pay for it.
        Dim lstOdrDtlid As List(Of Integer) = New List(Of Integer)
        Dim lstQtyToPay As List(Of Decimal) = New List(Of Decimal)
        Dim bOk As Boolean
        ' True when the dialog already returned its own payment table, so only prepaid rows are
        ' appended and no tender row is added.
        Dim bJustAddPointWithoutDeduction As Boolean
        Dim dtStartTime As Date = Now()
        Dim decCstIDBal As Decimal

        Dim bByPassSMSPayment As Boolean

        Dim bDiscMemberCardApply As Boolean

        ' With bill numbers on stickers the order is sent first, and a failed send stops before
        ' any payment dialog opens.
        If gbBillNumberOnSticker Then
            If Save("Send", Nothing, Nothing, Nothing, True) = False Then
                Return False
            End If
        End If

        Dim decDepositAmt As Decimal
        Dim decIpay88 As Decimal
        Dim decTotalPayAmt As Decimal
        Dim decExtraPayToUr88 As Decimal

        decExtraPayToUr88 = 0
        bDiscMemberCardApply = False
        bByPassSMSPayment = False

        ' Amounts already paid before this dialog: the pending deposit plus odrhdrMoney2. Every
        ' amount handed to the dialogs has this subtracted.
        decDepositAmt = _decDepositAmt
        decIpay88 = mdUtil.mdVal(_dtOdrHdr.Rows(0)("odrhdrMoney2"))
        ' Example: rounded total 50.00, deposit 10.00 and odrhdrMoney2 5.00 give 15.00 prepaid, so
        ' 35.00 remains to collect.
        decTotalPayAmt = decDepositAmt + decIpay88
        If BillType = enumBillType.DepositPoint OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
            ' Only customer ids above 1 are treated as members, here and in the point logic
            ' further down.
            If _dtOdrHdr.Rows(0)("cstid") > 1 Then
                bDiscMemberCardApply = True
                decCstIDBal = 0
                If clsTopic.CheckBalanceAmount(_dtOdrHdr.Rows(0)("cstid"), decCstIDBal) = False Then
                    Return False
                End If

                Dim decReduceBalAmt As Decimal = 0
                ' The balance must cover what remains after prepaid amounts. With a balance of
                ' 30.00 against 50.00 rounded and 15.00 prepaid, 35.00 is needed, so the payment
                ' is refused.
                decReduceBalAmt = _decRoundAmount - decTotalPayAmt

                If decCstIDBal < decReduceBalAmt Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "BalanceAmountLessThanPaymentAmount", ""), MsgBoxStyle.OkOnly)
                    Return False
                End If
                ' Deposit-point bills set to verify by SMS go through the SMS payment dialog
                ' instead of the cash dialog.
                If BillType = enumBillType.DepositPoint AndAlso gnDepositTopUpPaymentVerify = DepositTopUpPaymentVerify.BySMS Then
                    bByPassSMSPayment = True
                End If
            End If
        End If


        '
        dlg = Nothing
        ' Branch order decides the dialog: debit card wins over bill type, then IBPay or
        ' PointRedeem, then the SMS path, and the cash-receive dialog otherwise.
        If bUseDebitCard = True Then
            dlg = New dlgRcvCashDebit
            dlg._formType = dlgRcvCashDebit.enumFormType.Payment
            dlg._nCstid = _dtOdrHdr(0)("cstid")
        ElseIf BillType = enumBillType.IBPay Or BillType = enumBillType.PointRedeem Then
            dlg = New dlgC2B_IBPay
            If BillType = enumBillType.IBPay Then
                ' decExtraPayToUr88 is the amount shown on the customer display. IBPay bases it on
                ' the gross amount, and PointRedeem on the rounded amount.
                decExtraPayToUr88 = _decGrossAmount - decTotalPayAmt
            Else
                decExtraPayToUr88 = _decRoundAmount - decTotalPayAmt
            End If
            dlg._nCstid = _dtOdrHdr(0)("cstid")
            ' 0 for IBPay and 1 for PointRedeem.
            dlg._nType = If(BillType = enumBillType.IBPay, 0, 1)
            dlg._decTotalAmt = _decGrossAfterTaxAmount - decTotalPayAmt
        ElseIf bByPassSMSPayment = True Then
            dlg = New brasaLix.dlgPym_SmsPay
            decExtraPayToUr88 = _decGrossAmount - decTotalPayAmt
            dlg._nCstid = _dtOdrHdr(0)("cstid")
            dlg._nType = 0
            dlg._decTotalAmt = _decGrossAfterTaxAmount - decTotalPayAmt
            ' A code already stored on the header is handed to the dialog, so a code saved by an
            ' earlier cancelled attempt is offered again.
            If Not _dtOdrHdr.Rows(0)("odrhdrSmsCode") Is DBNull.Value Then
                If _dtOdrHdr.Rows(0)("odrhdrSmsCode").ToString.Trim <> "" Then
                    dlg._szSmsCode = _dtOdrHdr.Rows(0)("odrhdrSmsCode").ToString.Trim
                End If
            End If
        Else
            dlg = New dlgOrder_CashRecv
            dlg._decTotalAmt = _decGrossAfterTaxAmount - decTotalPayAmt
            dlg._decRoundAmt = _decRoundAmount - decTotalPayAmt
            dlg._decGrossAmt = _decGrossAmount - decTotalPayAmt
            dlg._bUseMemberCard = bDiscMemberCardApply
            dlg._decTaxFee = gdecTaxFee '1 for Tax included
            ' The header's service percent is passed only when the table number does not start
            ' with "TA" or auto service fee is off, and only when it is positive. Otherwise 0 is
            ' passed.
            If CStr(_dtOdrHdr.Rows(0)("TableNo")).StartsWith("TA") = False OrElse gbAutoSvcFee = False Then

                If _dtOdrHdr.Rows(0)("odrhdrSvcPercent") > 0 Then
                    dlg._decSvcFeeTbl = _dtOdrHdr.Rows(0)("odrhdrSvcPercent")
                Else
                    dlg._decSvcFeeTbl = 0
                End If
            Else
                dlg._decSvcFeeTbl = 0
            End If
            dlg._decSvcFee = dlg._decSvcFeeTbl
            dlg._decSvcChgAmt = _decSvcChgAmt
            dlg._decGovTaxAmt = _decGovTaxAmt
            dlg._szTblNo = _dtOdrHdr.Rows(0)("TableNo")
            dlg._PymTypeid = enumPymType.Cash
            dlg._nCstid = _dtOdrHdr.Rows(0)("cstid")
            dlg._odrhdrMinusAmtBeforeTax = _dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax")
            dlg._odrhdrMinusAmtAfterTax = _dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax")
            dlg._odrhdrDiscountAmtBeforeTax = _dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax")
            dlg._odrhdrDiscountAmtAfterTax = _dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax")
            ' For the cash dialog the display shows the rounded amount still due after prepaid
            ' amounts.
            decExtraPayToUr88 = dlg._decRoundAmt
        End If
        '
        dlg.StartPosition = FormStartPosition.CenterParent
        SetCustDisp(1, "Total:", Drawing.ContentAlignment.TopLeft)
        SetCustDisp(2, decExtraPayToUr88.ToString(gszCurrencyFormat), Drawing.ContentAlignment.TopRight)
        ' The dialog is shown for IBPay, PointRedeem and SMS, or when the gross before tax is
        ' nonzero. Otherwise the method goes on with the values set on the dialog above without
        ' showing it.
        If (BillType = enumBillType.IBPay Or BillType = enumBillType.PointRedeem OrElse bByPassSMSPayment = True) OrElse _decGrossBeforeTaxAmount <> 0 Then
            If dlg.ShowDialog(fParent) <> Windows.Forms.DialogResult.OK Then
                ' When the SMS dialog is cancelled, its code is written back and, for an order
                ' already saved (id above 0), saved again so the code survives to the next
                ' attempt.
                If bByPassSMSPayment = True Then
                    _dtOdrHdr.Rows(0)("odrhdrSmsCode") = dlg._szSmsCode
                    If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
                        Save("Order", Nothing, Nothing, Nothing, True)
                    End If
                End If
                Exit Function
            End If
        End If

        ' Only when the key code equals this fixed value does the customer chosen in the dialog
        ' replace the header's customer.
        If clsKeyCode.GetKeyCode() = "qkg8E6c" Then
            _dtOdrHdr.Rows(0)("cstid") = dlg._nCstid
        End If


        ' IBPay adds an item discount equal to the gross amount, saves and refreshes the list,
        ' then zeroes every header amount so the transaction carries no tendered money.
        If BillType = enumBillType.IBPay Then
            InsertItemDiscount(enumDiscountType.IBPayDisc, True, _decGrossAmount)
            Save("Order", Nothing, Nothing, Nothing, True)
            LVRefresh()

            decExtraPayToUr88 = 0

            dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Cash
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
            dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
            dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
            dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = 0
            dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = 0
            dtTrnHdr.Rows(0)("trnhdrTotalAmt") = 0
            dtTrnHdr.Rows(0)("CardNum") = ""
            dtTrnHdr.Rows(0)("trnhdrRoundAmt") = 0
            dtTrnHdr.Rows(0)("trnhdrGrossAmt") = 0
            dtTrnHdr.Rows(0)("trnhdrHide") = False
        ElseIf BillType = enumBillType.PointRedeem Then
            ' Point redemption records the dialog's redeem payment type and writes the points used
            ' into CardNum, for example " -120 Points".
            decExtraPayToUr88 = _decRoundAmount - decTotalPayAmt

            dtTrnHdr.Rows(0)("trnhdrPymType") = dlg._nCustRedeemPymtypeid
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
            dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
            dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
            dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = _decRoundAmount - decTotalPayAmt
            dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = 0
            dtTrnHdr.Rows(0)("trnhdrTotalAmt") = _decGrossAfterTaxAmount
            dtTrnHdr.Rows(0)("CardNum") = " -" & dlg._nCustRedeemPoint.ToString & " Points"
            dtTrnHdr.Rows(0)("trnhdrRoundAmt") = _decRoundAmount
            dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
            dtTrnHdr.Rows(0)("trnhdrHide") = False
        ElseIf bByPassSMSPayment = True Then
            ' SMS payments build the payment table from the iPay88 amount plus a member-card row
            ' for the dialog's rounded remainder. With no prepaid amount the whole payment is
            ' typed MemberCard.
            decExtraPayToUr88 = _decRoundAmount - decTotalPayAmt
            If decTotalPayAmt <> 0 Then
                ' These five columns, and their names, must match what SplitCashNew and the
                ' trnpymType filter further down read.
                If dlg._dtPym Is Nothing Then
                    dlg._dtPym = New DataTable
                    dlg._dtPym.Columns.Add("trnpymType", Type.GetType("System.Int32"))
                    dlg._dtPym.Columns.Add("TypeString", Type.GetType("System.String"))
                    dlg._dtPym.Columns.Add("trnpymNo", Type.GetType("System.String"))
                    dlg._dtPym.Columns.Add("trnpymAmt", Type.GetType("System.Decimal"))
                    dlg._dtPym.Columns.Add("trnpymPoint", Type.GetType("System.Int32"))
                End If

                If decIpay88 <> 0 Then
                    Dim rowPym As DataRow
                    rowPym = dlg._dtPym.NewRow
                    rowPym("trnpymType") = gnpymidIPay88
                    rowPym("TypeString") = "ipay88"
                    rowPym("trnpymNo") = ""
                    rowPym("trnpymAmt") = decIpay88
                    rowPym("trnpymPoint") = 0
                    dlg._dtPym.Rows.Add(rowPym)
                    dtTrnHdr.Rows(0)("trnhdrPymType") = gnpymidIPay88
                End If

                ' A zero remainder adds no member-card row.
                If dlg._decRoundAmt = 0 Then

                Else
                    Dim rowPym As DataRow
                    rowPym = dlg._dtPym.NewRow
                    rowPym("trnpymType") = enumPymType.MemberCard
                    rowPym("TypeString") = "Member Card"
                    rowPym("trnpymNo") = ""
                    rowPym("trnpymAmt") = dlg._decRoundAmt
                    rowPym("trnpymPoint") = 0
                    dlg._dtPym.Rows.Add(rowPym)
                    dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Mix
                End If

                ' Two or more rows always end as Mix, overriding the single type set by the row
                ' blocks above.
                If dlg._dtPym.Rows.Count > 1 Then
                    dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Mix
                End If
            Else
                dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.MemberCard
            End If

            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
            dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
            dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
            dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = _decRoundAmount - decTotalPayAmt
            dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = 0
            dtTrnHdr.Rows(0)("trnhdrTotalAmt") = _decGrossAfterTaxAmount
            dtTrnHdr.Rows(0)("CardNum") = ""
            dtTrnHdr.Rows(0)("trnhdrRoundAmt") = _decRoundAmount
            dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
            dtTrnHdr.Rows(0)("trnhdrHide") = False
        Else
            ' Takes the dialog's rounded amount as it stands after the dialog closed, but only
            ' when the tendered amount covers it.
            If dlg._decPaymentAmt >= dlg._decRoundAmt Then
                decExtraPayToUr88 = dlg._decRoundAmt
            ElseIf dlg._decPaymentAmt < dlg._decRoundAmt Then
            End If

            ' Prepaid amounts become extra rows in the dialog's payment table. If the dialog
            ' returned no table, one is created and the tender row is added too. If it returned
            ' one, its rows are kept and only deposit and iPay88 rows are appended.
            If decTotalPayAmt <> 0 Then
                bJustAddPointWithoutDeduction = True
                If dlg._dtPym Is Nothing Then
                    bJustAddPointWithoutDeduction = False
                    dlg._dtPym = New DataTable
                    dlg._dtPym.Columns.Add("trnpymType", Type.GetType("System.Int32"))
                    dlg._dtPym.Columns.Add("TypeString", Type.GetType("System.String"))
                    dlg._dtPym.Columns.Add("trnpymNo", Type.GetType("System.String"))
                    dlg._dtPym.Columns.Add("trnpymAmt", Type.GetType("System.Decimal"))
                    dlg._dtPym.Columns.Add("trnpymPoint", Type.GetType("System.Int32"))
                End If

                ' The deposit row uses the deposit receipt string as its reference number.
                If decDepositAmt <> 0 Then
                    Dim rowPym As DataRow
                    rowPym = dlg._dtPym.NewRow
                    rowPym("trnpymType") = enumPymType.Deposit
                    rowPym("TypeString") = "Deposit"
                    rowPym("trnpymNo") = _szDepositRcpStr
                    rowPym("trnpymAmt") = decDepositAmt
                    rowPym("trnpymPoint") = 0
                    dlg._dtPym.Rows.Add(rowPym)
                    dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Deposit
                End If

                If decIpay88 <> 0 Then
                    Dim rowPym As DataRow
                    rowPym = dlg._dtPym.NewRow
                    rowPym("trnpymType") = gnpymidIPay88
                    rowPym("TypeString") = "ipay88"
                    rowPym("trnpymNo") = ""
                    rowPym("trnpymAmt") = decIpay88
                    rowPym("trnpymPoint") = 0
                    dlg._dtPym.Rows.Add(rowPym)
                    dtTrnHdr.Rows(0)("trnhdrPymType") = gnpymidIPay88
                End If

                If bJustAddPointWithoutDeduction Then
                    GoTo lbSkipAddPayment1
                End If

                ' The tender row is for the remainder after prepaid amounts, and is skipped when
                ' that remainder is zero.
                If dlg._decRoundAmt = 0 Then

                Else
                    Dim rowPym As DataRow
                    rowPym = dlg._dtPym.NewRow
                    rowPym("trnpymType") = dlg._PymTypeid
                    rowPym("TypeString") = dlg._szPymTypeName
                    rowPym("trnpymNo") = dlg._szCardNum
                    rowPym("trnpymAmt") = dlg._decRoundAmt
                    '2021-1-18 - Need to insert zero to avoid error.
                    rowPym("trnpymPoint") = 0
                    dlg._dtPym.Rows.Add(rowPym)
                    dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Mix
                End If

lbSkipAddPayment1:
                ' Example: deposit 10.00 plus cash 25.00 gives two rows, so the header type
                ' becomes Mix.
                If dlg._dtPym.Rows.Count > 1 Then
                    dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Mix
                End If
            Else
                ' With nothing prepaid the header takes the dialog's payment type, and the
                ' dialog's payment table is passed on as the dialog left it.
                dtTrnHdr.Rows(0)("trnhdrPymType") = dlg._PymTypeid
            End If

            ' A payment type id of 19 stores the header as an invoice line. Every other id stores
            ' it as a sales line.
            If dlg._PymTypeid = 19 Then
                dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice
            Else
                dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
            End If
            dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
            dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
            ' Received adds prepaid amounts back in, while change compares only the tendered
            ' amount with the rounded remainder. With 35.00 due and 50.00 tendered, received is
            ' 65.00 and change is 15.00.
            dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = dlg._decPaymentAmt + decTotalPayAmt 'temp use
            dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = CDec(dlg._decPaymentAmt - clsCommon.GetRoundAmt(decExtraPayToUr88))
            dtTrnHdr.Rows(0)("trnhdrTotalAmt") = dlg._decTotalAmt + decTotalPayAmt
            If dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Mix Then
                dtTrnHdr.Rows(0)("CardNum") = ""
            Else
                dtTrnHdr.Rows(0)("CardNum") = dlg._szCardNum
            End If
            ' The stored rounded amount covers the whole bill, remainder plus prepaid, rounded
            ' through clsCommon.GetRoundAmt.
            dtTrnHdr.Rows(0)("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decExtraPayToUr88 + decTotalPayAmt)
            dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
            dtTrnHdr.Rows(0)("trnhdrHide") = False

            'Save debit replace rev
            If dlg._bUseRevPay Then
                dtTrnHdr.Rows(0)("trnpymUniqueId") = dlg._szUniqueId
                dtTrnHdr.Rows(0)("trnpymTerminalId") = dlg._szTerminalId
                dtTrnHdr.Rows(0)("trnpymApprovalCode") = dlg._szApprovalCode
                dtTrnHdr.Rows(0)("trnpymInvNo") = dlg._szInvNo
                dtTrnHdr.Rows(0)("trnpymIssuerId") = dlg._nIssuerId
                dtTrnHdr.Rows(0)("trnpymIssuerName") = dlg._szIssuerName
                dtTrnHdr.Rows(0)("trnpymTranId") = dlg._szTranId
                dtTrnHdr.Rows(0)("trnpymRefNo") = dlg._szRefNo
            Else
                dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
                dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value
            End If
        End If
        ' Repaints the form before the blocking connection checks and database calls that follow.
        Me.Refresh()

        'Check if the customer collects points or is a synced member
        Dim bUsePoint As Boolean
        bUsePoint = False
        ' Points apply only for a member on a branch id other than 9999 or 0 with the
        ' customer-point module on, or for a member when synced membership is used.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 AndAlso (gModuleType And enumModuleType.CustomerPoint) AndAlso _dtOdrHdr.Rows(0)("cstid") > 1 Then
            bUsePoint = True
        End If
        If mdUseSyncMember() AndAlso _dtOdrHdr.Rows(0)("cstid") > 1 Then
            bUsePoint = True
        End If

        ' Repeats the connection test while the user answers Yes. Answering No returns False
        ' before the balance deduction and SplitCashNew run.
        While bUsePoint = True
            If clsCustPoint.TestConnection() = False Then
                If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ConnectionSlowOrNoInternetConnectionDoYouWantToRetry", ""), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Continue While
                Else
                    Return False
                End If
            Else
                Exit While
            End If
        End While
        '
        'Deduct cst balance.
        Dim nLastPymhdrid As Integer
        Dim decLastBal As Decimal
        nLastPymhdrid = 0
        decLastBal = 0
        ' The member balance is deducted before the sale is committed, by the stored rounded
        ' amount less prepaid amounts. nLastPymhdrid is kept so the record can be linked to the
        ' transaction id after the commit, and the new balance goes into the remarks.
        If BillType = enumBillType.DepositPoint OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
            If bDiscMemberCardApply = True Then
                If clsTopic.InsertCstPymRecord(_dtOdrHdr.Rows(0)("cstid"), dtTrnHdr.Rows(0)("trnhdrRoundAmt") - decTotalPayAmt, nLastPymhdrid, decLastBal) Then
                    dtTrnHdr.Rows(0)("trnhdrRemarks") = "DEPOSIT BALANCE : " & decLastBal.ToString(gszCurrencyFormat)
                Else
                    Return False
                End If
            End If
        ElseIf gModuleType And enumModuleType.DebitCard Then
            If dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.MemberCard Then
                If clsTopic.InsertCstPymRecord(_dtOdrHdr.Rows(0)("cstid"), dtTrnHdr.Rows(0)("trnhdrRoundAmt") - decTotalPayAmt, nLastPymhdrid, decLastBal) Then
                    dtTrnHdr.Rows(0)("trnhdrRemarks") = "DEPOSIT BALANCE : " & decLastBal.ToString(gszCurrencyFormat)
                Else
                    Return False
                End If
            End If
        End If

        Dim szErrMsg As String = ""
        Dim lstPnt As List(Of Integer) = New List(Of Integer)
        Dim bUseCashDrawer As Boolean

        ' Retail startup types ask SplitCashNew to use the cash drawer.
        If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            bUseCashDrawer = True
        Else
            bUseCashDrawer = False
        End If

        ' Sends the order before settling when cash orders go to the kitchen or a queue-number
        ' type is set.
        If gbCashSendToKtn OrElse gnQueueNoType <> enumQueueNoType.Non Then
            Save("Send", Nothing, Nothing, Nothing, True)
        End If

        ' With an open table name, lines whose first description matches that name (ignoring case)
        ' are left out, and only lines with unpaid quantity are listed. Quantity 3 with 1 paid
        ' lists 2. An empty result shows a message and returns False.
        If _szOpenTableName <> "" Then
            ' we only want to choose those order detail that has not been paid.
            For i = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl(i)("odrdtlDesp1").ToString.ToLower = _szOpenTableName.ToLower Then
                    Continue For
                End If
                If mdVal(dtOdrDtl(i)("odrdtlQty")) - mdVal(dtOdrDtl(i)("odrdtlQtyPaid")) > 0 Then
                    lstOdrDtlid.Add(dtOdrDtl(i)("odrdtlid"))
                    lstQtyToPay.Add(mdVal(dtOdrDtl(i)("odrdtlQty")) - mdVal(dtOdrDtl(i)("odrdtlQtyPaid")))
                End If
            Next i
            If lstOdrDtlid.Count = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoItemToPay", ""), MsgBoxStyle.OkOnly)
                Return False
            End If
        Else
            ' Without an open table every line is listed with quantity minus quantity paid, even
            ' when that is zero.
            For i = 0 To dtOdrDtl.Rows.Count - 1
                lstOdrDtlid.Add(dtOdrDtl.Rows(i)("odrdtlid"))
                lstQtyToPay.Add(dtOdrDtl.Rows(i)("odrdtlQty") - dtOdrDtl.Rows(i)("odrdtlQtyPaid"))
            Next i
        End If

        ' A first line with id 0 means the order is not yet saved, so the id and quantity lists
        ' are passed as Nothing. IBPay and PointRedeem always pass no payment table.
        If dtOdrDtl.Rows(0)("odrdtlid") = 0 Then
            bOk = clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", mdConst.glUsrName, szErrMsg, lstPnt, dtTrnHdr, If(BillType = enumBillType.IBPay Or BillType = enumBillType.PointRedeem, Nothing, dlg._dtPym), True, bUseCashDrawer, "")
        Else
            bOk = clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, lstOdrDtlid, lstQtyToPay, "SplitCash", mdConst.glUsrName, szErrMsg, lstPnt, dtTrnHdr, If(BillType = enumBillType.IBPay Or BillType = enumBillType.PointRedeem, Nothing, dlg._dtPym), True, bUseCashDrawer, "")
        End If

        ' lstPnt is filled by SplitCashNew, and its first element is used below as the new
        ' transaction id.
        If bOk Then
            If BillType = enumBillType.DepositPoint OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
                If bDiscMemberCardApply = True Then
                    ' Links the balance record inserted before the commit to the committed
                    ' transaction.
                    clsTopic.UpdateCstPymRecord(lstPnt(0), nLastPymhdrid)
                End If
            Else
                If gModuleType And enumModuleType.DebitCard Then
                    If dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.MemberCard Then
                        clsTopic.UpdateCstPymRecord(lstPnt(0), nLastPymhdrid)
                    End If
                End If
            End If

            If gModuleType And enumModuleType.CustomerPoint Then
                'Deduct and haAdd point
                Dim decCstPntTransBal As Integer
                Dim decCstPntBal As Integer
                Dim nOrderPayFrom As Integer
                Dim szPntRemarks As String
                decCstPntTransBal = 0
                decCstPntBal = 0
                nOrderPayFrom = _dtOdrHdr.Rows(0)("odrhdrid")
                szPntRemarks = ""
                If _dtOdrHdr.Rows(0)("cstid") > 1 Then
                    ' Three exclusive cases follow: IBPay redeems the dialog total, a redeem
                    ' payment type with positive points redeems those points, and otherwise sales
                    ' points are added with remarks showing the available balance. Each failure
                    ' shows the service's remark or a fallback message, reloads the order when its
                    ' id is above 0 and returns False, although the sale is already committed.
                    If clsKeyCode.GetKeyCode() = "BkJ8" Then ' C2B
                        If BillType = enumBillType.IBPay Then
                            If clsCustPoint_C2B.InsertIBPay(_dtOdrHdr.Rows(0)("cstid"), dlg._decTotalAmt, lstPnt(0), enumIBPayType.Redeem, szPntRemarks, True, "", Nothing) = False Then
                                If szPntRemarks = "" Then
                                    szPntRemarks = mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                                End If
                                dlgMsgBox.ShowMsg(Me, szPntRemarks, MsgBoxStyle.OkOnly)
                                If nOrderPayFrom > 0 Then
                                    DisplayDetail(nOrderPayFrom, "", False)
                                End If
                                Return False
                            End If
                        ElseIf dlg._PymTypeid = dlg._nCustRedeemPymtypeid AndAlso dlg._nCustRedeemPoint > 0 Then '2021-1-12 C2B offline order
                            If clsCustPoint_C2B.InsertCstPoint(_dtOdrHdr.Rows(0)("cstid"), dlg._nCustRedeemPoint, lstPnt(0), enumCustomerPointType.Redeem, nLastPymhdrid, decCstPntBal, szPntRemarks, "", True) = False Then
                                If szPntRemarks = "" Then
                                    szPntRemarks = mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                                End If
                                dlgMsgBox.ShowMsg(Me, szPntRemarks, MsgBoxStyle.OkOnly)
                                If nOrderPayFrom > 0 Then
                                    DisplayDetail(nOrderPayFrom, "", False)
                                End If
                                Return False
                            End If
                        Else
                            If clsCustPoint_C2B.InsertCstPoint(_dtOdrHdr.Rows(0)("cstid"), decCstPntTransBal, lstPnt(0), enumCustomerPointType.Sales, nLastPymhdrid, decCstPntBal, szPntRemarks, "", True) Then
                                Dim szPnt As String
                                szPnt = "AVAILABLE POINT : " & decCstPntBal.ToString
                                dtTrnHdr.Rows(0)("trnhdrRemarks") = szPnt
                            Else
                                If szPntRemarks = "" Then
                                    szPntRemarks = mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                                End If
                                dlgMsgBox.ShowMsg(Me, szPntRemarks, MsgBoxStyle.OkOnly)
                                If nOrderPayFrom > 0 Then
                                    DisplayDetail(nOrderPayFrom, "", False)
                                End If
                                Return False
                            End If
                        End If

                    Else ' Normal
                        ' Points redeemed are summed from every payment row of the redeem type, so
                        ' rows of 50 and 30 points redeem 80. A sales point record with 0 is then
                        ' inserted in every case, and its transaction remarks fill the header
                        ' remarks.
                        If dlg._dtPym IsNot Nothing AndAlso dlg._dtPym.Rows.Count > 0 Then
                            Dim decHaPoint As Integer
                            Dim Drows() As DataRow
                            Dim intIdx As Integer
                            decHaPoint = 0
                            ' The filter is built by concatenating the redeem type id into the
                            ' trnpymType expression on the payment table.
                            Drows = dlg._dtPym.Select("trnpymType=" & dlg._nCustRedeemPymtypeid)
                            If Drows.Length > 0 Then
                                For intIdx = 0 To Drows.Length - 1
                                    decHaPoint = decHaPoint + Drows(intIdx)("trnpymPoint")
                                Next

                                If clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0)("cstid"), decHaPoint, lstPnt(0), enumCustomerPointType.Redeem, nLastPymhdrid, decLastBal, "") = False Then
                                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", ""), MsgBoxStyle.OkOnly)
                                    If nOrderPayFrom > 0 Then
                                        DisplayDetail(nOrderPayFrom, "", False)
                                    End If
                                    Return False
                                End If
                            End If
                        ElseIf dlg._PymTypeid = dlg._nCustRedeemPymtypeid AndAlso dlg._nCustRedeemPoint > 0 Then '2021-1-12 works offline
                            If clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0)("cstid"), dlg._nCustRedeemPoint, lstPnt(0), enumCustomerPointType.Redeem, nLastPymhdrid, decLastBal, "") = False Then
                                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", ""), MsgBoxStyle.OkOnly)
                                If nOrderPayFrom > 0 Then
                                    DisplayDetail(nOrderPayFrom, "", False)
                                End If
                                Return False
                            End If
                        End If
                        If clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0)("cstid"), 0, lstPnt(0), enumCustomerPointType.Sales, nLastPymhdrid, decLastBal, "") Then
                            dtTrnHdr.Rows(0)("trnhdrRemarks") = clsCustPoint.GetTransRemarks(lstPnt(0))
                        Else
                            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", ""), MsgBoxStyle.OkOnly)
                            If nOrderPayFrom > 0 Then
                                DisplayDetail(nOrderPayFrom, "", False)
                            End If
                            Return False
                        End If
                    End If
                End If
            End If

            Dim i1
            Try
                dtStartTime = Now()
                ' IBPay, PointRedeem and SMS skip the drawer step but still print the sticker and
                ' receipt.
                If BillType = enumBillType.IBPay Or BillType = enumBillType.PointRedeem OrElse bByPassSMSPayment = True Then
                    GoTo lbIgnorePrint
                Else
                    ' PrintEmpty runs at most once, for the first payment row whose type
                    ' GetPymTypeOpenDrawer flags. With no payment rows, the header's payment type
                    ' is checked instead.
                    If dlg._dtPym IsNot Nothing AndAlso dlg._dtPym.Rows.Count > 0 Then
                        For i1 = 0 To dlg._dtPym.Rows.Count - 1
                            If clsCommon.GetPymTypeOpenDrawer(dlg._dtPym.Rows(i1)("trnpymType")) Then
                                clsPrintDoc.PrintEmpty()
                                Exit For
                            End If
                        Next i1
                    Else
                        If clsCommon.GetPymTypeOpenDrawer(dtTrnHdr.Rows(0)("trnhdrPymType")) Then
                            clsPrintDoc.PrintEmpty()
                        End If
                    End If
                End If

lbIgnorePrint:
                ' The sticker is printed for the committed transaction id.
                PrintSticker_2(lstPnt(0))

                If gnAskPrintReceipt = enumAskPrintReceipt.Print Then
                    clsPrintShare.RcpPrint(Me, lstPnt, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                ElseIf gnAskPrintReceipt = enumAskPrintReceipt.AskBeforPrint Then
                    If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PrintReceipt", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        clsPrintShare.RcpPrint(Me, lstPnt, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                    End If
                End If
                ' Logs how long printing took, measured from dtStartTime, through LogException.
                clsCommon.LogException("-----RcpPrint 1---TotalMilliseconds--- : " & (Now - dtStartTime).TotalMilliseconds & " ", Nothing)
                dtStartTime = Now()

            Catch ex As Exception
                ' Printing errors are only shown, and the method goes on, since the sale is
                ' already committed.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

            Dim decTotalPymAmt As Decimal = 0
            Try
                ' IBPay shows no payment and no change. PointRedeem and SMS show the dialog total
                ' with no change. Cash shows the tendered amount, and change is tendered minus the
                ' remainder, for example 50.00 minus 35.00 gives 15.00.
                If BillType = enumBillType.IBPay Then
                    decTotalPymAmt = 0
                    decChange = 0
                ElseIf BillType = enumBillType.PointRedeem OrElse bByPassSMSPayment = True Then
                    decTotalPymAmt = dlg._decTotalAmt
                    decChange = 0
                Else
                    decTotalPymAmt = dlg._decPaymentAmt
                    decChange = dlg._decPaymentAmt - decExtraPayToUr88
                End If

                SetCustDisp(1, "Payment:  " & decTotalPymAmt.ToString(gszCurrencyFormat), Drawing.ContentAlignment.TopRight)
                SetCustDisp(2, "Change :  " & decChange.ToString(gszCurrencyFormat), Drawing.ContentAlignment.TopRight)
                If mdMain._gcVFD IsNot Nothing Then
                    mdMain._gcVFD.HoldMsg(10000)
                End If
                Me.Activate()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

            Try
                Dim frmPymChg As dlgOrder_PymChg = New dlgOrder_PymChg
                frmPymChg.lbPym.Text = (decTotalPymAmt).ToString("#,##0.00;-#,##0.00")
                frmPymChg.lbChg.Text = (decChange).ToString("#,##0.00;-#,##0.00")
                ' The amount shown is the stored rounded total less prepaid amounts, which is what
                ' this dialog collected.
                frmPymChg.lbAmt.Text = mdVal(dtTrnHdr.Rows(0)("trnhdrRoundAmt") - decTotalPayAmt).ToString("#,##0.00;-#,##0.00")
                frmPymChg._lstPntHdrid = lstPnt
                frmPymChg.StartPosition = FormStartPosition.CenterParent
                frmPymChg.ShowDialog(Me)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

            Try
                ' Clears the deposit and card-terminal fields so none of them carries into the
                ' next order on this form.
                _decDepositAmt = 0
                _szDepositRcpStr = ""
                _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
                _dtTrnHdr.Rows(0)("trnhdrRemarks") = ""
                _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnhdrRemarks") = DBNull.Value

                _dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value

                ' Retail-style startups reset the screen to a blank order and restart the customer
                ' and queue timers as configured. Other startups return to table selection by
                ' clicking the table button.
                If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_WithProp Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_RetailNoInventory Then
                    Try
                        DisplayDetail(0, 0, True)
                        EnableTable(True)
                        InitCust()
                        LVRefresh()
                        lbItemMsg.Text = ""
                        If _nUIShowCustDlg Then
                            If gStartUpType = enumStartUpType.POS_Retail Then
                                tmCst.Start()
                            End If
                        End If
                        If gnQueueNoType <> enumQueueNoType.Non Then
                            tmQueue.Start()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    End Try
                Else
                    Try
                        EnableTable(False)
                        LVRefresh()
                        btTableSel.PerformClick()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    End Try
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        Else
            ' On commit failure the error from SplitCashNew is shown. If a card invoice number was
            ' recorded, a RevPay void is run for it, and cancelling that void shows a message to
            ' void it by hand. The card fields are then cleared and the method returns False.
            Activate()
            dlgMsgBox.ShowMsg(Me, szErrMsg, MsgBoxStyle.OkOnly)
            'Void this revpay
            If _dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value AndAlso _dtTrnHdr.Rows(0)("trnpymInvNo") <> "" Then
                Dim dlgV As dlgOrder_RevPay
                Dim dlgRst As DialogResult

                dlgV = New dlgOrder_RevPay
                dlgV._szRevPayPort = ""
                dlgV._nPayType = clsRevPay.TransCode.Void
                dlgV._szInvNo = _dtTrnHdr.Rows(0)("trnpymInvNo")
                dlgRst = dlgV.ShowDialog(Me)
                If dlgRst = DialogResult.Cancel Then
                    dlgMsgBox.ShowMsg(Me, dlgV._szErrorMsg & " " & mdTools.mdGetLangString("Global", "ManuallyVoid", ""), MsgBoxStyle.OkOnly)
                End If
            End If
            _dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
            _dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value
            Return False
        End If
        ' Reached only when the commit and every point call that ran succeeded.
        Return True
    End Function

End Class
