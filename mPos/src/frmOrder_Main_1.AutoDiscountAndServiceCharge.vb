' Adds order-screen actions to the main order form: a debit-card balance check, stock-deposit
' dialogs, a minimum-price check, a customer point balance dialog, service-charge buttons, an
' automatic 10% discount line and a table reference number. Most actions read or write row 0 of
' _dtOdrHdr as the order header and the rows of _dtOdrDtl, which back the dgOrder grid.
' DoAutoDiscount totals the unpaid grid amounts, then either calls DoAddEditAutoDiscount to add or
' update the discount line, or removes that line. Header edits are persisted through Save when the
' order already has an id above zero; otherwise only LVRefresh runs.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.LookAndFeel
Imports System.Data.SqlClient

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form


#Region "Method"

    ''' <summary>
    ''' Only an OK result reads the customer id and balance back from the dialog. The customer row
    ''' is then fetched so the name can be shown above the balance.
    ''' </summary>
    Public Sub DoDebitCardCheckBalance()
        Dim nCstid As Integer = 0
        Dim decBalanceAmt As Decimal = 0
        Dim bResult As Boolean = False

        Dim dlgDbt As New dlgRcvCashDebit

        dlgDbt._formType = dlgRcvCashDebit.enumFormType.CheckBalance
        If dlgDbt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            bResult = True

            nCstid = dlgDbt._nCstid
            decBalanceAmt = dlgDbt._decBalanceAmt
        End If

        If Not bResult Then Exit Sub


        Dim sSQLSelect As String
        ' The query expects a matching customer row, because dtCst(0) is read with no row-count
        ' check.
        sSQLSelect = " SELECT * FROM TCst where cstid=" & nCstid

        Dim dtCst As New DataTable
        mdSqlComm.mdSQLFillData(sSQLSelect, dtCst, Nothing)

        ' The format pattern gives two decimals with grouping, e.g. 1234.5 shows as "1,234.50" and
        ' -7 shows as "-7.00".
        dlgMsgBox.ShowMsg(Me,
                          dtCst(0).Item("cstName") & vbNewLine &
                          mdGetLangString("Global", "Balance", "") & gszCurrencySymbol & " " & decBalanceAmt.ToString("#,##0.00;-#,##0.00"),
                          MsgBoxStyle.Information)
    End Sub


    ''' <summary>
    ''' Opens the deposit dialog in receive mode with header id 0; nothing is done with the OK
    ''' result.
    ''' </summary>
    Public Sub DoNewStockDeposit()
        Dim dlgStoDepositInfo As New dlgStoDepositInfo
        dlgStoDepositInfo._bRcv = True
        dlgStoDepositInfo._stodpsthdrid = 0
        If dlgStoDepositInfo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

        End If
    End Sub

    Public Sub DoStockDepositList()
        Dim dlgStoDpstList As New frmStoDpstList

        If dlgStoDpstList.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

        End If

    End Sub

#End Region


