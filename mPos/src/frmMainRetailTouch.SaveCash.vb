' Completes a cash sale on the touch retail form. It checks customer rules and fills a payment
' dialog with the order's totals. Once the dialog is confirmed, it writes payment, fee, tax and
' rounding fields into the transaction header row. It can merge identical detail lines, then saves
' the order header, details, row versions, transaction header and payment rows in one
' clsDBExec.SplitCashNew call. On success it posts customer points, opens the drawer, prints,
' shows change and clears the form's per-sale fields; on failure it shows the returned message and
' offers to void any card-terminal payment.
Imports mPos.clsTrnHdr
Imports mPos.clsTrnDtl
Imports mPos.clsPayment
Imports CtrlLock.clsAxe

Partial Public Class frmMainRetailTouch

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when SplitCashNew succeeds and every customer-point call after it
    ''' succeeds; decChange is filled through ByRef only on that path, and dtOdrDtl may be rebuilt
    ''' when line combining is on. Both the parameters and the form fields _dtOdrHdr and _dtTrnHdr
    ''' are read, so they must describe the same sale.
    ''' </summary>
    Function SaveCash(ByVal fParent As Windows.Forms.Form, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, ByRef dtTrnHdr As DataTable, ByRef decChange As Decimal) As Boolean
        Dim nDtlIdLst As New List(Of Int32)
        Dim nDtlQtyLst As New List(Of Decimal)

        ' Holds the rounded amount actually owed for this payment; it is set only when the
        ' tendered amount covers the total, and it feeds the change, the header round amount and
        ' decChange below.
        Dim decActualPaymentRecv As Decimal = 0

        ' For these two key codes a sale cannot be paid without a customer; a cstid of 0 on the
        ' order header means none has been picked.
        If clsKeyCode.GetKeyCode = "Wa7jK" OrElse clsKeyCode.GetKeyCode = "K5YqH" Then
            If dtOdrHdr.Rows(0)("cstid") = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PleaseInputCustomer"), MsgBoxStyle.OkOnly)
                Return False
            End If
        End If

        Dim dlgPayment As New dlgOrder_CashRecv
        ' The And with the module flag yields a non-zero number, which counts as True. With the
        ' deposit module, the deposit already taken is removed from every amount the dialog shows:
        ' a gross after tax of 150 with a deposit of 50 gives a dialog total of 100.
        If gModuleType And enumModuleType.DepositSelectItem Then
            dlgPayment._decTotalAmt = _decGrossAfterTaxAmount - _decDepositAmt
            dlgPayment._decRoundAmt = _decRoundAmount - _decDepositAmt
            dlgPayment._decGrossAmt = _decGrossAmount - _decDepositAmt
        Else
            dlgPayment._decTotalAmt = _decGrossAfterTaxAmount
            dlgPayment._decRoundAmt = _decRoundAmount
            dlgPayment._decGrossAmt = _decGrossAmount
        End If

        SetCustDisp(1, "Total:", ContentAlignment.TopLeft)
        ' The second customer-display line shows the rounded amount, which is the figure the
        ' customer will actually pay.
        SetCustDisp(2, dlgPayment._decRoundAmt.ToString(gszCurrencyFormat), ContentAlignment.TopRight)


        dlgPayment._decTaxFee = gdecTaxFee
        ' Order numbers starting with TA get no service fee when automatic service fee is on;
        ' otherwise the global service-charge rate is used only if it is positive.
        If _dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("TA") AndAlso gbAutoSvcFee = True Then
            dlgPayment._decSvcFee = 0
        ElseIf gdecSvcChgFee > 0 Then
            dlgPayment._decSvcFee = gdecSvcChgFee
        Else
            dlgPayment._decSvcFee = 0
        End If

        'sc and tax is not % now
        dlgPayment._decSvcChgAmt = _decSvcChgAmt
        dlgPayment._decGovTaxAmt = _decGovTaxAmt
        dlgPayment._szTblNo = _dtOdrHdr.Rows(0).Item("odrhdrOrderNo")
        dlgPayment._PymTypeid = enumStartUpPayment.Cash
        dlgPayment._nCstid = _dtOdrHdr.Rows(0).Item("cstid")
        '----------------------------------------------------------------------
        dlgPayment._odrhdrMinusAmtBeforeTax = _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax")
        dlgPayment._odrhdrMinusAmtAfterTax = _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax")
        dlgPayment._odrhdrDiscountAmtBeforeTax = _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax")
        dlgPayment._odrhdrDiscountAmtAfterTax = _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax")
        '----------------------------------------------------------------------

        dlgPayment.StartPosition = FormStartPosition.CenterParent

        ' The online points service is probed only for a branch id other than 9999 and 0, with the
        ' point module on and a customer id above 1; the cashier may then stop the payment.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 AndAlso (mdConst.gModuleType And enumModuleType.CustomerPoint) AndAlso _dtOdrHdr.Rows(0).Item("cstid") > 1 Then  'customer point module
            If clsCustPoint.TestConnection = False Then
                If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoInternetConnectionDoYouWishMakePayment"), MsgBoxStyle.YesNo) = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If
        Else
            'make payment as usual, no check internet connection
        End If

        ' OrElse short-circuits, so a zero before-tax gross skips the dialog entirely and goes
        ' straight to saving with the values set above.
        If _decGrossBeforeTaxAmount = 0 OrElse dlgPayment.ShowDialog(fParent) = Windows.Forms.DialogResult.OK Then

            Refresh()

            'save original cst to search name, tel in dlgPayment
            If clsKeyCode.GetKeyCode = "qkg8E6c" Then
                ' For this key code the customer chosen or searched inside the payment dialog
                ' replaces the one on the order header.
                _dtOdrHdr.Rows(0).Item("cstid") = dlgPayment._nCstid
            End If

            ' Comparing against the rounded total means the customer need only cover the rounded
            ' figure. For example, a payment of 50 against a rounded total of 42.50 sets
            ' decActualPaymentRecv to 42.50 and later gives a change of 7.50.
            If dlgPayment._decPaymentAmt >= clsCommon.GetRoundAmt(dlgPayment._decTotalAmt) Then
                For i As Int32 = 0 To dtOdrDtl.Rows.Count - 1
                    nDtlIdLst.Add(dtOdrDtl.Rows(i).Item("odrdtlid"))
                    nDtlQtyLst.Add(dtOdrDtl.Rows(i).Item("odrdtlQty") - dtOdrDtl.Rows(i).Item("odrdtlQtyPaid"))
                Next
                decActualPaymentRecv = clsCommon.GetRoundAmt(dlgPayment._decTotalAmt)
            ElseIf dlgPayment._decPaymentAmt < clsCommon.GetRoundAmt(dlgPayment._decTotalAmt) AndAlso (gModuleType And enumModuleType.DepositSelectItem) = 0 Then
            End If

            ' With a deposit on record, the deposit's payment rows are merged into the dialog's
            ' rows. If the dialog made no rows, one row for this payment's rounded total is added
            ' too, so the header is marked Mix. A fresh table takes its columns from Merge, which
            ' is why NewRow has the trnpym columns to fill.
            If (gModuleType And enumModuleType.DepositSelectItem) <> 0 AndAlso IsNothing(_dtDepositPym) = False Then
                If IsNothing(dlgPayment._dtPym) OrElse dlgPayment._dtPym.Rows.Count = 0 Then
                    If IsNothing(dlgPayment._dtPym) Then dlgPayment._dtPym = New DataTable

                    dlgPayment._dtPym.Merge(_dtDepositPym)

                    Dim dr As DataRow
                    dr = dlgPayment._dtPym.NewRow
                    dr("trnpymType") = dlgPayment._PymTypeid
                    dr("trnpymNo") = dlgPayment._szCardNum
                    dr("trnpymAmt") = clsCommon.GetRoundAmt(dlgPayment._decTotalAmt)
                    dr("TypeString") = dlgPayment._szPymTypeName

                    dlgPayment._dtPym.Rows.Add(dr)

                    dtTrnHdr.Rows(0)("trnhdrPymType") = enumPymType.Mix
                Else
                    dlgPayment._dtPym.Merge(_dtDepositPym)
                    dtTrnHdr.Rows(0)("trnhdrPymType") = dlgPayment._PymTypeid
                End If
            Else
                dtTrnHdr.Rows(0)("trnhdrPymType") = dlgPayment._PymTypeid
            End If
            dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
            ' The stored fee is the service-charge base times the rate: a base of 200 at 10 gives
            ' 20; a rate of 0 or less stores zeros.
            If dlgPayment._decSvcFee > 0 Then
                dtTrnHdr.Rows(0)("trnhdrServicePercent") = dlgPayment._decSvcFee
                dtTrnHdr.Rows(0)("trnhdrServiceFee") = _decSvcChgAmt / 100 * dlgPayment._decSvcFee
            Else
                dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
                dtTrnHdr.Rows(0)("trnhdrServiceFee") = 0
            End If
            ' Same rule for tax: a taxable base of 100 at 6 gives a tax fee of 6.
            If dlgPayment._decTaxFee > 0 Then
                dtTrnHdr.Rows(0)("trnhdrTaxPercent") = dlgPayment._decTaxFee
                dtTrnHdr.Rows(0)("trnhdrTaxFee") = _decGovTaxAmt / 100 * dlgPayment._decTaxFee
            Else
                dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
                dtTrnHdr.Rows(0)("trnhdrTaxFee") = 0
            End If
            dtTrnHdr.Rows(0)("trnhdrRefNo") = txtRefNo.Text


            ' In deposit mode, received, total and round amount include the deposit, but change
            ' does not. With a deposit of 50, a rounded due of 100 and 120 tendered, received is
            ' 170, change 20 and round amount 150.
            If gModuleType And enumModuleType.DepositSelectItem Then
                dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = dlgPayment._decPaymentAmt + _decDepositAmt
                dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = dlgPayment._decPaymentAmt - clsCommon.GetRoundAmt(decActualPaymentRecv)

                ' for Deposit Module 
                dtTrnHdr.Rows(0)("trnhdrTotalAmt") = dlgPayment._decTotalAmt + _decDepositAmt
                dtTrnHdr.Rows(0)("CardNum") = dlgPayment._szCardNum
                dtTrnHdr.Rows(0)("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decActualPaymentRecv + _decDepositAmt)
                dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
                dtTrnHdr.Rows(0)("trnhdrHide") = False

            Else
                dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = dlgPayment._decPaymentAmt
                dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = dlgPayment._decPaymentAmt - clsCommon.GetRoundAmt(decActualPaymentRecv)

                dtTrnHdr.Rows(0)("trnhdrTotalAmt") = dlgPayment._decTotalAmt
                dtTrnHdr.Rows(0)("CardNum") = dlgPayment._szCardNum
                dtTrnHdr.Rows(0)("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decActualPaymentRecv)
                dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
                dtTrnHdr.Rows(0)("trnhdrHide") = False
            End If

            ' Card-terminal fields are copied only when the dialog used the terminal; otherwise
            ' they are nulled so values from an earlier sale are not saved with this one.
            If dlgPayment._bUseRevPay = True Then
                dtTrnHdr.Rows(0)("trnpymUniqueId") = dlgPayment._szUniqueId
                dtTrnHdr.Rows(0)("trnpymTerminalId") = dlgPayment._szTerminalId
                dtTrnHdr.Rows(0)("trnpymApprovalCode") = dlgPayment._szApprovalCode
                dtTrnHdr.Rows(0)("trnpymInvNo") = dlgPayment._szInvNo
                dtTrnHdr.Rows(0)("trnpymIssuerId") = dlgPayment._nIssuerId
                dtTrnHdr.Rows(0)("trnpymIssuerName") = dlgPayment._szIssuerName
                dtTrnHdr.Rows(0)("trnpymTranId") = dlgPayment._szTranId
                dtTrnHdr.Rows(0)("trnpymRefNo") = dlgPayment._szRefNo

            Else
                dtTrnHdr.Rows(0)("trnpymUniqueId") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymTerminalId") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymApprovalCode") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymInvNo") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymIssuerId") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymIssuerName") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymTranId") = System.DBNull.Value
                dtTrnHdr.Rows(0)("trnpymRefNo") = System.DBNull.Value
            End If

            ' Combine orderdtl data with same itmid, amt, disp, price, qty for receipt print
            If gbCombineItemAfterCash Then
                ' Accepting first leaves every copied row Unchanged, and ImportRow keeps that row
                ' state when the rows are put back.
                dtOdrDtl.AcceptChanges()
                Dim dt As DataTable = dtOdrDtl.Copy()
                dtOdrDtl.Clear()

                Dim bProcess As Boolean = True
                Dim iDetail As Integer = 0
                ' Each source row is compared with the rows already kept, and the first match
                ' absorbs it. Two rows of the same item, each with qty 1 and line amount 3.00,
                ' become one row with qty 2 and amount 6.00. Only qty, line amount and SST are
                ' summed; every other column keeps the first row's value.
                For i As Int32 = 0 To dt.Rows.Count - 1
                    iDetail = 0
                    Dim dr As DataRow = CType(dt.Rows(i), DataRow)
                    If dtOdrDtl.Rows.Count = 0 Then
                        dtOdrDtl.ImportRow(dr)
                    Else
                        bProcess = True
                        For j As Int32 = 0 To dtOdrDtl.Rows.Count - 1

                            If dr.Item("stoitmid") <> dtOdrDtl.Rows(j).Item("stoitmid") Then Continue For
                            If dr.Item("odrdtlDisp") <> dtOdrDtl.Rows(j).Item("odrdtlDisp") Then Continue For
                            ' A null unit name on either side counts as a match, so only two
                            ' differing non-null names keep rows apart.
                            If dr.Item("odrdtlUnitName") IsNot DBNull.Value AndAlso dtOdrDtl.Rows(j).Item("odrdtlUnitName") IsNot DBNull.Value AndAlso dr.Item("odrdtlUnitName") <> dtOdrDtl.Rows(j).Item("odrdtlUnitName") Then Continue For
                            If dr.Item("odrdtlPrice") <> dtOdrDtl.Rows(j).Item("odrdtlPrice") Then Continue For
                            If dr.Item("odrdtlPropAddAmt") <> dtOdrDtl.Rows(j).Item("odrdtlPropAddAmt") Then Continue For
                            If dr.Item("odrdtlPropMinusAmt") <> dtOdrDtl.Rows(j).Item("odrdtlPropMinusAmt") Then Continue For
                            If dr.Item("odrdtlPropMinusPercent") <> dtOdrDtl.Rows(j).Item("odrdtlPropMinusPercent") Then Continue For

                            ' For the read-only flag, null matches only null, and two non-null
                            ' values must be equal.
                            If dr.Item("odrdtlReadOnly") Is DBNull.Value Then
                                If dtOdrDtl.Rows(j).Item("odrdtlReadOnly") Is DBNull.Value Then
                                Else
                                    Continue For
                                End If
                            Else
                                If dtOdrDtl.Rows(j).Item("odrdtlReadOnly") Is DBNull.Value Then
                                    Continue For
                                Else
                                    If dr.Item("odrdtlReadOnly") <> dtOdrDtl.Rows(j).Item("odrdtlReadOnly") Then Continue For
                                End If
                            End If

                            iDetail = j
                            bProcess = False
                            Exit For

                        Next

                        ' bProcess False means a match was found at iDetail; otherwise the row is
                        ' kept as a new distinct line.
                        If Not bProcess Then
                            With dtOdrDtl.Rows(iDetail)
                                .Item("odrdtlQty") += dr.Item("odrdtlQty")
                                .Item("odrdtlLineAmt") += dr.Item("odrdtlLineAmt")
                                .Item("odrdtlSSTAmt") += dr.Item("odrdtlSSTAmt")

                            End With
                        Else
                            dtOdrDtl.ImportRow(dr)
                        End If
                    End If
                Next

                ' Leaves the combined table with no pending changes before it is passed to the
                ' save call.
                dtOdrDtl.AcceptChanges()


            End If

            Dim parentpntid As Int32 = 0
            Dim decUpdPoint As Decimal = 0
            Dim strReturnMsg As String = ""
            Dim lstPntHdr_id As New List(Of Int32)
            Dim result As Boolean

            'Utk pantry
            Dim bAutoPrinting As Boolean
            ' Only these retail start-up types pass True for automatic printing to the save call.
            If gStartUpType = enumStartUpType.POS_Retail OrElse
                gStartUpType = enumStartUpType.POS_RetailBarcode OrElse
                gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse
                gStartUpType = enumStartUpType.POS_Eyewear OrElse
                gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse
                gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                bAutoPrinting = True
            Else
                bAutoPrinting = False
            End If

            ' One call saves the order and the transaction together. On failure, strReturnMsg is
            ' the text shown to the cashier. lstPntHdr_id gathers the header ids used for posting
            ' points and printing receipts; points are posted against its first entry.
            result = clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", glUsrName, strReturnMsg, lstPntHdr_id, dtTrnHdr, dlgPayment._dtPym, True, bAutoPrinting)

            If result Then
                Dim ret As Boolean

                ' Unlike the check before payment, this one has no branch test: any customer id
                ' above 1 with the point module on posts points.
                If (gModuleType And enumModuleType.CustomerPoint) AndAlso _dtOdrHdr.Rows(0).Item("cstid") > 1 Then
                    Dim szCustPointWsMsg As String = ""
                    If Not IsNothing(dlgPayment._dtPym) AndAlso dlgPayment._dtPym.Rows.Count > 0 Then

                        ' Redeemed points are summed over every payment row of the redeem type;
                        ' rows with 100 and 50 points post one Redeem entry of 150.
                        Dim myrow() As DataRow = dlgPayment._dtPym.Select("trnpymType=" & dlgPayment._nCustRedeemPymtypeid)
                        If myrow.Length > 0 Then
                            Dim nRedeemPoint As Integer = 0
                            For i As Integer = 0 To myrow.Length - 1
                                nRedeemPoint += myrow(i).Item("trnpymPoint")
                            Next

                            ret = clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0).Item("cstid"), nRedeemPoint, lstPntHdr_id(0), mdConst.enumCustomerPointType.Redeem, parentpntid, decUpdPoint)

                            If ret = False Then
                                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoInternetConnectionPaymentFail"), MsgBoxStyle.OkOnly)
                                Return False
                            End If
                        End If

                    ElseIf dlgPayment._PymTypeid = dlgPayment._nCustRedeemPymtypeid AndAlso dlgPayment._nCustRedeemPoint > 0 Then

                        ' With no payment rows, a single payment made wholly by points redeems the
                        ' dialog's point count.
                        ret = clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0).Item("cstid"), dlgPayment._nCustRedeemPoint, lstPntHdr_id(0), mdConst.enumCustomerPointType.Redeem, parentpntid, decUpdPoint)

                        If ret = False Then
                            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoInternetConnectionPaymentFail"), MsgBoxStyle.OkOnly)
                            Return False
                        End If

                    End If

                    ' Outside these two key codes, a Sales entry with 0 points is posted. The
                    ' balance it returns in decUpdPoint goes into the remarks; Convert.ToInt32
                    ' rounds to even, so 12.5 shows as 12.
                    If clsKeyCode.GetKeyCode <> "Wa7jK" AndAlso clsKeyCode.GetKeyCode <> "K5YqH" Then
                        ret = clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0).Item("cstid"), 0, lstPntHdr_id(0), mdConst.enumCustomerPointType.Sales, parentpntid, decUpdPoint)

                        If ret Then
                            dtTrnHdr.Rows(0).Item("trnhdrRemarks") = mdConst.gszCustPointBalanceWording & " : " & Convert.ToInt32(decUpdPoint).ToString
                        Else
                            ' Every False return in this block comes after SplitCashNew has
                            ' already saved the sale.
                            If szCustPointWsMsg = "" Then szCustPointWsMsg = mdGetLangString("Global", "NoInternetConnectionPaymentFail")
                            dlgMsgBox.ShowMsg(Me, szCustPointWsMsg, MsgBoxStyle.OkOnly)
                            Return False
                        End If
                    End If

                End If

                ' Resets the form's transaction type so the next sale starts as a sales line.
                _dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineSales
                Me.BackColor = Color.DarkSlateGray
                Try
                    ' Open Drawer on Cash Payment
                    'Note:Pls also set in recpType for each type of payment in system

                    If Not IsNothing(dlgPayment._dtPym) AndAlso dlgPayment._dtPym.Rows.Count > 0 Then
                        ' The drawer opens at most once, on the first payment row whose type is
                        ' set to open it; with no rows, the header's payment type decides.
                        For i As Integer = 0 To dlgPayment._dtPym.Rows.Count - 1
                            If clsCommon.GetPymTypeOpenDrawer(dlgPayment._dtPym.Rows(i).Item("trnpymType")) = True Then
                                clsPrintDoc.PrintEmpty()
                                Exit For
                            End If
                        Next
                    Else
                        If clsCommon.GetPymTypeOpenDrawer(dtTrnHdr.Rows(0).Item("trnhdrPymType")) = True Then
                            clsPrintDoc.PrintEmpty()
                        End If
                    End If

                    ' Any other setting prints nothing. Drawer and printing errors are only shown
                    ' and do not undo the saved sale.
                    If gnAskPrintReceipt = enumAskPrintReceipt.Print Then
                        clsPrintShare.RcpPrint(Me, lstPntHdr_id, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                    ElseIf gnAskPrintReceipt = enumAskPrintReceipt.AskBeforPrint Then
                        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PrintReceipt"), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            clsPrintShare.RcpPrint(Me, lstPntHdr_id, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try


                Try
                    ' Change is tendered minus the amount owed: 50 - 42.50 = 7.50, the same figure
                    ' stored as the header's change.
                    decChange = dlgPayment._decPaymentAmt - decActualPaymentRecv

                    'Send Cust Display
                    SetCustDisp(1, "Payment:  " & dlgPayment._decPaymentAmt.ToString(gszCurrencyFormat), ContentAlignment.TopRight)
                    SetCustDisp(2, "Change :  " & decChange.ToString(gszCurrencyFormat), ContentAlignment.TopRight)
                    ' The display object is optional and is skipped when it is Nothing.
                    If _gcVFD IsNot Nothing Then _gcVFD.HoldMsg(10000)

                    Me.Activate()

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try


                Dim dlgPymChg As New dlgOrder_PymChg
                Try

                    ' In deposit mode, the amount label subtracts the deposit from the stored
                    ' round amount, so 150 - 50 shows 100, the part paid now. Negative values keep
                    ' a leading minus sign.
                    If gModuleType And enumModuleType.DepositSelectItem Then
                        dlgPymChg.lbPym.Text = mdVal(dlgPayment._decPaymentAmt).ToString("#,##0.00;-#,##0.00")
                        dlgPymChg.lbChg.Text = decChange.ToString("#,##0.00;-#,##0.00")
                        dlgPymChg.lbAmt.Text = mdVal(dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") - _decDepositAmt).ToString("#,##0.00;-#,##0.00")
                        dlgPymChg._lstPntHdrid = lstPntHdr_id
                        dlgPymChg.StartPosition = FormStartPosition.CenterParent
                        dlgPymChg._bRepayment = False
                    Else
                        ' Outside deposit mode, repayment is offered only when allowed globally
                        ' and a customer is set (cstid above 0); the deposit branch always turns
                        ' it off.
                        dlgPymChg.lbPym.Text = mdVal(dlgPayment._decPaymentAmt).ToString("#,##0.00;-#,##0.00")
                        dlgPymChg.lbChg.Text = decChange.ToString("#,##0.00;-#,##0.00")
                        dlgPymChg.lbAmt.Text = mdVal(dtTrnHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                        dlgPymChg._lstPntHdrid = lstPntHdr_id
                        dlgPymChg.StartPosition = FormStartPosition.CenterParent

                        'Repayment only allow for customer point module
                        If gbAllowRepayment AndAlso _dtOdrHdr.Rows(0).Item("cstid") > 0 Then dlgPymChg._bRepayment = True
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Try
                    ' Modal, so the form resets below only after the change dialog closes.
                    dlgPymChg.ShowDialog(Me)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Try
                    ' Clears the form-level discounts, deposit and card data so nothing carries
                    ' into the next sale; LVRefresh then redraws the item list.
                    _dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax") = 0
                    _dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax") = 0
                    _dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") = 0
                    _dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") = 0
                    _decDepositAmt = 0
                    _dtDepositPym = Nothing
                    _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
                    _dtTrnHdr.Rows(0)("trnhdrRemarks") = ""
                    _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
                    _dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value
                    LVRefresh()

                    ' A setting of 1 starts tmCst after each completed sale.
                    If _nUIShowCustDlg = 1 Then
                        tmCst.Start()
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try


                Return True
            Else
                ' The failure message comes from SplitCashNew.
                Activate()
                dlgMsgBox.ShowMsg(Me, strReturnMsg, MsgBoxStyle.OkOnly)

                ' A non-empty terminal invoice number means the card was already charged, so a
                ' void is attempted. A Cancel result from dlgOrder_RevPay means the void failed,
                ' and the cashier is told to void it by hand.
                If _dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value AndAlso _dtTrnHdr.Rows(0)("trnpymInvNo") <> "" Then
                    'Void Rev Pay
                    Dim dlgVoid As New dlgOrder_RevPay
                    dlgVoid._szRevPayPort = ""
                    dlgVoid._nPayType = clsRevPay.TransCode.Void
                    dlgVoid._szInvNo = _dtTrnHdr.Rows(0)("trnpymInvNo")
                    If dlgVoid.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                        'Void rev pay failed, do manually void; user have to refund customer to void.
                        dlgMsgBox.ShowMsg(Me, dlgVoid._szErrorMsg & " " & mdGetLangString("Global", "ManuallyVoid"), MsgBoxStyle.OkOnly)
                    End If
                End If
                ' Card fields are cleared whether or not the void worked, so a retry starts
                ' without old terminal data.
                _dtTrnHdr.Rows(0)("trnpymUniqueId") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymTerminalId") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymApprovalCode") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymInvNo") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymIssuerId") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymIssuerName") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymTranId") = System.DBNull.Value
                _dtTrnHdr.Rows(0)("trnpymRefNo") = System.DBNull.Value
            End If

        End If

        ' Reached when the payment dialog is not confirmed or the save fails.
        Return False

    End Function

End Class
