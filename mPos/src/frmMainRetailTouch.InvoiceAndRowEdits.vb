' Code in this part of the form turns the current retail order into an invoice, edits the quantity
' or price of an order-grid line, and decodes price and weight barcodes printed by a scale.
' SaveInvoice fills the single transaction-header row from the form's running totals and the
' global service and tax rates, then hands the order and header tables to clsDBExec.SplitCashNew
' and prints the receipt only if that succeeds. The three edit routines run the same guards in the
' same order: a row must be selected and not read-only, must not be a set line, must pass the
' already-sent check and must not be paid. Already-saved lines are edited on a copy in a
' standalone table, and the result goes to DoPromotion before AcceptChanges and LVRefresh redraw
' the grid. IsFlagCode reads its digit layout from the first row of gdtScaleWeight.
Option Explicit On

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

#Region "Receipt"
    Public Function SaveInvoice(fParent As Form, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, ByRef dtTrnHdr As DataTable, ByRef decChange As Decimal) As Boolean
        Dim lItem As New List(Of Integer) 'For pass param New stomin qty
        Dim lTotalCostNew As New List(Of Decimal)  'For pass param New totalCostNew

        SetCustDisp(1, "Total:", ContentAlignment.TopLeft)
        SetCustDisp(2, _decRoundAmount.ToString(gszCurrencyFormat), ContentAlignment.TopRight)
        Refresh()

        dtTrnHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice
        ' Take-away orders are those whose number starts with "TA", and they get no service fee
        ' only when gbAutoSvcFee is on; with the flag off they fall through to the normal rate
        ' check below.
        If CStr(_dtOdrHdr.Rows(0).Item("odrhdrOrderNo")).StartsWith("TA") AndAlso gbAutoSvcFee Then
            'For Take Away orders do not apply Service Charge
            dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = 0
            dtTrnHdr.Rows(0).Item("trnhdrServiceFee") = 0
        ElseIf gdecSvcChgFee > 0 Then
            dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = gdecSvcChgFee
            ' The fee is the service-chargeable amount times the rate as a percentage, e.g. 200 /
            ' 100 * 10 = 20; the tax fee below uses the same formula on the taxable amount.
            dtTrnHdr.Rows(0).Item("trnhdrServiceFee") = _decSvcChgAmt / 100 * gdecSvcChgFee
        Else
            dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = 0
            dtTrnHdr.Rows(0).Item("trnhdrServiceFee") = 0
        End If

        If gdecTaxFee > 0 Then
            dtTrnHdr.Rows(0).Item("trnhdrTaxPercent") = gdecTaxFee
            dtTrnHdr.Rows(0).Item("trnhdrTaxFee") = _decGovTaxAmt / 100 * gdecTaxFee
        Else
            dtTrnHdr.Rows(0).Item("trnhdrTaxPercent") = 0
            dtTrnHdr.Rows(0).Item("trnhdrTaxFee") = 0
        End If

        dtTrnHdr.Rows(0).Item("trnhdrRefNo") = txtRefNo.Text
        ' Received and change amounts start at zero here; none of this code sets a payment amount
        ' before the save.
        dtTrnHdr.Rows(0).Item("trnhdrPymRecvAmt") = 0
        dtTrnHdr.Rows(0).Item("trnhdrPymChgAmt") = 0
        dtTrnHdr.Rows(0).Item("trnhdrTotalAmt") = _decGrossAfterTaxAmount 'sub tot after TxDiscount
        dtTrnHdr.Rows(0).Item("CardNum") = ""

        ' The rounding row stores only the adjustment that clsCommon.GetRoundAmt works out from
        ' the rounded total, while gross and total amounts are stored separately.
        dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") = clsCommon.GetRoundAmt(_decRoundAmount)
        dtTrnHdr.Rows(0).Item("trnhdrGrossAmt") = _decGrossAmount
        dtTrnHdr.Rows(0).Item("trnhdrHide") = False

        Dim bRes As Boolean
        Dim szChkNo As String = ""
        Dim lTrnID As New List(Of Integer)
        ' The last Boolean is True only for the six retail startup types listed. szChkNo carries
        ' the message shown when the call fails, and lTrnID gets the ids of the transactions that
        ' were written, which the receipt print needs.
        bRes = clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", glUsrName, szChkNo, lTrnID, dtTrnHdr, Nothing, True, gStartUpType = enumStartUpType.POS_Retail OrElse gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory, "")

        If bRes Then
            ' The receipt is printed only after a successful save, so a failed save never prints.
            clsPrintShare.RcpPrint(Me, lTrnID, enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, enumSendPostchatType.PostchatAndPrint)
            Try
                ' After the sale, header discounts, deposit and reference number are cleared so
                ' the next order starts clean; an error here is shown, but the method still
                ' returns True because the invoice is already saved.
                _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax") = 0
                _dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax") = 0
                _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax") = 0
                _dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax") = 0
                _decDepositAmt = 0
                _dtDepositPym = Nothing
                _dtTrnHdr.Rows(0).Item("trnhdrRefNo") = ""
                _dtTrnHdr.Rows(0).Item("trnhdrDpstRefid") = System.DBNull.Value

                LVRefresh()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End Try
            Return True
        Else
            ' On failure the form is brought back to the front first, because the save may have
            ' shown its own windows, and then the returned message is shown.
            Activate()
            dlgMsgBox.ShowMsg(Me, szChkNo, MsgBoxStyle.OkOnly)
            Return False
        End If
    End Function