#Region "Method-Check Menu Item"
    ''' <summary>
    ''' Returns True for item id 0 or for a price at or above the stored minimum. ISNULL turns a
    ''' missing minimum into 0. Otherwise it shows a message and returns False, e.g. minimum 5.00
    ''' and price 4.99 gives False.
    ''' </summary>
    Private Function CheckMinPrice(ByVal nStoItmId As Integer, ByVal decPrice As Decimal) As Boolean
        Dim bRet As Boolean = False
        If nStoItmId = 0 Then Return True

        Dim dtStockItem As New DataTable
        Dim sSQLSelect = "select ISNULL(stoitmMinPrice,0) from TStoItmAcc where stoitmid=" & nStoItmId
        mdSqlComm.mdSQLFillData(sSQLSelect, dtStockItem, Nothing)
        ' A matching row is expected to exist, because dtStockItem(0) is read without a row-count
        ' check.
        If decPrice >= dtStockItem(0)(0) Then
            Return True
        End If

        dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ErrorPriceTooLow", ""), MsgBoxStyle.OkOnly)
        Return False
    End Function

    Private Sub btReplaceCard_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btReplaceCard.ClickButtonArea
        DoReplaceDebitCard()
    End Sub
#End Region

#Region "Method-Check Balance"
    Public Sub DoCustPointCheckBalance()

        ' Declared as Object so either dialog class can be used through late binding; each must
        ' expose _nCstid and ShowDialog.
        Dim dlgCust2 As Object
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            dlgCust2 = New dlgCustPoint_ChkBal_C2B
        Else
            dlgCust2 = New dlgCustPoint_ChkBal
        End If

        If Me._dtOdrHdr.Rows.Count > 0 Then
            ' The customer id is passed in only when the header has one; otherwise the dialog
            ' opens without it.
            If Me._dtOdrHdr.Rows(0).Item("cstid") IsNot DBNull.Value Then
                dlgCust2._nCstid = Me._dtOdrHdr.Rows(0).Item("cstid")
            End If
        End If

        If dlgCust2.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

    End Sub
#End Region


#Region "Service Charge"

    ''' <summary>
    ''' Both buttons share this handler. btSvcFee01 takes the percent from the local-machine
    ''' registry value optSvcFee, defaulting to gdecSvcChgFee, and the reset button restores
    ''' gdecSvcChgFee.
    ''' </summary>
    Private Sub btSvcFee_Click(sender As Object, e As EventArgs) Handles btSvcFee01.Click, btSvcFeeReset.Click
        If _dtOdrHdr.Rows.Count = 0 Then Exit Sub

        If sender.Equals(btSvcFee01) Then
            _dtOdrHdr.Rows(0).Item("odrhdrSvcPercent") =
            mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("optSvcFee", gdecSvcChgFee))
        ElseIf sender.Equals(btSvcFeeReset) Then
            _dtOdrHdr.Rows(0).Item("odrhdrSvcPercent") = gdecSvcChgFee
        End If


        ' A stored order (id > 0) is saved at once and the handler stops if Save fails; a new
        ' order only refreshes the list.
        If _dtOdrHdr.Rows(0).Item("odrhdrid") > 0 Then
            If Not Save("Order", Nothing, Nothing, Nothing, True) Then Exit Sub
        Else
            LVRefresh()
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Returns True when the item has at least one TMapItmPrice row of type 1. CBool turns a count
    ''' of 0 into False and any positive count into True, and id 0 returns False without querying.
    ''' </summary>
    Private Function IsPriceRateMenuItem(ByRef nMnitmid As Integer) As Boolean
        Dim oRes As Object
        If nMnitmid = 0 Then Return False

        Dim sSQL As String
        sSQL = " SELECT COUNT(*) FROM TMapItmPrice WHERE mnitmid=" & nMnitmid & " AND mapItmPriceType=1 "
        oRes = mdSqlComm.mdSQLTransEndRet(sSQL)

        Return CBool(oRes)
    End Function

    Private Sub tmAlterRcp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAlterRcp.Tick
        ' The timer is stopped while the pendrive check runs and restarted after, so ticks cannot
        ' overlap a slow check.
        tmAlterRcp.Stop()

        gbAlternateRcp = clsPendrive.CheckPendrive(gnAlternateRcpCount, gnAlternateRcpSkip)
        ' The clock label turns yellow while alternate receipts are active and white otherwise.
        If gbAlternateRcp Then lbTime.ForeColor = Color.Yellow Else lbTime.ForeColor = Color.White

        tmAlterRcp.Start()
    End Sub

    Private Sub DoAddEditAutoDiscount(ByVal nRowIndex As Integer, ByVal decTotalAmt As Decimal)
        Dim decPriceAmt As Decimal
        Dim dtStkItmAcc As DataTable
        Dim nCount As Integer = 0, sSQLSelect As String = ""
        ' Looks up the DISCOUNT stock item, calling CheckDiscountItem after each miss. After the
        ' third miss it warns and exits, so no discount line is made.
        Do
            dtStkItmAcc = New DataTable
            sSQLSelect = "select * from VStoItmAcc where stoitmCode=N'DISCOUNT'"
            mdSqlComm.mdSQLFillData(sSQLSelect, dtStkItmAcc, Nothing)
            If dtStkItmAcc.Rows.Count = 0 Then
                nCount += 1
                clsUpdateSQL.CheckDiscountItem()
                If nCount = 3 Then
                    dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "EXTRACHARGESDISCOUNTItemNotFound", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop


        Dim sODrDtlDesp1 As String = "DISCOUNT 10%"

        ' The discount is 10% of the total as a negative price, rounded away from zero to two
        ' decimals, e.g. 123.45 gives -12.35.
        decPriceAmt = -Math.Round(decTotalAmt * 0.1D, 2, MidpointRounding.AwayFromZero)

        ' A positive index means a discount row already exists, so only its price changes. If it
        ' is not the last row, a copy is moved to the end of _dtOdrDtl.
        If nRowIndex > 0 Then
            dgOrder.Rows(nRowIndex).Cells("odrdtlPrice").Value = decPriceAmt
            If nRowIndex = dgOrder.RowCount - 1 Then
                'Do nothing
            Else
                Dim dr1, dr2 As DataRow
                dr1 = DirectCast(dgOrder.Rows(nRowIndex).DataBoundItem, DataRowView).Row
                dr2 = _dtOdrDtl.NewRow
                dr2.ItemArray = dr1.ItemArray
                ' Removal by grid index relies on grid rows and _dtOdrDtl rows being in the same
                ' order.
                _dtOdrDtl.Rows.RemoveAt(nRowIndex)
                _dtOdrDtl.Rows.Add(dr2)
            End If
        Else
            ' A new line gets zero or empty defaults and takes its kitchen id and stock id from
            ' the DISCOUNT item. The LineAutoDiscount line type lets DoAutoDiscount find it again.
            Dim drAdd As DataRow
            drAdd = _dtOdrDtl.NewRow

            drAdd("odrdtlDesp1") = sODrDtlDesp1
            drAdd("odrdtlDesp2") = ""
            drAdd("odrdtlDesp3") = ""
            drAdd("odrdtlDisp") = GenDisp(drAdd("odrdtlDesp1"),
                                          drAdd("odrdtlDesp2"),
                                          drAdd("odrdtlDesp3"))
            drAdd("odrdtlPrice") = decPriceAmt
            drAdd("odrdtlQty") = 1

            drAdd("odrdtlTakeAway") = 0
            drAdd("TakeAway") = ""
            drAdd("odrdtlcatMaxPrice") = 0
            drAdd("mnitmid") = 0
            drAdd("catitmid") = 0

            drAdd("odrdtlSpCat") = 0

            drAdd("odrdtlBillNo") = 0

            drAdd("odrdtlid") = 0
            drAdd("odrdtlQtyPaid") = 0
            drAdd("pnthdrid") = 0
            drAdd("pntdtlIndex") = 0
            drAdd("odrdtlIndex") = 0

            drAdd("odrdtlRowVer64") = 0

            drAdd("ktnid") = dtStkItmAcc.Rows(0)("ktnid")
            drAdd("stoitmid") = dtStkItmAcc.Rows(0)("stoitmid")

            drAdd("odrdtlKtnTime") = DBNull.Value
            drAdd("odrdtlCreateTime") = DBNull.Value

            ' The kitchen-end flag is set when the item cannot print.
            drAdd("odrdtlKtnEnd") = Not CBool(dtStkItmAcc.Rows(0)("stoitmCanPrint"))
            drAdd("odrdtlKtnPrepared") = 0

            drAdd("odrdtlCreateUserDocid") = 0

            drAdd("odrdtlPropAddAmt") = 0
            drAdd("odrdtlPropMinusAmt") = 0
            drAdd("odrdtlPropMinusPercent") = 0


            drAdd("odrdtlLineType") = enumTrnDtlLineType.LineAutoDiscount
            drAdd("odrdtlCreateUser") = glUsrName

            drAdd("odrdtlCmbParent") = False
            drAdd("odrdtlCmbGp") = 0

            'Redemption
            drAdd("odrdtlRdmPoint") = 0
            drAdd("odrdtlRdmPhoneNumber") = ""
            drAdd("odrdtlRdmMbinfid") = 0
            drAdd("odrdtlRdmPsvid") = 0
            drAdd("odrdtlIsSvcChg") = True
            drAdd("odrdtlIsGovTax") = True

            drAdd("odrdtlDuration") = 0

            drAdd("odrdtlSvcChgPercent") = 0
            drAdd("odrdtlSvcChgAmt") = 0
            ' The tax code and percent come from the SST columns when SST is on, else from the GST
            ' columns, else they are empty and 0.
            If gbUseSST Then
                drAdd("odrdtlSSTCode") = If(dtStkItmAcc.Rows(0)("sstaccCode") Is DBNull.Value, "", dtStkItmAcc.Rows(0)("sstaccCode"))
                drAdd("odrdtlSSTPercent") = mdVal(dtStkItmAcc.Rows(0)("sstaccPercent"))

            ElseIf gbUseGST Then
                drAdd("odrdtlSSTCode") = If(dtStkItmAcc.Rows(0)("stoitmGSTSpyCode") Is DBNull.Value, "", dtStkItmAcc.Rows(0)("stoitmGSTSpyCode"))
                drAdd("odrdtlSSTPercent") = mdVal(dtStkItmAcc.Rows(0)("stoitmGSTSpyPercent"))
            Else
                drAdd("odrdtlSSTCode") = ""
                drAdd("odrdtlSSTPercent") = 0
            End If

            drAdd("odrdtlSSTAmt") = 0
            drAdd("odrdtlSvcTaxPercent") = 0
            drAdd("odrdtlSvcTaxAmt") = 0

            _dtOdrDtl.Rows.Add(drAdd)
        End If

    End Sub

    ''' <summary>
    ''' Each line's unit price is price plus add and minus amounts, then raised by a positive
    ''' percent or lowered by a negative one. That price is multiplied by quantity minus paid
    ''' quantity. For example, price 10, add 2 and percent -10 give 10.8, and quantity 3 with 1 paid
    ''' adds 21.6.
    ''' </summary>
    Private Sub DoAutoDiscount()
        Dim decODrDtlTotal As Decimal
        Dim decODrDtlPrice As Decimal

        Dim nRowIndex As Integer = 0
        Dim bFilterDiscount As Boolean = False

        If dgOrder.Rows.Count = 0 Then Exit Sub

        For ndx As Integer = 0 To dgOrder.Rows.Count - 1
            ' Discount lines are left out of the total; when there are several, the index of the
            ' last one is kept.
            If dgOrder.Rows(ndx).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineAutoDiscount Then
                bFilterDiscount = True
                nRowIndex = ndx
                Continue For
            End If

            decODrDtlPrice = dgOrder.Rows(ndx).Cells("odrdtlPrice").Value + dgOrder.Rows(ndx).Cells("odrdtlPropAddAmt").Value + dgOrder.Rows(ndx).Cells("odrdtlPropMinusAmt").Value

            If dgOrder.Rows(ndx).Cells("odrdtlPropMinusPercent").Value > 0 Then

                decODrDtlPrice += (decODrDtlPrice / 100) * dgOrder.Rows(ndx).Cells("odrdtlPropMinusPercent").Value

            ElseIf dgOrder.Rows(ndx).Cells("odrdtlPropMinusPercent").Value < 0 Then
                decODrDtlPrice -= (decODrDtlPrice / 100) * -dgOrder.Rows(ndx).Cells("odrdtlPropMinusPercent").Value

            End If

            ' Sub-items are checked after their price is computed, so they add nothing to the
            ' total.
            If dgOrder.Rows(ndx).Cells("odrdtlSpCat").Value = enumSpCat.SubItem Then
                Continue For
            End If

            decODrDtlTotal += decODrDtlPrice * (mdVal(dgOrder.Rows(ndx).Cells("odrdtlQty").Value) - dgOrder.Rows(ndx).Cells("odrdtlQtyPaid").Value)

        Next

        ' When the only detail row is the discount at index 0, it is removed instead of
        ' recalculated.
        If bFilterDiscount AndAlso nRowIndex = 0 AndAlso _dtOdrDtl.Rows.Count = 1 Then
            dgOrder.Rows.RemoveAt(nRowIndex)
        Else
            ' Schedule type 2 adds or updates the discount. Any other type drops an existing
            ' discount line: an unsaved row is removed from the grid, and a stored row is deleted
            ' through Save "DelRow".
            If mdVal(_dtOdrHdr.Rows(0).Item("odrhdrCstSchType")) = 2 Then
                'MEMBER DISCOUNT
                DoAddEditAutoDiscount(nRowIndex, decODrDtlTotal)
            Else
                'MEMBER MINUS POINT
                If nRowIndex > 0 Then
                    If dgOrder.Rows(nRowIndex).Cells("odrdtlid").Value = 0 Then
                        dgOrder.Rows.RemoveAt(nRowIndex)
                    Else
                        Dim gDelRows As New List(Of Integer)
                        gDelRows.Add(dgOrder.Rows(nRowIndex).Cells("odrdtlid").Value)
                        Save("DelRow", gDelRows, Nothing, Nothing, False)
                    End If

                End If
            End If

        End If

        ' Commits the row changes, so added, edited or removed rows no longer show as pending.
        _dtOdrDtl.AcceptChanges()
    End Sub

