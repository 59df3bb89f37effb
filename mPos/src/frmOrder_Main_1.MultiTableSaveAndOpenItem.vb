' Settles several grouped table orders with one cash payment, prints a combined bill, turns a
' selected order line into a refund, adds a free-form open item, and prints kitchen tickets for a
' paid transaction. subSaveMultiTbl widens the header id list to every grouped order, sums the
' unpaid part of their lines, rejects member or custom-rate orders, and shows the cash dialog with
' the derived totals. It then passes the form's _dtTrnHdr and freshly read row versions to
' clsDBExec.SaveMultiTable. The multi-table and bill paths read the current order from the first
' row of _dtOdrHdr, so that row must exist. DoReturnItem and DoOpenItem change _dtOdrDtl and call
' LVRefresh so the grid shows the change.
#Region "Imports"

Imports System.Data.SqlClient
Imports RockeyMyKad
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports CtrlLock

#End Region


Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form


#Region "Declarations"

#End Region


#Region "Save Multiple"

    ''' <summary>
    ''' Returns True only when SaveMultiTable succeeds; an empty list, a failed pre-save, a rejected
    ''' order, a cancelled cash dialog or a failed save all return False.
    ''' </summary>
    Private Function subSaveMultiTbl(ByVal lstHdrid As List(Of Integer)) As Boolean

        If (lstHdrid.Count = 0) Then Return False

        ' When bill numbers go on stickers, the current order is saved and sent before anything is
        ' summed, and a failed save stops here.
        If (gbBillNumberOnSticker = True) Then

            If (Save("Send", Nothing, Nothing, Nothing, True) = False) Then Return False

        End If

        Dim sTotalAmt As Decimal
        Dim sTotalGovTax As Decimal

        Dim sTotalSvcGov As Decimal

        Dim bUseNoTax As Boolean

        Dim Ds As New DataSet
        Dim dtHdr As DataTable
        Dim dtDtl As New DataTable
        dtHdr = New DataTable

        ' Widens the list in place to every order grouped with those tables.
        clsPrintShare.GetGrpID(lstHdrid)

        Dim szSQL As String
        Dim szColumn As String = ""
        Dim nStart As Integer = 0


        ' Builds the shared OR filter; for ids {5, 8} it becomes " odrhdrid=5 OR  odrhdrid=8".
        ' nStart is 0, so every id in the widened list is included.
        For I As Integer = nStart To lstHdrid.Count - 1

            If (szColumn <> "") Then szColumn = szColumn & " OR "

            szColumn = szColumn & " odrhdrid=" & CStr(lstHdrid(I))

        Next


        ' Only lines with odrdtlSpCat 0 or 2 count toward the amounts; the header and row version
        ' queries use szColumn alone and so cover every line.
        Dim szCriteria As String = "(" & szColumn & ") AND (odrdtlSpCat=0 or odrdtlSpCat=2)  "


        ' Each SUM takes only the unpaid share of a line: amount / qty * (qty - paid). A line of
        ' 30 with qty 3 and 1 paid adds 30 / 3 * 2 = 20. The SST and fallback queries read the
        ' stored service charge and SST amounts, while the GST query sums line amounts flagged for
        ' service charge or tax, which are bases to be priced below.
        If (gbUseSST = True) Then

            szSQL = " Select SUM((odrdtlLineAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid))) as TotalAmt, SUM((odrdtlSvcChgAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)))  as TotalSvcGov, SUM((odrdtlSSTAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)))  as TotalGovTax  from TOdrDtl where  " & szCriteria & vbNewLine

        ElseIf (gbUseGST = True) Then

            szSQL = " Select SUM((odrdtlLineAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid))) as TotalAmt, SUM((case when odrdtlIsSvcChg=1 then odrdtlLineAmt ELSE 0 END /odrdtlQty*(odrdtlQty-odrdtlQtyPaid)))  as TotalSvcGov, SUM((case when odrdtlIsGovTax=1 then odrdtlLineAmt ELSE 0 END /odrdtlQty*(odrdtlQty-odrdtlQtyPaid)))  as TotalGovTax  from TOdrDtl where  " & szCriteria & vbNewLine

        Else

            szSQL = " Select SUM((odrdtlLineAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid))) as TotalAmt, SUM((odrdtlSvcChgAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)))  as TotalSvcGov, SUM((odrdtlSSTAmt/odrdtlQty*(odrdtlQty-odrdtlQtyPaid)))  as TotalGovTax  from TOdrDtl where  " & szCriteria & vbNewLine

        End If


        ' The batch returns four result sets in a fixed order: totals, headers with customer and
        ' scheme type, header row versions, detail row versions; the Tables(0) to Tables(3)
        ' indexes below depend on that order.
        szSQL = szSQL & " SELECT odrhdrid, cstid, odrhdrCstSchType FROM TOdrHdr WHERE (" & szColumn & ") " & vbNewLine
        szSQL = szSQL + " SELECT CAST(odrhdrRowVer as bigint) as odrhdrRowVer64 FROM TOdrHdr WHERE (" & szColumn & ") " & vbNewLine
        szSQL = szSQL + " SELECT CAST(odrdtlRowVer as bigint) as odrdtlRowVer64 FROM TOdrDtl WHERE (" & szColumn & ") " & vbNewLine

        mdSQLFillData(szSQL, Ds, Nothing)


        sTotalAmt = CDec(Ds.Tables(0).Rows(0).Item("TotalAmt"))
        sTotalSvcGov = CDec(Ds.Tables(0).Rows(0).Item("TotalSvcGov"))
        sTotalGovTax = CDec(Ds.Tables(0).Rows(0).Item("TotalGovTax"))
        bUseNoTax = False

        ' The form's own order is skipped. Any other grouped order with a nonzero scheme type is
        ' refused. With the customer point module on, an order whose customer id is above 1 is
        ' refused too, so one member order anywhere in the group blocks the shared payment.
        For I As Integer = 0 To Ds.Tables(1).Rows.Count - 1
            If Ds.Tables(1).Rows(I).Item("odrhdrid") = _dtOdrHdr.Rows(0).Item("odrhdrid") Then Continue For

            If mdVal(Ds.Tables(1).Rows(I).Item("odrhdrCstSchType")) <> 0 Then
                ' use custom tax rate
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "UseMemberCardCannotUsingMultiTableCash", ""), MsgBoxStyle.OkOnly)
                Return False
            End If
            ' gModuleType is a bit set; the And yields nonzero, and so True, only when the
            ' CustomerPoint bit is on.
            If gModuleType And enumModuleType.CustomerPoint Then
                If Ds.Tables(1).Rows(I).Item("cstid") > 1 Then
                    dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "UseMemberCardCannotUsingMultiTableCash", ""), MsgBoxStyle.OkOnly)
                    Return False
                End If
            End If
        Next
        ' dtDtl takes the third result set (header row versions) and dtHdr the fourth (detail row
        ' versions), and they are passed to SaveMultiTable in those positions.
        dtDtl.Merge(Ds.Tables(2))
        dtHdr.Merge(Ds.Tables(3))

        Dim dlgCashRecv As New dlgOrder_CashRecv

        ' SST: service charge and tax are rounded to cents. With inclusive tax the tax already
        ' sits inside the line amounts, so only the service charge is added: amount 100, service
        ' 10, tax 6.60 gives 110 inclusive or 116.60 exclusive.
        If gbUseSST = True Then
            dlgCashRecv._decSvcChgAmt = Math.Round(sTotalSvcGov, 2)
            dlgCashRecv._decGovTaxAmt = Math.Round(sTotalGovTax, 2)

            If (gbTaxInclusive = True) Then
                dlgCashRecv._decTotalAmt = sTotalAmt + dlgCashRecv._decSvcChgAmt
            Else
                dlgCashRecv._decTotalAmt = sTotalAmt + dlgCashRecv._decSvcChgAmt + dlgCashRecv._decGovTaxAmt
            End If
        Else
            If gbUseGST = True Then
                Dim decTemp As Decimal
                ' GST: the service charge is the current order's percent of the service-chargeable
                ' base, and GST is charged on the taxable base plus that charge. A base of 100 at
                ' 10% gives 10, then (100 + 10) * 6 / 100 = 6.60 for a 6% gdecTaxFee.
                decTemp = sTotalSvcGov / 100 * _dtOdrHdr.Rows(0).Item("odrhdrSvcPercent")  ''Tax
                Dim decGST As Decimal = Math.Round((sTotalGovTax + decTemp) * gdecTaxFee / 100, 2)
                If gbTaxInclusive = True Then
                    ' Inclusive GST shows the service charge net of tax (10 * 100 / 106 = 9.43)
                    ' and adds only decTemp to the total, since the tax is already inside the line
                    ' amounts.
                    dlgCashRecv._decSvcChgAmt = Math.Round(((decTemp * 100) / (100 + gdecTaxFee)), 2)
                    dlgCashRecv._decGovTaxAmt = decGST
                    dlgCashRecv._decTotalAmt = Math.Round(sTotalAmt + decTemp, 2)
                Else
                    dlgCashRecv._decSvcChgAmt = Math.Round(decTemp, 2)
                    dlgCashRecv._decGovTaxAmt = decGST
                    dlgCashRecv._decTotalAmt = Math.Round(sTotalAmt + decTemp + decGST, 2)
                End If
            Else
                ' Neither SST nor GST: the stored sums are used as they are, without rounding.
                dlgCashRecv._decSvcChgAmt = sTotalSvcGov
                dlgCashRecv._decGovTaxAmt = sTotalGovTax

                dlgCashRecv._decTotalAmt = sTotalAmt + sTotalSvcGov + sTotalGovTax
            End If

        End If

        ' The rounded payable amount is what the customer display shows and what change is
        ' measured against.
        dlgCashRecv._decRoundAmt = clsCommon.GetRoundAmt(dlgCashRecv._decTotalAmt)

        ' With inclusive tax the gross amount is the line sum less the tax inside it; otherwise it
        ' is the line sum itself.
        If gbTaxInclusive = True Then
            dlgCashRecv._decGrossAmt = sTotalAmt - dlgCashRecv._decGovTaxAmt
        Else
            dlgCashRecv._decGrossAmt = sTotalAmt
        End If

        ' The whole group uses the current order's service percent. The table number and payment
        ' type start at "1" and 1 for the dialog.
        dlgCashRecv._decSvcFee = _dtOdrHdr.Rows(0).Item("odrhdrSvcPercent")
        dlgCashRecv._decSvcFeeTbl = _dtOdrHdr.Rows(0).Item("odrhdrSvcPercent")
        dlgCashRecv._decTaxFee = gdecTaxFee
        dlgCashRecv._szTblNo = "1"
        dlgCashRecv._PymTypeid = 1


        dlgCashRecv.StartPosition = FormStartPosition.CenterParent

        '-- Customer Disp --
        SetCustDisp(1, "Total:", ContentAlignment.TopLeft)
        SetCustDisp(2, dlgCashRecv._decRoundAmt.ToString(gszCurrencyFormat), ContentAlignment.TopRight)

        ' Only OK goes on. Cancel drops to the final Return False with nothing saved, apart from
        ' the sticker pre-save.
        If (dlgCashRecv.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            _dtTrnHdr.Rows(0).Item("trnhdrPymType") = dlgCashRecv._PymTypeid
            _dtTrnHdr.Rows(0).Item("trnhdrPymRecvAmt") = dlgCashRecv._decPaymentAmt
            ' Change is paid minus the rounded amount, for example 120 - 116.60 = 3.40. Tax and
            ' service percents are stored as 0 for this combined transaction.
            _dtTrnHdr.Rows(0).Item("trnhdrPymChgAmt") = Math.Round(dlgCashRecv._decPaymentAmt - dlgCashRecv._decRoundAmt, 2)
            _dtTrnHdr.Rows(0).Item("trnhdrTaxPercent") = 0
            _dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = 0
            _dtTrnHdr.Rows(0).Item("trnhdrTotalAmt") = dlgCashRecv._decTotalAmt
            _dtTrnHdr.Rows(0).Item("CardNum") = dlgCashRecv._szCardNum

            _dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") = dlgCashRecv._decRoundAmt
            _dtTrnHdr.Rows(0).Item("trnhdrGrossAmt") = dlgCashRecv._decGrossAmt

            _dtTrnHdr.Rows(0).Item("trnhdrHide") = False
            _dtTrnHdr.Rows(0).Item("trnhdrType") = 1

            ' Card terminal references are copied only for a RevPay payment; otherwise they are
            ' set to null so values from an earlier payment do not carry into this one.
            If (dlgCashRecv._bUseRevPay = True) Then
                _dtTrnHdr.Rows(0).Item("trnpymUniqueId") = dlgCashRecv._szUniqueId
                _dtTrnHdr.Rows(0).Item("trnpymTerminalId") = dlgCashRecv._szTerminalId
                _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = dlgCashRecv._szApprovalCode
                _dtTrnHdr.Rows(0).Item("trnpymInvNo") = dlgCashRecv._szInvNo
                _dtTrnHdr.Rows(0).Item("trnpymIssuerId") = dlgCashRecv._nIssuerId
                _dtTrnHdr.Rows(0).Item("trnpymIssuerName") = dlgCashRecv._szIssuerName
                _dtTrnHdr.Rows(0).Item("trnpymTranId") = dlgCashRecv._szTranId
                _dtTrnHdr.Rows(0).Item("trnpymRefNo") = dlgCashRecv._szRefNo
            Else
                _dtTrnHdr.Rows(0).Item("trnpymUniqueId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymTerminalId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymInvNo") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymIssuerId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymIssuerName") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymTranId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymRefNo") = System.DBNull.Value
            End If

            ' When cash orders go to the kitchen or queue numbers are in use, the order is saved
            ' and sent again. That save can change row versions, so they are read again with the
            ' same filter and replace the earlier ones in the same positions: header versions in
            ' dtDtl, detail versions in dtHdr.
            If gbCashSendToKtn = True OrElse gnQueueNoType <> enumQueueNoType.Non Then
                Save("Send", Nothing, Nothing, Nothing, True)
                Dim dsReload As New DataSet
                szSQL = " SELECT CAST(odrhdrRowVer as bigint) as odrhdrRowVer64 FROM TOdrHdr WHERE (" & szColumn & ") " & vbNewLine
                szSQL = szSQL + " SELECT CAST(odrdtlRowVer as bigint) as odrdtlRowVer64 FROM TOdrDtl WHERE (" & szColumn & ") " & vbNewLine
                mdSQLFillData(szSQL, dsReload, Nothing)
                dtDtl.Clear()
                dtDtl.Merge(dsReload.Tables(0))

                dtHdr.Clear()
                dtHdr.Merge(dsReload.Tables(1))
            End If

            Dim szErr As String = ""
            Dim lstPntHdrid As New List(Of Integer)

            ' SaveMultiTable fills szErr on failure and lstPntHdrid with the headers to print.
            If (clsDBExec.SaveMultiTable(lstHdrid, glUsrName, szErr, _dtTrnHdr, lstPntHdrid, dlgCashRecv._dtPym, dtDtl, dtHdr, "")) Then

                ' With split payments, the drawer opens once if any payment row's type opens it;
                ' with no payment rows, the single header payment type decides.
                If Not dlgCashRecv._dtPym Is Nothing AndAlso dlgCashRecv._dtPym.Rows.Count > 0 Then
                    For I As Integer = 0 To dlgCashRecv._dtPym.Rows.Count - 1
                        If clsCommon.GetPymTypeOpenDrawer(dlgCashRecv._dtPym.Rows(I).Item("trnpymType")) = True Then
                            clsPrintDoc.PrintEmpty()
                            Exit For
                        End If
                    Next
                Else
                    If clsCommon.GetPymTypeOpenDrawer(_dtTrnHdr.Rows(0).Item("trnhdrPymType")) = True Then
                        clsPrintDoc.PrintEmpty()
                    End If
                End If


                ' Any gnAskPrintReceipt value other than Print or AskBeforPrint prints no receipt.
                If (gnAskPrintReceipt = enumAskPrintReceipt.Print) Then

                    clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)

                ElseIf (gnAskPrintReceipt = enumAskPrintReceipt.AskBeforPrint) Then

                    Dim nRslt = dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PrintReceipt", ""), MsgBoxStyle.OkCancel)

                    If (nRslt = MsgBoxResult.Ok) Then

                        clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)

                    End If

                End If


                Dim decPaymentAmt As Decimal = dlgCashRecv._decPaymentAmt
                Dim decRoundAmt As Decimal = dlgCashRecv._decRoundAmt
                ' This change is not rounded again here; the customer display and the change
                ' dialog both show it.
                Dim decChangeAmt As Decimal = decPaymentAmt - decRoundAmt

                '-------------For Customer Display
                SetCustDisp(1, "Payment:  " & mdVal(dlgCashRecv.txtPaymentAmt.Text).ToString(gszCurrencyFormat), ContentAlignment.TopRight)
                SetCustDisp(2, "Change :  " & decChangeAmt.ToString(gszCurrencyFormat), ContentAlignment.TopRight)
                '-------------For Customer Display
                Activate()

                Dim dlgPymChg As New dlgOrder_PymChg
                dlgPymChg.lbPym.Text = mdVal(dlgCashRecv.txtPaymentAmt.Text).ToString("#,##0.00;-#,##0.00")
                dlgPymChg.lbChg.Text = decChangeAmt.ToString("#,##0.00;-#,##0.00")
                dlgPymChg.lbAmt.Text = mdVal(_dtTrnHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
                dlgPymChg.StartPosition = FormStartPosition.CenterParent
                dlgPymChg._lstPntHdrid = lstPntHdrid
                dlgPymChg.ShowDialog(Me)

                '' Create New Receipt
                For I As Integer = _dtOdrHdr.Rows.Count - 1 To 0 Step -1
                    _dtOdrHdr.Rows.RemoveAt(I)
                Next
                _dtTrnHdr.Rows(0).Item("trnpymUniqueId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymInvNo") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymIssuerId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymIssuerName") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymTranId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymRefNo") = System.DBNull.Value

                Return True
            Else

                ' On a failed save the error is shown. If a card invoice number was recorded, a
                ' void is started through dlgOrder_RevPay, and a cancelled void asks the user to
                ' void by hand.
                Dim nRslt = dlgMsgBox.ShowMsg(Me, szErr, MsgBoxStyle.OkOnly)

                ' AndAlso stops after the DBNull test, so the string compare never runs on a null
                ' value.
                If Not _dtTrnHdr.Rows(0).Item("trnpymInvNo") Is System.DBNull.Value AndAlso _dtTrnHdr.Rows(0).Item("trnpymInvNo") <> "" Then
                    Dim dlgRevPay As New dlgOrder_RevPay

                    dlgRevPay._szRevPayPort = ""
                    dlgRevPay._nPayType = clsRevPay.TransCode.Void
                    dlgRevPay._szInvNo = _dtTrnHdr.Rows(0).Item("trnpymInvNo")
                    Dim rslt = dlgRevPay.ShowDialog(Me)
                    If (rslt = DialogResult.Cancel) Then
                        dlgMsgBox.ShowMsg(Me, dlgRevPay._szErrorMsg & " " & mdGetLangString("Global", "ManuallyVoid", ""), MsgBoxStyle.OkOnly)
                    End If
                End If

                _dtTrnHdr.Rows(0).Item("trnpymUniqueId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymInvNo") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymIssuerId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymIssuerName") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymTranId") = System.DBNull.Value
                _dtTrnHdr.Rows(0).Item("trnpymRefNo") = System.DBNull.Value

                Return False

            End If

        End If

        Return False

    End Function


    ''' <summary>
    ''' Prints one bill for all the given orders. The deposit is the form's _decDepositAmt plus
    ''' odrhdrMoney2 of the current order, for example 50 + 20 = 70, so _dtOdrHdr must hold a row.
    ''' An empty list prints nothing and returns False.
    ''' </summary>
    Private Function subPrintBill(ByVal lstHdrid As List(Of Integer)) As Boolean

        If (lstHdrid.Count = 0) Then Return False
        Dim decTotalDeposit As Decimal = _decDepositAmt + mdVal(_dtOdrHdr.Rows.Item(0).Item("odrhdrMoney2"))

        clsPrintShare.PrintMultipleBill(lstHdrid, glUsrName, Me, Nothing, enumReceiptPaperType.UseDefault, "", "", decTotalDeposit)

        Return True

    End Function

#End Region


#Region "Tool Order Update"

    ''' <summary>
    ''' Acts on the first selected grid row, so a row must be selected. Set parent and child lines
    ''' are refused because changing one would leave its set inconsistent.
    ''' </summary>
    Sub DoReturnItem()

        Dim idr As DataRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        If (idr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or idr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent) Then

            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub

        End If

        Dim dlg As New dlgOrder_PymCardNum

        If (dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then Exit Sub


        ' The number typed in the card number dialog is kept in odrdtlDesp2 of the refunded line.
        idr("odrdtlDesp2") = dlg.txtNum.Text.Trim
        idr("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund

        ' The sign is flipped only when the price is positive, so running the return twice leaves
        ' -12.50 as -12.50 instead of turning it back to 12.50.
        If idr("odrdtlPrice") > 0 Then
            idr("odrdtlPrice") = -idr("odrdtlPrice")
        End If

        LVRefresh()

    End Sub


    Sub DoOpenItem()

        ' The open-item right is one bit of glUsrLevel2; without it the user gets a message and no
        ' row is added.
        If ((glUsrLevel2 And enumUsrLevel2.LevelCanDoOpenItem) = 0) Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim dlg As New dlgOrder_PropAdd

        dlg.lbProp.Text = "Name"
        dlg._FormType = dlgOrder_PropAdd.enumFormType.TypeOpenItem

        If (dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            Dim idr As DataRow

            ' Every column gets an explicit value. Ids, row version and kitchen fields start at
            ' zero or null, qty is 1 with nothing paid, and odrdtlSpCat 0 puts the line in the
            ' unpaid sums of subSaveMultiTbl.
            idr = _dtOdrDtl.NewRow

            idr("odrdtlDesp1") = dlg._szProp
            idr("odrdtlDesp2") = ""
            idr("odrdtlDesp3") = ""
            idr("odrdtlDisp") = GenDisp(idr("odrdtlDesp1"), idr("odrdtlDesp2"), idr("odrdtlDesp3"))

            idr("odrdtlQty") = 1
            idr("odrdtlPropAddAmt") = 0
            idr("odrdtlPrice") = dlg._decPrice

            idr("odrdtlTakeAway") = False
            ' TakeAway shows "P" only for a take-away line, and this new line is never one.
            idr("TakeAway") = If(idr("odrdtlTakeAway"), "P", "")

            idr("odrdtlcatMaxPrice") = 0

            idr("stoitmid") = 0
            idr("catitmid") = 0

            idr("odrdtlBillNo") = 0

            idr("odrdtlSpCat") = 0
            idr("odrdtlid") = 0
            idr("odrdtlQtyPaid") = 0
            idr("pnthdrid") = 0
            idr("pntdtlIndex") = 0
            idr("odrdtlIndex") = 0
            idr("odrdtlRowVer64") = 0

            idr("Select") = False

            idr("ktnid") = 0
            idr("mnitmid") = 0
            idr("odrdtlKtnTime") = DBNull.Value
            idr("odrdtlCreateTime") = DBNull.Value
            idr("odrdtlKtnEnd") = 0
            idr("odrdtlKtnPrepared") = 0


            idr("odrdtlCreateUserDocid") = 0
            idr("odrdtlPropMinusAmt") = 0
            idr("odrdtlPropMinusPercent") = 0

            idr("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem
            idr("odrdtlCreateUser") = glUsrName

            idr("odrdtlCmbParent") = False
            idr("odrdtlCmbGp") = 0
            idr("odrdtlRdmPoint") = 0
            idr("odrdtlRdmPhoneNumber") = ""
            idr("odrdtlRdmMbinfid") = 0
            idr("odrdtlRdmPsvid") = 0
            ' The dialog's service and tax choices become 1 or 0; the GST query in subSaveMultiTbl
            ' reads these flags to build its bases. The amount columns start at 0.
            idr("odrdtlIsSvcChg") = If(dlg._bSvcChg = True, 1, 0)
            idr("odrdtlIsGovTax") = If(dlg._bGovTax = True, 1, 0)
            idr("odrdtlSvcChgPercent") = 0
            idr("odrdtlSvcChgAmt") = 0

            ' The code and percent picked in the dialog are stored in the SST columns.
            idr("odrdtlSSTCode") = dlg._szGSTCode
            idr("odrdtlSSTPercent") = dlg._decGSTPercent
            idr("odrdtlSSTAmt") = 0

            idr("odrdtlSvcTaxPercent") = 0
            idr("odrdtlSvcTaxAmt") = 0


            _dtOdrDtl.Rows.Add(idr)

            LVRefresh()

            '-------------For Customer Disp  2 Line ----------------
            SetCustDisp(1, dlg._szProp, ContentAlignment.TopLeft)
            ' The second display line shows quantity and price, for example "1x 12.50".
            SetCustDisp(2, "1x " & CDbl(dlg._decPrice).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)

        End If

    End Sub

#End Region

#Region "Kitchen Printing"


    ''' <summary>
    ''' Runs only when bill numbers go on stickers. It finds the order lines behind transaction
    ''' PntHdrid, then each line's print header, and prints a kitchen ticket for each distinct
    ''' header once.
    ''' </summary>
    Private Sub PrintSticker_2(ByVal PntHdrid As Integer)

        If (gbBillNumberOnSticker) Then

            Dim dtOdrDtlid As New DataTable
            Dim lstPntHdrid As New List(Of Integer)

            Dim szSQL As String

            ' PntHdrid is matched against trnhdrid in TTrnDtl, so the caller passes a transaction
            ' header id.
            szSQL = " Select odrdtlid  from TTrnDtl where trnhdrid=" & PntHdrid & ";" & vbNewLine
            mdSQLFillData(szSQL, dtOdrDtlid, Nothing)

            If dtOdrDtlid.Rows.Count > 0 Then

                For A As Integer = 0 To dtOdrDtlid.Rows.Count - 1

                    Dim dtPntHdrID As New DataTable

                    szSQL = " Select pnthdrid  from TOdrDtl where odrdtlid=" & dtOdrDtlid.Rows(A).Item(0) & " ;" & vbNewLine
                    mdSQLFillData(szSQL, dtPntHdrID, Nothing)

                    For i As Integer = 0 To dtPntHdrID.Rows.Count - 1

                        ' lstPntHdrid keeps headers already printed, so several lines that share
                        ' one print header give a single ticket.
                        If Not lstPntHdrid.Contains(dtPntHdrID.Rows(i).Item(0)) Then

                            lstPntHdrid.Add(dtPntHdrID.Rows(i).Item(0))

                            Dim nPntHdrid As Integer = dtPntHdrID.Rows(i).Item(0)
                            Dim szPrinter As String = ""
                            Dim szDocNo As String = ""
                            ' The printer index comes from the local machine's KitchenPrinter
                            ' setting, with "0" when it is not set; the other arguments are fresh
                            ' defaults for each call.
                            Dim nPrinter As Integer = mdVal(mdRegGetLocalMachineString("KitchenPrinter", "0"))
                            Dim bReprint As Boolean = False
                            Dim enumPaper As Integer = 999
                            Dim szWorkaround As String = ""

                            clsPrintShare.PrintKtn(nPntHdrid, szPrinter, szDocNo, nPrinter, bReprint, enumPaper, szWorkaround, "")

                        End If

                    Next

                Next

            End If

        End If

    End Sub

#End Region

End Class
