' Finishes the current sale as an invoice, moves, joins, splits or copies the current order
' between tables, adds an item by barcode, and handles the order grid's paging and quantity
' buttons. Most routines work on the form's own _dtOdrHdr, _dtOdrDtl and _dtOdrDtlRowVer tables,
' with header row 0 as the current order. Each table routine opens frmOrder_TableCreate in pick
' mode (_bCreate False), treats a nonzero _nID as an occupied table and reads _szTableNum as the
' chosen table. It then calls a clsDBExec routine that fills szErrMsg on failure and a printer
' index list on success. Every path that reaches the database ends with LVRefresh to redraw the
' order list.
Option Explicit On

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refuses the invoice when no customer is set, fills transaction header row 0 from the form's
    ''' totals, and saves through SplitCashNew. On success it prints an A4 preview and clears the
    ''' form. It returns True once the save succeeds, even if the later cleanup throws, and False
    ''' with a message otherwise.
    ''' </summary>
    Public Function SaveInvoice(ByVal fParent As Form, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, _
                                 ByRef dtOdrDtlRowVer As DataTable, ByRef dtTrnHdr As DataTable, ByRef decChange As Decimal) As Boolean

        ' A cstid of 0 means no customer is attached, and an invoice needs one.
        If dtOdrHdr.Rows(0)("cstid") = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "PleaseInputCustomer", ""), MsgBoxStyle.OkOnly)
            Return False
        End If

        ' Shows the rounded total on the customer display, and Refresh repaints it before the
        ' blocking database call.
        SetCustDisp(1, "Total:", ContentAlignment.TopLeft)
        SetCustDisp(2, _decRoundAmount.ToString(gszCurrencyFormat), ContentAlignment.TopRight)
        Refresh()

        dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice
        dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 99
        dtTrnHdr.Rows(0)("trnhdrServicePercent") = 99
        ' Received and change amounts are stored as zero, so the invoice records no payment taken
        ' at this point.
        dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = 0
        dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = 0
        dtTrnHdr.Rows(0)("trnhdrTotalAmt") = _decGrossAfterTaxAmount
        dtTrnHdr.Rows(0)("CardNum") = ""
        ' The total uses the gross after-tax amount, while the rounding amount is derived
        ' separately from _decRoundAmount by clsCommon.GetRoundAmt.
        dtTrnHdr.Rows(0)("trnhdrRoundAmt") = clsCommon.GetRoundAmt(_decRoundAmount)
        dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
        dtTrnHdr.Rows(0)("trnhdrHide") = False

        Dim tmPrnstate As Boolean
        Dim szErrMsg As String = ""

        Dim nPrinterIdxTst As List(Of Integer)
        nPrinterIdxTst = New List(Of Integer)

        ' The three retail startup types set the print flag passed to SplitCashNew, and the same
        ' test picks the cleanup branch below.
        If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            tmPrnstate = True
        Else
            tmPrnstate = False
        End If

        ' The "SplitCash" action saves the order and header and adds printer indexes to
        ' nPrinterIdxTst, which RcpPrint then uses for the A4 preview.
        If clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", glUsrName, szErrMsg, nPrinterIdxTst, dtTrnHdr, Nothing, True, tmPrnstate, "") Then
            clsPrintShare.RcpPrint(Me, nPrinterIdxTst, enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, enumSendPostchatType.PostchatAndPrint)

            Try

                ' These discount and minus fields are reset on the form's own header table, not on
                ' the dtOdrHdr parameter.
                _dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax") = 0
                _dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax") = 0
                _dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") = 0
                _dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") = 0

                If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_RetailNoInventory Then
                    'clear everything from window
                    Try
                        'clearing value from form object
                        _decDepositAmt = 0
                        ' In retail mode the form is cleared for the next sale, including the
                        ' customer. The customer dialog timer restarts only for plain POS_Retail,
                        ' and the queue timer restarts when queue numbering is on.
                        DisplayDetail(0, 0, True)
                        EnableTable(True)


                        InitCust()
                        Call LVRefresh()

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


                Else 'From kitchen page

                    Try
                        'clearing value from form object
                        _decDepositAmt = 0
                        ' In other modes the table is disabled and the table selection button is
                        ' clicked, which returns the user to table picking.
                        EnableTable(False)

                        Call LVRefresh()
                        btTableSel.PerformClick()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    End Try

                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

            Return True
        Else
            ' Brings the form forward so the error dialog opens over it.
            Me.Activate()
            dlgMsgBox.ShowMsg(Me, szErrMsg, MsgBoxStyle.OkOnly)
            Return False
        End If
    End Function

    Sub DoMoveTbl()
        ' Using disposes the table picker when the routine ends, whatever path it takes.
        Using fDlg As New frmOrder_TableCreate

        fDlg._bCreate = False
        clsShare.MaximizedWindow(fDlg)
        If fDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' An occupied target (nonzero _nID) is rejected, because a move needs an empty table.
            If fDlg._nID Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "MustMoveToEmptyTable", ""), MsgBoxStyle.OkOnly)
            Else
                Dim szErrMsg As String = ""
                Dim nPrinterIndex As List(Of Integer)
                Dim ostr As String
                Dim tstr As String
                Dim ostrs() As String
                Dim tstrs() As String
                Dim bFind As Boolean
                Dim j As Integer, k As Integer

                nPrinterIndex = New List(Of Integer)


                ' An order that has not been saved yet (odrhdrid 0) only has its TableNo changed
                ' in memory, with no database call and no print.
                If fDlg._szTableNum <> "" And _dtOdrHdr.Rows(0)("odrhdrid") = 0 Then
                    _dtOdrHdr.Rows(0)("TableNo") = fDlg._szTableNum
                Else
                    ' odrhdrOrderNo is treated as a comma-separated list of table numbers. tstr
                    ' keeps the old value for the move slip.
                    tstr = _dtOdrHdr.Rows(0)("odrhdrOrderNo")
                    ostr = _dtOdrHdr.Rows(0)("odrhdrOrderNo")
                    ostrs = ostr.Split(New [String]() {","}, StringSplitOptions.RemoveEmptyEntries)
                    tstrs = fDlg._szTableNum.Trim.Split(New [String]() {","}, StringSplitOptions.RemoveEmptyEntries)

                    bFind = False
                    ' Sets bFind when any entry in the order's list matches any entry in the
                    ' chosen table string.
                    For j = 0 To ostrs.Length - 1
                        For k = 0 To tstrs.Length - 1
                            If ostrs(j) = tstrs(k) Then
                                bFind = True
                                Exit For
                            End If
                        Next
                        If bFind = True Then
                            Exit For
                        End If
                    Next

                    ' With a match, the chosen string replaces the whole list. Otherwise only the
                    ' entry equal to TableNo is swapped for it and the list is rejoined. Example:
                    ' OrderNo "5,6", TableNo "6", target "9" gives tstr "6" and ostr "5,9". Target
                    ' "5" instead gives ostr "5" and tstr "5,6".
                    If bFind = True Then
                        ostr = fDlg._szTableNum.Trim
                    Else
                        For j = 0 To ostrs.Length - 1
                            If ostrs(j) = _dtOdrHdr.Rows(0)("TableNo") Then
                                tstr = ostrs(j)
                                ostrs(j) = fDlg._szTableNum.Trim
                            End If
                        Next


                        ostr = ""
                        For j = 0 To ostrs.Length - 1
                            If ostr <> "" Then
                                ostr = ostr + ","
                            End If
                            ostr = ostr + ostrs(j)
                        Next

                    End If

                    ' When printers come back and the registry value DeptPrintMoveTable is "1"
                    ' (its default), a move slip from tstr to ostr is printed. Otherwise KtnPrint
                    ' receives the index list, which may be empty.
                    If clsDBExec.MoveTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, ostr, 0, "MoveTable", glUsrName, szErrMsg, nPrinterIndex, Nothing, Nothing) Then
                        If nPrinterIndex.Count > 0 AndAlso mdRegGetLocalMachineString("DeptPrintMoveTable", "1") = "1" Then
                            Call clsPrintShare.PrintMoveTable(tstr, ostr)
                        Else
                            Call clsPrintDoc.KtnPrint(Me, nPrinterIndex)
                        End If

                    Else
                        dlgMsgBox.ShowMsg(Me, szErrMsg, MsgBoxStyle.OkOnly)
                    End If
                End If

                Call LVRefresh()
            End If

        End If
        End Using
    End Sub

    ''' <summary>
    ''' Merges the current order into another occupied order chosen in the table picker. Member-card
    ''' orders and empty orders are excluded.
    ''' </summary>
    Public Sub DoJoinTbl()

        If mdVal(_dtOdrHdr(0).Item("odrhdrCstSchType")) Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "UseMemberCardCannotJoinTable", ""), MsgBoxStyle.OkOnly)
        Else
            Dim fDlg As New frmOrder_TableCreate

            ' Without detail lines there is nothing to join, so the routine leaves without a
            ' message.
            If _dtOdrDtl.Rows.Count = 0 Then Exit Sub

            ' An unsaved order is saved first so that it has a header id before MoveTable runs.
            If _dtOdrHdr.Rows(0)("odrhdrid") = 0 Then
                Save("Order", Nothing, Nothing, Nothing, True) 'save current order before move table
            End If

            fDlg._bCreate = False
            clsShare.MaximizedWindow(fDlg)
            If fDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' A join needs an occupied target (nonzero _nID) that is not this order's own
                ' header.
                If fDlg._nID = 0 Then
                    dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotJoinTableIsEmpty", ""), MsgBoxStyle.OkOnly)
                Else
                    If fDlg._nID = _dtOdrHdr.Rows(0)("odrhdrid") Then
                        dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotJoinOwnTable", ""), MsgBoxStyle.OkOnly)
                    Else
                        Dim szErrMsg As String = ""
                        Dim nPrinterIndex As List(Of Integer)

                        nPrinterIndex = New List(Of Integer)

                        ' After "JoinTable" succeeds, each line's display text is rebuilt from its
                        ' three description fields.
                        If clsDBExec.MoveTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, "", fDlg._nID, "JoinTable", glUsrName, szErrMsg, nPrinterIndex, Nothing, Nothing) Then
                            Dim i As Integer
                            For i = 0 To _dtOdrDtl.Rows.Count - 1
                                _dtOdrDtl(i)("odrdtlDisp") = GenDisp(_dtOdrDtl(i)("odrdtlDesp1"), _dtOdrDtl(i)("odrdtlDesp2"), _dtOdrDtl(i)("odrdtlDesp3"))
                            Next
                        Else
                            dlgMsgBox.ShowMsg(Me, szErrMsg, MsgBoxStyle.OkOnly)
                        End If

                        Call LVRefresh()
                    End If
                End If
            End If

        End If

    End Sub

    Sub DoSplitTable()
        If mdVal(_dtOdrHdr(0).Item("odrhdrCstSchType")) Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "UseMemberCardCannotSplitTable", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf _dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso _dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso _dtOdrHdr.Rows(0)("odrhdrEodrEnd") = 0 AndAlso _decDepositAmt > 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "FromEOrderCannotSplitTable", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim fDlg As New frmOrder_TableCreate
        fDlg._bCreate = False
        clsShare.MaximizedWindow(fDlg)

        If fDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If fDlg._nID Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "MustSplitToEmptyTable", ""), MsgBoxStyle.OkOnly)
            Else
                Dim szErrMsg As String = ""
                Dim nPrinterIndex As List(Of Integer)

                nPrinterIndex = New List(Of Integer)

                If fDlg._nID = 0 Then
                    ' The split bill dialog lets the user pick lines and returns their detail ids
                    ' and quantities. MoveTable uses these to move just those lines to the chosen
                    ' table.
                    Dim FrmSplitBill = New dlgSplitBillList
                    FrmSplitBill._nOdrHdrid = _dtOdrHdr.Rows(0)("odrhdrid")
                    FrmSplitBill._fOrder = Me
                    FrmSplitBill.Text = "Select Item"
                    FrmSplitBill._dtOdrHdr = _dtOdrHdr
                    FrmSplitBill._Type = dlgSplitBillList.enumFormType.SplitTable

                    If FrmSplitBill.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        ' On success nothing is printed here, and only the refresh below follows.
                        If clsDBExec.MoveTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, fDlg._szTableNum, 0, "SplitTable", glUsrName, szErrMsg, _
                                               nPrinterIndex, FrmSplitBill._lstOdrdtlid, FrmSplitBill._lstOdrdtlQty) Then

                        Else
                            dlgMsgBox.ShowMsg(Me, szErrMsg, MsgBoxStyle.OkOnly)
                        End If
                    End If
                Else
                    dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotSplitTableIsNotEmpty", ""), MsgBoxStyle.OkOnly)
                End If
                Call LVRefresh()
            End If
        End If

    End Sub

    Sub DoCopyTableItem()
        Dim fDlg As New frmOrder_TableCreate
        fDlg._bCreate = False
        clsShare.MaximizedWindow(fDlg)

        If fDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If fDlg._nID Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "MustBeEmptyTable", ""), MsgBoxStyle.OkOnly)
            Else
                Dim szErrMsg As String = ""
                Dim nPrinterIndex As List(Of Integer)

                nPrinterIndex = New List(Of Integer)

                If fDlg._nID = 0 Then
                    ' Copies the lines of the current saved header to the chosen empty table
                    ' number.
                    If clsDBExec.CopyTable(_dtOdrHdr.Rows(0)("odrhdrid"), fDlg._szTableNum, glUsrName, szErrMsg) Then

                    Else
                        dlgMsgBox.ShowMsg(Me, szErrMsg, MsgBoxStyle.OkOnly)

                    End If
                Else
                    dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotDuplicateMustBeEmptyTable", ""), MsgBoxStyle.OkOnly)
                End If
                Call LVRefresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up a sellable item in VStoItmAcc from an open kitchen, first by barcode or PLU and
    ''' then by item code. It appends a one-quantity line to _dtOdrDtl and returns that row, or
    ''' returns Nothing when both lookups find nothing. Only the first matching row is used.
    ''' </summary>
    Public Function GetBarcode(ByVal szBarcode As String, ByRef szRetItemName As String) As DataRow
        Dim dr As DataRow
        Dim dt As New DataTable
        Dim szSQL As String
        Dim nItemid As Integer

        'Check Inventory
        szSQL = " Select * from VStoItmAcc where ktnOpen=1 and stoitmCanSell=1 and (stoitmBarCode=N'" & mdSQLMkStr(szBarcode) & "' or stoitmPLU=N'" & mdSQLMkStr(szBarcode) & "') "
        mdSQLFillData(szSQL, dt, Nothing)

        ' The fallback fills the same table, which is still empty at this point, so row 0 comes
        ' from the item-code match.
        If dt.Rows.Count = 0 Then
            szSQL = " Select * from VStoItmAcc where ktnOpen=1 and stoitmCanSell=1 and stoitmCode=N'" & mdSQLMkStr(szBarcode) & "' "
            mdSQLFillData(szSQL, dt, Nothing)
            If dt.Rows.Count = 0 Then
                Return Nothing
            End If
        End If

        nItemid = dt.Rows(0)("stoitmid")
        szRetItemName = dt.Rows(0)("stoitmName")

        dr = _dtOdrDtl.NewRow
        dr("odrdtlDesp1") = szRetItemName
        dr("odrdtlDesp2") = ""
        dr("odrdtlDesp3") = ""
        dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
        dr("odrdtlQty") = 1
        dr("odrdtlPrice") = dt.Rows(0)("stoitmPrice")
        dr("odrdtlTakeAway") = 0
        dr("TakeAway") = ""
        ' Id 0 and the zeroed index and bill fields mark a line that has not been saved yet.
        dr("odrdtlid") = 0
        dr("odrdtlQtyPaid") = 0
        dr("pnthdrid") = 0
        dr("pntdtlIndex") = 0
        dr("odrdtlIndex") = 0
        dr("odrdtlRowVer64") = 0
        dr("odrdtlBillNo") = 0
        dr("Select") = False
        dr("ktnid") = dt.Rows(0)("ktnid")
        dr("mnitmid") = 0
        dr("stoitmid") = dt.Rows(0)("stoitmid")
        dr("catitmid") = 0
        dr("odrdtlKtnTime") = DBNull.Value
        dr("odrdtlCreateTime") = DBNull.Value
        ' An item that cannot print is created already marked as finished in the kitchen.
        dr("odrdtlKtnEnd") = Not CBool(dt.Rows(0)("stoitmCanPrint"))
        dr("odrdtlKtnPrepared") = 0
        dr("odrdtlCreateUserDocid") = 0
        dr("odrdtlSpCat") = enumSpCat.NonItem
        dr("odrdtlcatMaxPrice") = 0
        dr("odrdtlPropAddAmt") = 0
        dr("odrdtlPropMinusAmt") = 0
        dr("odrdtlPropMinusPercent") = 0
        dr("odrdtlLineType") = enumTrnDtlLineType.LineSto
        dr("odrdtlCreateUser") = glUsrName
        dr("odrdtlCmbParent") = False
        dr("odrdtlCmbGp") = 0
        dr("odrdtlRdmPoint") = 0
        dr("odrdtlRdmPhoneNumber") = ""
        dr("odrdtlRdmMbinfid") = 0
        dr("odrdtlRdmPsvid") = 0
        dr("odrdtlIsSvcChg") = dt.Rows(0)("stoitmSvcChg")
        dr("odrdtlIsGovTax") = dt.Rows(0)("stoitmGovTax")

        dr("odrdtlSvcChgPercent") = 0
        dr("odrdtlSvcChgAmt") = 0

        ' SST settings win over GST when both flags are on. A null tax code becomes an empty
        ' string, and mdVal turns the percent into a number.
        If gbUseSST Then
            dr("odrdtlSSTCode") = If(dt.Rows(0)("sstaccCode") Is DBNull.Value, "", dt.Rows(0)("sstaccCode"))
            dr("odrdtlSSTPercent") = mdVal(dt.Rows(0)("sstaccPercent"))
        ElseIf gbUseGST Then
            dr("odrdtlSSTCode") = If(dt.Rows(0)("stoitmGSTSpyCode") Is DBNull.Value, "", dt.Rows(0)("stoitmGSTSpyCode"))
            dr("odrdtlSSTPercent") = mdVal(dt.Rows(0)("stoitmGSTSpyPercent"))
        Else
            dr("odrdtlSSTCode") = ""
            dr("odrdtlSSTPercent") = 0

        End If
        dr("odrdtlSSTAmt") = 0

        dr("odrdtlSvcTaxPercent") = 0
        dr("odrdtlSvcTaxAmt") = 0

        ' The row goes into the form's table and the grid is refreshed, so the returned row is the
        ' live one.
        _dtOdrDtl.Rows.Add(dr)

        Call LVRefresh()

        Return dr
    End Function

    Private Sub btDtlDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDtlDn.Click
        ' An index of -1 means the grid shows no rows, so there is nothing to scroll.
        If dgOrder.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        ' Pages down by the number of fully visible rows and stops once the last row is in view.
        ' Example: first 10, 5 shown, 15 rows stays put, while 20 rows moves the first row to 15.
        If (dgOrder.FirstDisplayedScrollingRowIndex + dgOrder.DisplayedRowCount(False)) >= dgOrder.RowCount Then
            Exit Sub
        End If

        dgOrder.FirstDisplayedScrollingRowIndex += dgOrder.DisplayedRowCount(False)
    End Sub

    Private Sub btDtlUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDtlUp.Click
        If dgOrder.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        ' With less than a page above, the grid snaps to the top. Example: first 3 with 5 shown
        ' becomes 0.
        If dgOrder.FirstDisplayedScrollingRowIndex < dgOrder.DisplayedRowCount(False) Then
            dgOrder.FirstDisplayedScrollingRowIndex = 0
            Exit Sub
        End If

        If (dgOrder.FirstDisplayedScrollingRowIndex - dgOrder.DisplayedRowCount(False)) < 0 Then
            Exit Sub
        End If

        dgOrder.FirstDisplayedScrollingRowIndex -= dgOrder.DisplayedRowCount(False)
    End Sub

    Private Sub btQtyX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyX1.Click, btQtyX2.Click, btQtyX3.Click, btQtyX4.Click, btQtyX5.Click, btQtyX6.Click, btQtyX7.Click, btQtyX8.Click, btQtyX9.Click, btQtyX10.Click

        ' The ten buttons share this handler, and each button's Tag supplies the quantity value
        ' read by mdVal.
        Call DoEditQty(mdVal(sender.tag), True, 0D, Nothing)
    End Sub
End Class