#Region "Table Ref. No "

    ''' <summary>
    ''' The dialog is prefilled with the trimmed current reference, and gbMustEnterTblRefNo decides
    ''' whether a value is required.
    ''' </summary>
    Public Sub DoTableRefNo()
        If Me._dtOdrHdr.Rows.Count = 0 Then Exit Sub

        Dim odrhdrTblRefNo As String = If(_dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") Is DBNull.Value, "", _dtOdrHdr.Rows(0).Item("odrhdrTblRefNo").ToString.Trim)

        Dim dlgView As New dlgOrder_PymCardNum
        dlgView._Type = dlgOrder_PymCardNum.enumViewType.TableRefNo
        dlgView._bRequiredRefNo = gbMustEnterTblRefNo
        dlgView.txtNum.Text = odrhdrTblRefNo
        dlgView.StartPosition = FormStartPosition.CenterScreen

        If dlgView.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The header is written only on OK with a changed value. A stored order is saved, and
            ' a new one is only refreshed.
            If odrhdrTblRefNo <> dlgView.txtNum.Text.Trim Then
                _dtOdrHdr.Rows(0).Item("odrhdrTblRefNo") = dlgView.txtNum.Text.Trim

                If _dtOdrHdr.Rows(0).Item("odrhdrid") > 0 Then
                    Save("Order", Nothing, Nothing, Nothing, True)
                Else
                    LVRefresh()
                End If
            End If
        End If
    End Sub

#End Region

End Class