#End Region

#Region "Edit Item"
    ''' <summary>
    ''' decQty is either the new quantity or the amount to add, chosen by bAdd. decActualQty is the
    ''' quantity before the edit and is put back if the user cancels the low-stock warning. nRow is
    ''' the grid row, which may differ from the selected row.
    ''' </summary>
    Private Sub DoEditQty(decQty As Decimal, bAdd As Boolean, decActualQty As Decimal, nRow As Integer)
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim bHasStockQty As Boolean
        Dim dr As DataRow
        Dim dtOdrTmp As DataTable
        dr = CType(dgOrder.Rows(nRow).DataBoundItem, DataRowView).Row
        ' Set parent and child lines are priced as a group, so they are refused here and in the
        ' other edit routines.
        If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' A line can be edited freely if it is new (odrdtlid = 0) or not yet printed and not yet
        ' ended in the kitchen. Or evaluates both sides, so all three columns must exist on the
        ' row.
        If dr("odrdtlid") = 0 Or (dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
            'Continue modify
        Else
            ' Sent lines need the LevelCanEditItemAfterSend bit in the user level. Retail startup
            ' types then skip the kitchen confirmation that the other types must answer.
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder"), MsgBoxStyle.OkOnly)
                Exit Sub
            ElseIf gStartUpType <> enumStartUpType.POS_RetailBarcode AndAlso gStartUpType <> enumStartUpType.POS_Retail AndAlso gStartUpType <> enumStartUpType.POS_WithProp AndAlso gStartUpType <> enumStartUpType.POS_RetailNoInventory AndAlso gStartUpType <> enumStartUpType.POS_Eyewear AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreen AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreenNoInventory Then
                If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify"), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If

        ' Any paid quantity blocks the edit, whatever the line state.
        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "ItemAlreadyPaid"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'check stock qty for product only
        bHasStockQty = False

        Dim nStoItmID As Integer = 0
        ' Open items have no stock record, so they never get the stock check. Other lines are
        ' checked only under a specific key code, eyewear mode or moving-average costing.
        If dr("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem Then
            'open item no need to check stoqty
        ElseIf clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse gCalCostType = enumCalCostType.MovingAverage Then
            bHasStockQty = True
        End If

        If bHasStockQty Then
            Dim dtTrnHdr As New DataSet
            ' Two statements go in one batch, so the DataSet gets table 0 with the summed stock
            ' movements and table 1 with the item type for this item and branch.
            Dim sSql As String = " select SUM(StoTransQty) from TStoTrans where stoitmid=" & dr("stoitmid") & " AND bchid=" & gnBchid & vbCrLf

            sSql = sSql + " select stoitmType from TStoItmAcc where stoitmid=" & dr("stoitmid") & " AND bchid=" & gnBchid & vbCrLf
            mdSQLFillData(sSql, dtTrnHdr)
            ' With no account row the type stays 0 and the item is treated as normal stock.
            If dtTrnHdr.Tables(1).Rows.Count > 0 Then
                nStoItmID = CInt(dtTrnHdr.Tables(1).Rows(0).Item("stoitmType"))
            End If
            ' The warning appears only when the balance is less than decQty and the type is 0;
            ' e.g. a balance of 3 against decQty 5 warns, and any non-zero type skips the check.
            If mdVal(dtTrnHdr.Tables(0)(0).Item(0)) < decQty AndAlso nStoItmID = 0 Then 'bug 2958-user redeem bunch of item according to balance qty, for bunch set, can redeem without checking qty 
                Dim szMsg As String = ""
                If gCalCostType = enumCalCostType.MovingAverage Then
                    szMsg = mdGetLangString("Global", "WarningBalanceQuantityIs") & mdVal(dtTrnHdr.Tables(0)(0).Item(0)) & mdGetLangString("Global", "MovingAverageCostMayNotAccurateDoYouWishToContinue")
                Else
                    szMsg = mdGetLangString("Global", "WarningBalanceQuantityIs") & mdVal(dtTrnHdr.Tables(0)(0).Item(0)) & mdGetLangString("Global", "dotDoYouWishToContinue")
                End If

                If dlgMsgBox.ShowMsg(Me, szMsg, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    ' Cancel writes the earlier quantity back to the bound row and accepts it, so
                    ' the grid shows the value from before the edit.
                    dr("odrdtlQty") = decActualQty
                    _dtOdrDtl.AcceptChanges()
                    Exit Sub
                End If
            End If
        End If

        ' A saved line is copied into a standalone table, so the edits below change that copy and
        ' not the bound row.
        If dr("odrdtlid") > 0 Then
            dtOdrTmp = _dtOdrDtl.Copy
            dtOdrTmp.Clear()
            dtOdrTmp.ImportRow(dr)
            dr = dtOdrTmp.Rows(0)
        End If

        ' Setting replaces the quantity and adding increases it, e.g. qty 2 with decQty 3 gives 3
        ' or 5.
        If bAdd = False Then
            dr("odrdtlQty") = decQty
        Else
            dr("odrdtlQty") += decQty
        End If


        'for open item no need
        If dr("stoitmid") > 0 Then
            ' The changed row goes to DoPromotion by stock item id, or else by menu item id; a row
            ' with neither id, such as an open item, skips it.
            DoPromotion(CInt(dr("stoitmid")), 0, Nothing, dr, _bIsMember, False)
        ElseIf dr("mnitmid") > 0 Then
            DoPromotion(0, CInt(dr("mnitmid")), Nothing, dr, _bIsMember, False)
        End If

        _dtOdrDtl.AcceptChanges()
        LVRefresh()

        ' The customer display shows the edited row's description and "qty x price", read back
        ' from the grid after LVRefresh.
        SetCustDisp(1, dgOrder.Rows(nRow).Cells("odrdtlDesp1").Value, ContentAlignment.TopLeft)
        SetCustDisp(2, dgOrder.Rows(nRow).Cells("odrdtlQty").Value & "x " & CDbl(dgOrder.Rows(nRow).Cells("odrdtlPrice").Value).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)
        dgOrder.Rows(nRow).Selected = True
    End Sub

    ''' <summary>
    ''' Works on the first selected row. Unlike the other edits, a sent line always needs the
    ''' kitchen confirmation. No promotion or customer-display update follows.
    ''' </summary>
    Private Sub DoEditDiscount(decQty As Decimal, bAdd As Boolean)
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim dr As DataRow
        Dim dtOdrTmp As DataTable
        dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
        If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dr("odrdtlid") = 0 Or (dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
            'Continue modify
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder"), MsgBoxStyle.OkOnly)
                Exit Sub
            ElseIf dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify"), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "ItemAlreadyPaid"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dr("odrdtlid") > 0 Then
            dtOdrTmp = _dtOdrDtl.Copy
            dtOdrTmp.Clear()
            dtOdrTmp.ImportRow(dr)
            dr = dtOdrTmp.Rows(0)
        End If

        ' A line with quantity 1 is always replaced, even when bAdd is True; e.g. qty 1 and decQty
        ' 2 gives 2, while qty 4 and decQty 2 with bAdd gives 6.
        If dr("odrdtlQty") = 1 OrElse bAdd = False Then
            dr("odrdtlQty") = decQty
        Else
            dr("odrdtlQty") += decQty
        End If


        _dtOdrDtl.AcceptChanges()
        LVRefresh()
    End Sub

    ''' <summary>
    ''' decActualPrice is the price to keep if the new one is refused; decNewPrice is the price
    ''' asked for.
    ''' </summary>
    Private Sub DoEditPrice(decActualPrice As Decimal, decNewPrice As Decimal, nRow As Integer)
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim dr As DataRow
        Dim dtOdrTmp As DataTable
        dr = CType(dgOrder.Rows(nRow).DataBoundItem, DataRowView).Row
        If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dr("odrdtlid") = 0 Or (dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
            'Continue modify
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder"), MsgBoxStyle.OkOnly)
                Exit Sub
            ElseIf gStartUpType <> enumStartUpType.POS_RetailBarcode AndAlso gStartUpType <> enumStartUpType.POS_Retail AndAlso gStartUpType <> enumStartUpType.POS_WithProp AndAlso gStartUpType <> enumStartUpType.POS_Eyewear AndAlso gStartUpType <> enumStartUpType.POS_RetailTouchScreen Then
                If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify"), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If
        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "ItemAlreadyPaid"), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If dr("odrdtlid") > 0 Then
            dtOdrTmp = _dtOdrDtl.Copy
            dtOdrTmp.Clear()
            dtOdrTmp.ImportRow(dr)
            dr = dtOdrTmp.Rows(0)
        End If
        ' Under this key code or in eyewear mode, the minimum price and cost price are checked
        ' here; other modes leave the decision to CheckMinPrice.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim dtTmp As DataTable = New DataTable
            Dim sSql As String = "select stoitmMinPrice,stoitmCostPrice from VStoItmAcc where stoitmid=" & dr.Item("stoitmid")
            mdSQLFillData(sSql, dtTmp)
            ' An item with no account row takes the new price unchecked.
            If dtTmp.Rows.Count = 0 Then
                dr("odrdtlPrice") = decNewPrice
            ElseIf IsDBNull(dtTmp(0).Item(0)) Then
                ' A null minimum price jumps past all price setting to the promotion step, so
                ' odrdtlPrice is left as it was.
                GoTo CheckMinPriceOK
            Else
                Dim nPermission As Integer
                ' A minimum of 0 or less means no limit, and any price at or above the minimum is
                ' accepted as is.
                If mdVal(dtTmp(0).Item(0)) > 0 Then
                    If CDbl(decNewPrice) < mdVal(dtTmp(0).Item(0)) Then
                        Dim szStaffID As String = ""
                        ' Below the minimum, DoPermission must grant an override and returns the
                        ' staff id and permission value. Without it the old price is kept.
                        If DoPermission(szStaffID, nPermission) Then
                            ' A second warning appears only below cost; e.g. with minimum 10 and
                            ' cost 8, a price of 9 needs the override only, while 7 also needs the
                            ' warning.
                            If CDbl(decNewPrice) < mdVal(dtTmp(0).Item(1)) Then
                                If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "WarningPriceTooLowerDoYouWishToContinue"), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                    ' The approving staff id and permission value are stored in
                                    ' the redeem columns of the line as the record of the
                                    ' override.
                                    dr("odrdtlRdmPhoneNumber") = szStaffID
                                    dr("odrdtlRdmMbinfid") = nPermission
                                    dr("odrdtlPrice") = decNewPrice
                                Else
                                    dr("odrdtlPrice") = decActualPrice
                                End If
                            Else
                                dr("odrdtlRdmPhoneNumber") = szStaffID
                                dr("odrdtlRdmMbinfid") = nPermission
                                dr("odrdtlPrice") = decNewPrice
                            End If
                        Else
                            dr("odrdtlPrice") = decActualPrice
                        End If
                    Else
                        dr("odrdtlPrice") = decNewPrice
                    End If
                Else
                    dr("odrdtlPrice") = decNewPrice
                End If
            End If
        ElseIf CheckMinPrice(CInt(dr("stoitmid")), decNewPrice) Then
            dr("odrdtlPrice") = decNewPrice
        Else
            dr("odrdtlPrice") = decActualPrice
        End If

' Every price path ends here, so promotion, AcceptChanges and the display refresh run the same way
' as in the quantity edit.
CheckMinPriceOK:
        'for open item no need
        If dr("stoitmid") > 0 Then
            DoPromotion(CInt(dr("stoitmid")), 0, Nothing, dr, _bIsMember, False)
        ElseIf dr("mnitmid") > 0 Then
            DoPromotion(0, CInt(dr("mnitmid")), Nothing, dr, _bIsMember, False)
        End If


        _dtOdrDtl.AcceptChanges()
        LVRefresh()

        SetCustDisp(1, dgOrder.Rows(nRow).Cells("odrdtlDesp1").Value, ContentAlignment.TopLeft)
        SetCustDisp(2, dgOrder.Rows(nRow).Cells("odrdtlQty").Value & "x " & CDbl(dgOrder.Rows(nRow).Cells("odrdtlPrice").Value).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)
        dgOrder.Rows(nRow).Selected = True
    End Sub
#End Region

#Region "Toolbox"

    ''' <summary>
    ''' Returns True when the barcode starts with the configured flag digits. It then fills decAmt,
    ''' decQty and szItemCode from fixed positions; any field whose start is 0 is skipped and its
    ''' ByRef argument keeps its value.
    ''' </summary>
    Private Function IsFlagCode(szBarcode As String, ByRef decAmt As Decimal, ByRef decQty As Decimal, ByRef szItemCode As String) As Boolean
        Dim bRes As Boolean = False

        ' Without a scale table, or with its first row inactive, no barcode counts as a scale
        ' code.
        If gdtScaleWeight Is Nothing Then Return False

        Dim rwScaleTbl As dsCom.ScaleTblRow
        rwScaleTbl = CType(gdtScaleWeight.Rows(0), dsCom.ScaleTblRow)
        If rwScaleTbl.bActive = False Then Return False

        If szBarcode.StartsWith(rwScaleTbl.FlagDigit) Then
            'It is a scale item
            'get the information 
            Dim szTmp As String
            Dim szValIn, szValDec As String
            Dim nStartNextIndex As Integer
            ' nStartNextIndex becomes the furthest end position of the price, quantity and
            ' item-code fields, so a barcode too short for any of them is rejected before
            ' Substring could throw.
            nStartNextIndex = rwScaleTbl.PriceStart + rwScaleTbl.PriceLen
            If nStartNextIndex < rwScaleTbl.QtyStart + rwScaleTbl.QtyLen Then nStartNextIndex = rwScaleTbl.QtyStart + rwScaleTbl.QtyLen
            If nStartNextIndex < rwScaleTbl.ItemCodeStart + rwScaleTbl.ItemCodeLen Then nStartNextIndex = rwScaleTbl.ItemCodeStart + rwScaleTbl.ItemCodeLen

            If nStartNextIndex > szBarcode.Length Then Return False

            If rwScaleTbl.PriceStart > 0 Then
                szTmp = szBarcode.Substring(rwScaleTbl.PriceStart, rwScaleTbl.PriceLen)
                ' The last PriceDecimal digits are the fraction; e.g. a 5-digit field "01250" with
                ' 2 decimals becomes "012.50", which is 12.5.
                szValIn = szTmp.Substring(0, szTmp.Length - rwScaleTbl.PriceDecimal)
                szValDec = szTmp.Substring(szTmp.Length - rwScaleTbl.PriceDecimal, rwScaleTbl.PriceDecimal)
                decAmt = CDec(mdVal(szValIn & "." & szValDec))
            End If

            If rwScaleTbl.QtyStart > 0 Then
                szTmp = szBarcode.Substring(rwScaleTbl.QtyStart, rwScaleTbl.QtyLen)
                szValIn = szTmp.Substring(0, szTmp.Length - rwScaleTbl.QtyDecimal)
                szValDec = szTmp.Substring(szTmp.Length - rwScaleTbl.QtyDecimal, rwScaleTbl.QtyDecimal)
                decQty = CDec(mdVal(szValIn & "." & szValDec))
            End If

            ' The item code is kept as text, with any leading zeros, for the caller's lookup.
            If rwScaleTbl.ItemCodeStart > 0 Then szItemCode = szBarcode.Substring(rwScaleTbl.ItemCodeStart, rwScaleTbl.ItemCodeLen)

            ' True is returned even if no field was enabled, as long as the flag digits matched.
            bRes = True
        End If
        Return bRes
    End Function

#End Region

End Class
