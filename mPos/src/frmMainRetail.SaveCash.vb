' Takes payment for the current order in the retail form and saves it as a sales transaction.
' SaveCash checks the customer and reference number, passes the order's totals to the cash-receive
' dialog, then fills the transaction header and payment rows from what that dialog returns,
' merging deposit payments and combining duplicate detail lines where those options are on. The
' save itself goes through clsDBExec.SplitCashNew, either directly or through AxisSplitCash.
' Customer points, the cash drawer, the receipt, the change display and a reset of the form's
' order and transaction state follow in that order. The form fields _dtOdrHdr, _dtTrnHdr,
' _decDepositAmt and _dtDepositPym are read throughout and cleared after a successful save.
Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the split-cash save succeeds and every customer-point step after it
    ''' succeeds; decChange is set only on that path. It returns False on a failed check, a declined
    ''' prompt, a cancelled dialog or a failed save. Row 0 of dtOdrHdr, dtTrnHdr and _dtOdrHdr is
    ''' read without a check, so each of these tables must already hold its header row.
    ''' </summary>
    Public Function SaveCash(ByVal fParent As Form, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, ByRef dtTrnHdr As DataTable, ByRef decChange As Decimal) As Boolean
        Dim frmCashRecv As dlgOrder_CashRecv
        ' Filled only when the payment covers the whole rounded total, and then passed only to
        ' _clsGelato.SaveInventory. They are collected before any line combining, so they hold the
        ' original detail rows.
        Dim lstOdrDtlID As New List(Of Integer)
        Dim lstOdrDtlQty As New List(Of Decimal)
        ' Stays 0 unless the payment covers the rounded total. It feeds the change amount,
        ' trnhdrRoundAmt and the decChange result.
        Dim decRoundAmt As Decimal = 0

        ' Under these key-code or start-up conditions, a customer must be chosen and a duplicate
        ' RR number must be confirmed before the dialog opens.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            If dtOdrHdr.Rows(0).Item("cstid") = 0 Then
                Call dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
                Return False
            End If

            If txtRefNo.Text.Trim <> "" Then
                ' Counts existing sales headers (trnhdrType=1) that have the same reference
                ' number. Single quotes are doubled so that a typed quote does not end the N''
                ' literal.
                Dim sSQL As String = " Select Count(*) from TTrnHdr Where trnhdrRefNo=N'" & txtRefNo.Text.Replace("'", "''") & "' and trnhdrType=1 " & vbCrLf
                Dim dtR As New DataTable
                mdSQLFillData(sSQL, dtR, Nothing)

                If mdVal(dtR(0)(0)) > 0 Then
                    If dlgMsgBox.ShowMsg(Me, "RR No. already in used. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            End If
        End If

        ' For these two key codes only the customer check applies, with no reference-number check.
        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
            If dtOdrHdr.Rows(0).Item("cstid") = 0 Then
                Call dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
                Return False
            End If
        End If

        frmCashRecv = New dlgOrder_CashRecv

        ' In deposit mode the deposit already paid is taken off every figure the dialog shows. For
        ' example, a gross-after-tax amount of 150 with a 50 deposit opens the dialog with a total
        ' of 100. The same condition is tested again when the header amounts and the change screen
        ' are filled, so the deposit is added back there.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
            frmCashRecv._decTotalAmt = _decGrossAfterTaxAmount - _decDepositAmt
            frmCashRecv._decRoundAmt = _decRoundAmount - _decDepositAmt
            frmCashRecv._decGrossAmt = _decGrossAmount - _decDepositAmt
        Else
            frmCashRecv._decTotalAmt = _decGrossAfterTaxAmount
            frmCashRecv._decRoundAmt = _decRoundAmount
            frmCashRecv._decGrossAmt = _decGrossAmount
        End If

        ' The customer display shows the amount due as the dialog's round amount, so in deposit
        ' mode it already excludes the deposit.
        SetCustDisp(1, "Total:", ContentAlignment.TopLeft)
        SetCustDisp(2, frmCashRecv._decRoundAmt.ToString(gszCurrencyFormat), ContentAlignment.TopRight)

        frmCashRecv._decTaxFee = gdecTaxFee
        ' Service-fee choice: with auto service fee on, orders whose number starts with "TA" get 0
        ' and other orders get gdecSvcChgFee. With it off, every order gets gdecSvcChgFee. In both
        ' cases a fee that is not positive becomes 0.
        If (Not _dtOdrHdr.Rows(0).Item("odrhdrOrderNo").ToString.StartsWith("TA")) AndAlso gbAutoSvcFee Then
            If gdecSvcChgFee > 0 Then
                frmCashRecv._decSvcFee = gdecSvcChgFee
            Else
                frmCashRecv._decSvcFee = 0
            End If
        ElseIf gbAutoSvcFee Then
            frmCashRecv._decSvcFee = 0
        Else
            If gdecSvcChgFee > 0 Then
                frmCashRecv._decSvcFee = gdecSvcChgFee
            Else
                frmCashRecv._decSvcFee = 0
            End If
        End If

        frmCashRecv._decSvcChgAmt = _decSvcChgAmt
        frmCashRecv._decGovTaxAmt = _decGovTaxAmt

        ' The order number is passed as the dialog's table number.
        frmCashRecv._szTblNo = _dtOdrHdr.Rows(0).Item("odrhdrOrderNo")
        ' Preset to 1 before the dialog. The value read back after the dialog is what is written
        ' to trnhdrPymType.
        frmCashRecv._PymTypeid = 1
        frmCashRecv._nCstid = _dtOdrHdr.Rows(0).Item("cstid")

        frmCashRecv._odrhdrMinusAmtBeforeTax = _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax")
        frmCashRecv._odrhdrMinusAmtAfterTax = _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax")
        frmCashRecv._odrhdrDiscountAmtBeforeTax = _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax")
        frmCashRecv._odrhdrDiscountAmtAfterTax = _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax")

        frmCashRecv.StartPosition = FormStartPosition.CenterParent

        ' The points server is only probed for a real customer (cstid above 1) when the point
        ' module is on. If it cannot be reached, the cashier may still take payment or stop here.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 AndAlso (gModuleType And enumModuleType.CustomerPoint) <> 0 Then
            If _dtOdrHdr.Rows(0).Item("cstid") > 1 Then
                If clsCustPoint.TestConnection() = False Then
                    If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoInternetConnectionDoYouWishMakePayment", ""), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            End If
        End If

        ' When the gross before tax is zero, OrElse skips ShowDialog and the save goes ahead with
        ' whatever the unshown dialog object holds.
        If _decGrossBeforeTaxAmount = 0 OrElse frmCashRecv.ShowDialog(fParent) = DialogResult.OK Then
            Refresh()

            If clsKeyCode.GetKeyCode = "qkg8E6c" Then
                _dtOdrHdr.Rows(0).Item("cstid") = frmCashRecv._nCstid
            End If

            ' A payment at or above the rounded total counts as full. In that case every detail
            ' row's unpaid quantity (odrdtlQty minus odrdtlQtyPaid) is recorded, for example 5
            ' ordered and 2 paid gives 3.
            If frmCashRecv._decPaymentAmt >= clsCommon.GetRoundAmt(frmCashRecv._decTotalAmt) Then
                For rec As Integer = 0 To dtOdrDtl.Rows.Count - 1
                    lstOdrDtlID.Add(dtOdrDtl.Rows(rec).Item("odrdtlid"))
                    lstOdrDtlQty.Add(dtOdrDtl.Rows(rec).Item("odrdtlQty") - dtOdrDtl.Rows(rec).Item("odrdtlQtyPaid"))
                Next

                decRoundAmt = clsCommon.GetRoundAmt(frmCashRecv._decTotalAmt)
            ElseIf frmCashRecv._decPaymentAmt < clsCommon.GetRoundAmt(frmCashRecv._decTotalAmt) Then
                If clsKeyCode.GetKeyCode() <> "pKhG54" AndAlso gStartUpType <> enumStartUpType.POS_Eyewear Then
                End If
            End If

            'Handling For Deposit
            If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                ' With deposit payments present and no payment rows from the dialog, the deposit
                ' rows are merged into a new table, whose schema they supply. One row for this
                ' payment at the rounded total is then added, and the header is marked Mix. When
                ' the dialog did return payment rows, the deposits are merged into them and the
                ' dialog's payment type is kept.
                If Not IsNothing(_dtDepositPym) Then
                    If IsNothing(frmCashRecv._dtPym) OrElse frmCashRecv._dtPym.Rows.Count = 0 Then
                        If IsNothing(frmCashRecv._dtPym) Then
                            frmCashRecv._dtPym = New DataTable
                        End If

                        frmCashRecv._dtPym.Merge(_dtDepositPym)

                        Dim rowPym As DataRow
                        rowPym = frmCashRecv._dtPym.NewRow
                        rowPym("trnpymType") = frmCashRecv._PymTypeid
                        rowPym("trnpymNo") = frmCashRecv._szCardNum

                        rowPym("trnpymAmt") = clsCommon.GetRoundAmt(frmCashRecv._decTotalAmt)
                        rowPym("TypeString") = frmCashRecv._szPymTypeName
                        frmCashRecv._dtPym.Rows.Add(rowPym)
                        dtTrnHdr.Rows(0).Item("trnhdrPymType") = enumPymType.Mix
                    Else
                        frmCashRecv._dtPym.Merge(_dtDepositPym)
                        dtTrnHdr.Rows(0).Item("trnhdrPymType") = frmCashRecv._PymTypeid
                    End If
                Else
                    dtTrnHdr.Rows(0).Item("trnhdrPymType") = frmCashRecv._PymTypeid
                End If
            Else
                dtTrnHdr.Rows(0).Item("trnhdrPymType") = frmCashRecv._PymTypeid
            End If

            dtTrnHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineSales

            ' The service fee is a percentage of _decSvcChgAmt. For example, 200 at 10 percent
            ' gives (200 / 100) * 10 = 20. A percent that is not positive writes zeros.
            If frmCashRecv._decSvcFee > 0 Then
                dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = frmCashRecv._decSvcFee
                dtTrnHdr.Rows(0).Item("trnhdrServiceFee") = (_decSvcChgAmt / 100) * frmCashRecv._decSvcFee
            Else
                dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = 0
                dtTrnHdr.Rows(0).Item("trnhdrServiceFee") = 0
            End If
            ' The tax works the same way on _decGovTaxAmt. For example, 300 at 6 percent gives 18.
            If frmCashRecv._decTaxFee > 0 Then
                dtTrnHdr.Rows(0).Item("trnhdrTaxPercent") = frmCashRecv._decTaxFee
                dtTrnHdr.Rows(0).Item("trnhdrTaxFee") = (_decGovTaxAmt / 100) * frmCashRecv._decTaxFee
            Else
                dtTrnHdr.Rows(0).Item("trnhdrTaxPercent") = 0
                dtTrnHdr.Rows(0).Item("trnhdrTaxFee") = 0
            End If

            dtTrnHdr.Rows(0).Item("trnhdrRefNo") = txtRefNo.Text

            ' In deposit mode, the received amount and the total include the deposit again, while
            ' the change does not. For example, with 100 paid, a 100 rounded total and a 50
            ' deposit: received 150, change 0, total 150, round amount 150.
            If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                dtTrnHdr.Rows(0).Item("trnhdrPymRecvAmt") = frmCashRecv._decPaymentAmt + _decDepositAmt
                dtTrnHdr.Rows(0).Item("trnhdrPymChgAmt") = frmCashRecv._decPaymentAmt - clsCommon.GetRoundAmt(decRoundAmt)
                dtTrnHdr.Rows(0).Item("trnhdrTotalAmt") = frmCashRecv._decTotalAmt + _decDepositAmt
                dtTrnHdr.Rows(0).Item("CardNum") = frmCashRecv._szCardNum
                dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decRoundAmt + _decDepositAmt)
                dtTrnHdr.Rows(0).Item("trnhdrGrossAmt") = _decGrossAmount
                dtTrnHdr.Rows(0).Item("trnhdrHide") = False
            Else
                dtTrnHdr.Rows(0).Item("trnhdrPymRecvAmt") = frmCashRecv._decPaymentAmt
                dtTrnHdr.Rows(0).Item("trnhdrPymChgAmt") = frmCashRecv._decPaymentAmt - clsCommon.GetRoundAmt(decRoundAmt)
                dtTrnHdr.Rows(0).Item("trnhdrTotalAmt") = frmCashRecv._decTotalAmt
                dtTrnHdr.Rows(0).Item("CardNum") = frmCashRecv._szCardNum
                dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decRoundAmt)
                dtTrnHdr.Rows(0).Item("trnhdrGrossAmt") = _decGrossAmount
                dtTrnHdr.Rows(0).Item("trnhdrHide") = False
            End If

            ' The card-terminal fields are copied only when the dialog used that payment route.
            ' Otherwise they are nulled, so values left from an earlier payment are not saved with
            ' this one.
            If frmCashRecv._bUseRevPay Then
                dtTrnHdr.Rows(0).Item("trnpymUniqueId") = frmCashRecv._szUniqueId
                dtTrnHdr.Rows(0).Item("trnpymTerminalId") = frmCashRecv._szTerminalId
                dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = frmCashRecv._szApprovalCode
                dtTrnHdr.Rows(0).Item("trnpymInvNo") = frmCashRecv._szInvNo
                dtTrnHdr.Rows(0).Item("trnpymIssuerId") = frmCashRecv._nIssuerId
                dtTrnHdr.Rows(0).Item("trnpymIssuerName") = frmCashRecv._szIssuerName
                dtTrnHdr.Rows(0).Item("trnpymTranId") = frmCashRecv._szTranId
                dtTrnHdr.Rows(0).Item("trnpymRefNo") = frmCashRecv._szRefNo
            Else
                dtTrnHdr.Rows(0).Item("trnpymUniqueId") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymTerminalId") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymInvNo") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymIssuerId") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymIssuerName") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymTranId") = DBNull.Value
                dtTrnHdr.Rows(0).Item("trnpymRefNo") = DBNull.Value
            End If

            ' Folds detail lines that match on item, display, unit, price, the property add and
            ' minus amounts, the minus percent and the read-only flag into one row. For example,
            ' the same item at the same price with quantities 1 and 2 becomes one row with
            ' quantity 3.
            If gbCombineItemAfterCash Then
                ' AcceptChanges commits pending edits and removes rows marked deleted, so the copy
                ' holds only current rows whose values can be read.
                dtOdrDtl.AcceptChanges()

                Dim dtOdrDtlComb As DataTable = dtOdrDtl.Copy()
                Dim rowDtl, rowCombine As DataRow
                Dim nIndexCombine As Integer = 0
                Dim bNotExisting As Boolean = True

                dtOdrDtl.Clear()

                For iRec As Integer = 0 To dtOdrDtlComb.Rows.Count - 1
                    nIndexCombine = 0
                    rowDtl = dtOdrDtlComb.Rows(iRec)
                    If dtOdrDtl.Rows.Count = 0 Then
                        dtOdrDtl.ImportRow(rowDtl)
                    Else
                        bNotExisting = True
                        For iRowCombine As Integer = 0 To dtOdrDtl.Rows.Count - 1
                            ' The whole condition tests whether the two rows differ, so the empty
                            ' Then means no match. Unit names are compared only when both are
                            ' non-null. Read-only flags match when both are null, and differ when
                            ' only one is null.
                            If rowDtl("stoitmid") <> dtOdrDtl.Rows(iRowCombine).Item("stoitmid") OrElse _
                                rowDtl("odrdtlDisp") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlDisp") OrElse _
                                (rowDtl("odrdtlUnitName") IsNot DBNull.Value And dtOdrDtl.Rows(iRowCombine).Item("odrdtlUnitName") IsNot DBNull.Value AndAlso rowDtl("odrdtlUnitName") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlUnitName")) OrElse _
                                rowDtl("odrdtlPrice") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlPrice") OrElse _
                                rowDtl("odrdtlPropAddAmt") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlPropAddAmt") OrElse _
                                rowDtl("odrdtlPropMinusAmt") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlPropMinusAmt") OrElse _
                                rowDtl("odrdtlPropMinusPercent") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlPropMinusPercent") OrElse _
                                (Not (rowDtl("odrdtlReadOnly") Is DBNull.Value AndAlso dtOdrDtl.Rows(iRowCombine).Item("odrdtlReadOnly") Is DBNull.Value) AndAlso _
                                 (rowDtl("odrdtlReadOnly") Is DBNull.Value OrElse dtOdrDtl.Rows(iRowCombine).Item("odrdtlReadOnly") Is DBNull.Value OrElse rowDtl("odrdtlReadOnly") <> dtOdrDtl.Rows(iRowCombine).Item("odrdtlReadOnly"))) Then
                            Else
                                ' Merges into the first matching row only.
                                nIndexCombine = iRowCombine
                                bNotExisting = False
                                Exit For
                            End If
                        Next

                        If bNotExisting Then
                            dtOdrDtl.ImportRow(rowDtl)
                        Else
                            rowCombine = dtOdrDtl.Rows(nIndexCombine)
                            ' Only quantity, line amount and SST amount are summed. Every other
                            ' column keeps the value from the first row that was imported.
                            rowCombine("odrdtlQty") += rowDtl("odrdtlQty")
                            rowCombine("odrdtlLineAmt") += rowDtl("odrdtlLineAmt")
                            rowCombine("odrdtlSSTAmt") += rowDtl("odrdtlSSTAmt")
                        End If
                    End If
                Next

                dtOdrDtl.AcceptChanges()
            End If

            'To get customer point
            Dim nOldPntValue As Integer = 0
            Dim deNewPntBalance As Decimal = 0
            Dim sMsg As String = ""
            Dim lstPntHdrid As New List(Of Integer)
            Dim bSuccess As Boolean
            Dim isRetail As Boolean

            ' isRetail goes into the split-cash save in the bDeleteOdrRec position.
            If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_RetailNoInventory Or gStartUpType = enumStartUpType.POS_Eyewear Then
                isRetail = True
            Else
                isRetail = False
            End If

            If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                ' Both branches end in clsDBExec.SplitCashNew with the same arguments, since
                ' AxisSplitCash forwards them unchanged. The save fills lstPntHdrid and sMsg, and
                ' the point calls below use lstPntHdrid.Item(0).
                bSuccess = AxisSplitCash(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", glUsrName, sMsg, lstPntHdrid, dtTrnHdr, frmCashRecv._dtPym, True, isRetail)
            Else
                bSuccess = clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", glUsrName, sMsg, lstPntHdrid, dtTrnHdr, frmCashRecv._dtPym, True, isRetail, "")
            End If

            If bSuccess Then
                If clsKeyCode.GetKeyCode = "ChkE46" Then
                    ' The inventory save for this key code takes the full-payment id and quantity
                    ' lists built before any combining.
                    bSuccess = _clsGelato.SaveInventory(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, lstOdrDtlID, lstOdrDtlQty, "SplitCash", glUsrName, sMsg, lstPntHdrid, dtTrnHdr, frmCashRecv._dtPym, True)
                End If

                'To get customer point 
                If (gModuleType And enumModuleType.CustomerPoint) <> 0 Then
                    ' Redeemed points are the sum of trnpymPoint over the payment rows of the
                    ' redeem type. For example, rows of 100 and 50 give 150. With no payment rows,
                    ' the dialog's own redeem point count is used when the chosen type is the
                    ' redeem type.
                    If _dtOdrHdr.Rows(0).Item("cstid") > 1 Then
                        Dim sAxisMsg As String = ""

                        If frmCashRecv._dtPym IsNot Nothing AndAlso frmCashRecv._dtPym.Rows.Count > 0 Then
                            Dim dr() As DataRow = frmCashRecv._dtPym.Select("trnpymType=" & frmCashRecv._nCustRedeemPymtypeid)

                            If dr.Length > 0 Then
                                Dim nTotalRedemPoint As Integer = 0
                                For iRec As Integer = 0 To dr.Length - 1
                                    nTotalRedemPoint += dr(iRec).Item("trnpymPoint")
                                Next

                                If clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0).Item("cstid"), nTotalRedemPoint, lstPntHdrid.Item(0), enumCustomerPointType.Redeem, nOldPntValue, deNewPntBalance, "") Then
                                Else
                                    Call dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", ""), MsgBoxStyle.OkOnly)
                                    ' This exit comes after the split-cash save has returned
                                    ' success. It skips the drawer, the receipt, the change screen
                                    ' and the state reset below.
                                    Return False
                                End If
                            End If
                        ElseIf frmCashRecv._PymTypeid = frmCashRecv._nCustRedeemPymtypeid AndAlso frmCashRecv._nCustRedeemPoint > 0 Then
                            If clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0).Item("cstid"), frmCashRecv._nCustRedeemPoint, lstPntHdrid.Item(0), enumCustomerPointType.Redeem, nOldPntValue, deNewPntBalance, "") Then
                            Else
                                Call dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", ""), MsgBoxStyle.OkOnly)
                                Return False
                            End If
                        End If

                        ' These two key codes record no sales-point entry. For all others, an
                        ' entry with 0 points is written and the new balance is put into the
                        ' remarks.
                        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
                        Else
                            'To insert sales point
                            If clsCustPoint.InsertCstPoint(_dtOdrHdr.Rows(0).Item("cstid"), 0, lstPntHdrid.Item(0), enumCustomerPointType.Sales, nOldPntValue, deNewPntBalance, "") Then
                                ' Convert.ToInt32 rounds half to even, so a balance of 12.5 shows
                                ' as 12 and 13.5 shows as 14.
                                dtTrnHdr.Rows(0).Item("trnhdrRemarks") = gszCustPointBalanceWording & " : " & Convert.ToInt32(deNewPntBalance).ToString
                            Else
                                If sAxisMsg = "" Then
                                    sAxisMsg = mdTools.mdGetLangString("Global", "NoInternetConnectionPaymentFail", "")
                                End If
                                Call dlgMsgBox.ShowMsg(Me, sAxisMsg, MsgBoxStyle.OkOnly)
                                Return False
                            End If
                        End If
                    End If
                End If

                _dtTrnHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineSales
                Me.BackColor = Color.DarkSlateGray

                'Print Receipt

                Try
                    ' The drawer is opened at most once: either for the first payment row whose
                    ' type opens it, or, when there are no payment rows, for the header's payment
                    ' type.
                    If IsNothing(frmCashRecv._dtPym) = False AndAlso frmCashRecv._dtPym.Rows.Count > 0 Then
                        For i As Integer = 0 To frmCashRecv._dtPym.Rows.Count - 1
                            If clsCommon.GetPymTypeOpenDrawer(frmCashRecv._dtPym.Rows(i)("trnpymType")) Then
                                clsPrintDoc.PrintEmpty()
                                Exit For
                            End If
                        Next
                    Else
                        If clsCommon.GetPymTypeOpenDrawer(dtTrnHdr.Rows(0).Item("trnhdrPymType")) Then
                            clsPrintDoc.PrintEmpty()
                        End If
                    End If

                    ' Print prints straight away and AskBeforPrint asks first; any other setting
                    ' prints nothing. Errors are shown and do not stop the rest of the flow.
                    If gnAskPrintReceipt = enumAskPrintReceipt.Print Then
                        clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                    ElseIf gnAskPrintReceipt = enumAskPrintReceipt.AskBeforPrint Then
                        If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PrintReceipt", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Try
                    ' The change is the payment minus the rounded total. For example, 120 paid
                    ' against 100 gives 20.
                    decChange = frmCashRecv._decPaymentAmt - decRoundAmt
                    SetCustDisp(1, "Payment:  " & frmCashRecv._decPaymentAmt.ToString(gszCurrencyFormat), ContentAlignment.TopRight)
                    SetCustDisp(2, "Change :  " & decChange.ToString(gszCurrencyFormat), ContentAlignment.TopRight)

                    ' HoldMsg is only called when a customer display object exists.
                    If Not _gcVFD Is Nothing Then
                        _gcVFD.HoldMsg(10000)
                    End If

                    Call Me.Activate()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Dim frmPayChg As New dlgOrder_PymChg
                Try
                    If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                        frmPayChg.lbPym.Text = mdVal(frmCashRecv._decPaymentAmt).ToString("#,##0.00;-#,##0.00")
                        frmPayChg.lbChg.Text = decChange.ToString("#,##0.00;-#,##0.00")
                        ' The amount shown takes the deposit back off the saved round amount. For
                        ' example, 150 saved with a 50 deposit shows 100.
                        frmPayChg.lbAmt.Text = mdVal(dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") - _decDepositAmt).ToString("#,##0.00;-#,##0.00")
                        frmPayChg._lstPntHdrid = lstPntHdrid
                        frmPayChg.StartPosition = FormStartPosition.CenterParent
                        frmPayChg._bRepayment = False
                    Else
                        frmPayChg.lbPym.Text = mdVal(frmCashRecv._decPaymentAmt).ToString("#,##0.00;-#,##0.00")
                        frmPayChg.lbChg.Text = decChange.ToString("#,##0.00;-#,##0.00")
                        frmPayChg.lbAmt.Text = mdVal(dtTrnHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                        frmPayChg._lstPntHdrid = lstPntHdrid
                        frmPayChg.StartPosition = FormStartPosition.CenterParent

                        ' Repayment is offered only outside deposit mode, and only when the global
                        ' option is on and the order has a customer.
                        If gbAllowRepayment AndAlso _dtOdrHdr.Rows(0).Item("cstid") > 0 Then
                            frmPayChg._bRepayment = True
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Try
                    frmPayChg.ShowDialog(Me)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Try
                    ' After a successful save the order discounts, the deposit, the reference, the
                    ' remarks, the deposit link and the card fields are cleared, so the next order
                    ' starts without them.
                    _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax") = 0
                    _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax") = 0
                    _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax") = 0
                    _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax") = 0

                    _decDepositAmt = 0
                    _dtDepositPym = Nothing
                    _dtTrnHdr.Rows(0).Item("trnhdrRefNo") = ""
                    _dtTrnHdr.Rows(0).Item("trnhdrRemarks") = ""
                    _dtTrnHdr.Rows(0).Item("trnhdrDpstRefid") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymUniqueId") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymTerminalId") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymInvNo") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymIssuerId") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymIssuerName") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymTranId") = DBNull.Value
                    _dtTrnHdr.Rows(0).Item("trnpymRefNo") = DBNull.Value

                    LVRefresh()

                    ' The customer-dialog timer is restarted only when that UI option is 1.
                    If _nUIShowCustDlg = 1 Then
                        tmCst.Start()
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try

                Return True
            End If

            ' Failure path: the save's message is shown. If a card invoice number was recorded on
            ' _dtTrnHdr, the void dialog is opened for it, and a cancelled void asks the cashier
            ' to void it by hand.
            Call Me.Activate()
            Call dlgMsgBox.ShowMsg(Me, sMsg, MsgBoxStyle.OkOnly)

            If Not _dtTrnHdr.Rows(0).Item("trnpymInvNo") Is DBNull.Value AndAlso _dtTrnHdr.Rows(0).Item("trnpymInvNo") <> "" Then
                Dim FrmRevPay As New dlgOrder_RevPay
                FrmRevPay._szRevPayPort = ""
                FrmRevPay._nPayType = clsRevPay.TransCode.Void
                FrmRevPay._szInvNo = _dtTrnHdr.Rows(0).Item("trnpymInvNo")
                Dim dr As DialogResult = FrmRevPay.ShowDialog(Me)
                If dr = Windows.Forms.DialogResult.Cancel Then
                    dlgMsgBox.ShowMsg(Me, FrmRevPay._szErrorMsg & " " & mdTools.mdGetLangString("Global", "ManuallyVoid", ""), MsgBoxStyle.OkOnly)
                End If
            End If
            ' The card fields are cleared whether or not a void was attempted.
            _dtTrnHdr.Rows(0).Item("trnpymUniqueId") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymTerminalId") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymInvNo") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymIssuerId") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymIssuerName") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymTranId") = DBNull.Value
            _dtTrnHdr.Rows(0).Item("trnpymRefNo") = DBNull.Value
        End If

        ' Also reached when the cash dialog is cancelled.
        Return False
    End Function

    ''' <summary>
    ''' Eyewear sales are saved by the same split-cash save; the deposit bill they settle is linked
    ''' through trnhdrDpstRefid on dtTrnHdr, which SplitCashNew writes and checks.
    ''' </summary>
    Private Function AxisSplitCash(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, ByVal lstDtlid As List(Of Integer), ByVal lstDtlQty As List(Of Decimal), _
                                   ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), _
                                   ByVal dtTrnHdr As DataTable, ByVal dtPym As DataTable, ByVal bVerify As Boolean, ByVal bDeleteOdrRec As Boolean) As Boolean
        ' Passes every argument straight to SplitCashNew with an empty final argument, and returns
        ' its result.
        Return clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, lstDtlid, lstDtlQty, szCmd, szUserName, szErr, lstPntHdrid, dtTrnHdr, dtPym, bVerify, bDeleteOdrRec, "")
    End Function

End Class
