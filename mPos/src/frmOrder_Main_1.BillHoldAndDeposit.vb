' Runs the order screen's billing, hold/release, report and deposit actions. Billing goes through
' DoBill, which checks the cashier state, may add a discount or a bill user, sends the order, and
' then prints a single bill, a multi-table bill or one bill per group ID. Most methods read and
' write the form's shared tables: _dtOdrHdr, whose header row is always used at index 0, and
' _dtOdrDtl, which holds the detail lines. LVRefresh redraws the grid after those tables change.
' Hold saves the detail lines as XML in the registry's work folder, and the next call restores
' them. DoReloadDepositPayment writes a chosen deposit's reference and amount into both headers,
' and DoBill later uses that amount.
Imports CButtonLib

Partial Public Class frmOrder_Main_1
    Inherits Form

    ''' <summary>
    ''' Guards run in order: an empty grid, the captain selection, then the cashier state. Any
    ''' failing guard leaves the sub before anything is sent or printed. SendToKtn runs before every
    ''' print path, and a False result from it stops the bill. BillType then picks the split,
    ''' multi-table or normal path.
    ''' </summary>
    Public Sub DoBill(ByVal BillType As mdConst.enumBillType)

        If (dgOrder.Rows.Count = 0) Then Exit Sub

        ' A False result from SetCaptain cancels billing, with nothing sent.
        If (SetCaptain() = False) Then Exit Sub

        '-->Added 20140527: Enforce ask 41 open cash first
        If mdConst.gbMustOpenCash = True Then
            ' Only ChrNotOpen is tested here, while DoDeposit also rejects ChrNotInit.
            If clsChrCtrl.GetCashierStatus("") = clsChrCtrl.enumChrStatus.ChrNotOpen Then
                Dim szMsg As String
                szMsg = mdTools.mdGetLangString("Global", "CashNotYetOpen")
                dlgMsgBox.ShowMsg(Me, szMsg)
                Exit Sub
            End If
        End If

        ' With this key code, offers a percentage discount read from the registry value
        ' mCoinDiscount, which defaults to gdecSvcChgFee. On OK the discount line is inserted,
        ' accepted and redrawn before the order is sent. The ##0.#### format shows 5 as "5" and
        ' 5.125 as "5.125".
        If clsKeyCode.GetKeyCode = "My8dQ3" Then
            Dim decDisc As Decimal
            decDisc = mdVal(mdRegGetLocalMachineString("mCoinDiscount", gdecSvcChgFee))
            If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "DoYouWishToAdd") & decDisc.ToString("##0.####") & mdTools.mdGetLangString("Global", "perDiscount"), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                InsertItemDiscount(enumDiscountType.Discount, False, decDisc)
                ' Commits the inserted discount row in the table's change tracking before the grid
                ' is redrawn.
                _dtOdrDtl.AcceptChanges()
                LVRefresh()
            End If
        End If


        'Hard code for a specific customer
        If clsKeyCode.GetKeyCode = "Jalletix6w" Then

            Dim szBillUserLst As New List(Of String)
            Dim szPath As String
            ' Names are read from BillUser.txt in the temp folder, skipping blank lines and lines
            ' starting with ";". If the file is absent, this step is skipped and billing carries
            ' on. Cancelling the picker aborts the whole bill.
            szPath = clsCommon.GetTmpFolder() & "BillUser.txt"
            If IO.File.Exists(szPath) = True Then
                Dim szDtl() As String = IO.File.ReadAllLines(szPath)
                For i As Integer = 0 To szDtl.Length - 1
                    If szDtl(i).Trim = "" Then Continue For
                    If szDtl(i).StartsWith(";") Then Continue For
                    szBillUserLst.Add(szDtl(i))
                Next
                Dim dlg As New dlgVoidReason
                dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
                dlg._lstData = szBillUserLst
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
                Dim szSvc As String
                szSvc = dlg._strRet
                ' The chosen name goes onto the header row ahead of the send and print steps
                ' below.
                _dtOdrHdr.Rows(0)("BillUserName") = szSvc
            End If

        End If

        ' The send button's Tag must hold a clsBtCat, or CType throws here. _bOpenTbl is cleared
        ' before the send.
        CType(btSendToKtn.Tag, clsBtCat)._bOpenTbl = False

        ' A registry value of "1" sends with "Order". Any other value, including the default "0",
        ' sends with "Send".
        If mdRegistry.mdRegGetLocalMachineString("PrintBillNoSend", "0") = "1" Then
            If SendToKtn("Order") = False Then
                Exit Sub
            End If
        Else
            If SendToKtn("Send") = False Then
                Exit Sub
            End If
        End If


        ' A split bill is refused only here, after the order has already been sent above.
        If BillType = mdConst.enumBillType.SplitBill Then
            MsgBox(mdTools.mdGetLangString("Global", "SplitTableCannotPrintBill"), MsgBoxStyle.Information)

            Exit Sub

        ElseIf BillType = mdConst.enumBillType.MultiTableBill Then

            ' The table picker opens in select mode (_bCreate False), seeded with the current
            ' order number. On OK, the selected header ids go to subPrintBill.
            Dim dlg As New frmOrder_TableCreate
            dlg._bCreate = False

            dlg._TableSelType = frmOrder_TableCreate.enumTableSelType.TypeMultiTableBill
            dlg._szTableNum = _dtOdrHdr.Rows(0)("odrhdrOrderNo")
            clsShare.MaximizedWindow(dlg)
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                subPrintBill(dlg._lstSelhdrid)
            End If

        Else
            Dim lstGrpId As New List(Of Integer)
            ' GetGrpID fills lstGrpId for this header. Exactly one group prints directly through
            ' PrintBill. Zero groups, or two or more, go to subPrintBill, so two groups pass a
            ' list of 2.
            clsPrintShare.GetGrpID(_dtOdrHdr.Rows(0)("odrhdrid"), lstGrpId)
            If lstGrpId.Count = 1 Then
                ' A negative displayed total blocks the single-bill print with an error message.
                If mdVal(lbTotalPrice.Text) < 0 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AmountError"))
                Else
                    ' The printed amount is the deposit plus odrhdrMoney2: a deposit of 20 and
                    ' Money2 of 5.50 pass 25.50.
                    Dim decAmt As Decimal = _decDepositAmt + mdVal(_dtOdrHdr.Rows(0)("odrhdrMoney2"))

                    Dim szErr As String
                    szErr = clsPrintShare.PrintBill(_dtOdrHdr.Rows(0)("odrhdrid"), mdConst.glUsrName, Me, _dtOdrHdr, , , , decAmt)
                    ' PrintBill reports failure as a string starting with "Error", and only such
                    ' strings are shown.
                    If szErr.StartsWith("Error") Then
                        dlgMsgBox.ShowMsg(Me, szErr)
                    End If
                End If
            Else


                subPrintBill(lstGrpId)
            End If

            ' The detail reloads after both the single and grouped prints, but not after the
            ' multi-table path.
            DisplayDetail(_dtOdrHdr.Rows(0)("odrhdrid"), "", False)

        End If


    End Sub

    ''' <summary>
    ''' The button stays disabled while billing runs, so a second click cannot start another bill.
    ''' The Finally block re-enables it on every path, including the early exits and a rethrown
    ''' exception.
    ''' </summary>
    Private Sub btBill_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btBill.ClickButtonArea
        Try

            btBill.Enabled = False

            If _dtOdrHdr.Rows.Count > 0 Then
                ' Orders whose number starts with "#" cannot be billed from here.
                If _dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ScanAndOrderCannotPrintBill"))
                    Exit Sub
                End If
            End If

            ' Nothing happens when there is no header or the order is already finished.
            If _dtOdrHdr.Rows.Count = 0 OrElse _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then Exit Sub

            DoBill(mdConst.enumBillType.Non)

        Catch ex As Exception
            Throw

        Finally
            btBill.Enabled = True
        End Try
    End Sub


    Private Sub btRpt_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btRpt.ClickButtonArea

        _PopupMenu.Run(Me, Sender, dlgPopupMain.enumPopupType.TypeRpt)

    End Sub

    ''' <summary>
    ''' After the transaction list returns OK with _bNeedRefresh set, the order is saved with
    ''' "Order" only when the header id is positive. An empty header or an unsaved order (id 0) is
    ''' left untouched.
    ''' </summary>
    Public Sub DoRptTrans()
        Dim frm As New dlgOrder_RptTransList
        frm.StartPosition = FormStartPosition.CenterParent
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            If frm._bNeedRefresh Then
                If _dtOdrHdr.Rows.Count = 0 Then Exit Sub
                If mdVal(_dtOdrHdr.Rows(0)("odrhdrid")) > 0 Then
                    If Me.Save("Order", Nothing, Nothing, Nothing, True) = False Then Exit Sub
                End If

            End If

        End If
    End Sub

    Public Sub DoRptOrderList()

        Dim frm As New dlgRptOrderList
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)
    End Sub

    Public Sub DoRptReport()

        Dim frm As New dlgRpt
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)

    End Sub

    Private Sub btFinance_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btFinance.ClickButtonArea

        _PopupMenu.Run(Me, Sender, dlgPopupMain.enumPopupType.TypeFinance)


    End Sub

    ''' <summary>
    ''' Loads the SalesPerson reference values sorted by value, shows them in the picker, and
    ''' returns the chosen name, or "" on cancel. A load failure shows the message and throws a
    ''' wrapping exception. Finally clears the wait state in both cases.
    ''' </summary>
    Private Function DoMsgPerson() As String

        Dim dtItemTmpId As New DataTable
        Dim dlg As dlgVoidReason
        Dim lstData As List(Of String)
        Dim szSQLSelect As String = " select refvalid,refvalValue from TRefVal where refvalName=N'SalesPerson' order by  refvalValue "

        Using cnn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            Try
                mdWait(True)
                cnn.FillData(szSQLSelect, dtItemTmpId)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Throw New Exception("Save Fail", ex)
            Finally
                mdWait(False)
            End Try
        End Using
        lstData = New List(Of String)
        For i As Integer = 0 To dtItemTmpId.Rows.Count - 1
            lstData.Add(dtItemTmpId.Rows(i)("refvalValue"))
        Next
        dlg = New dlgVoidReason
        dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName

        dlg._lstData = lstData
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return ""
        Dim szSvc As String
        szSvc = dlg._strRet

        Return szSvc

    End Function

    ''' <summary>
    ''' In the two MSSG startup modes this button does not toggle panels. It stamps a chosen sales
    ''' person into odrdtlCreateUser on the selected line and clears LastViewMenuType. In all other
    ''' modes it switches between the PLU panel and the category menu.
    ''' </summary>
    Private Sub btPLU_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPLU.ClickButtonArea

        If (mdConst.gStartUpType = enumStartUpType.POS_MSSG OrElse mdConst.gStartUpType = enumStartUpType.POS_MSSGWithBarcode) Then

            If dgOrder.SelectedRows.Count = 0 Then Exit Sub

            Dim szSvc As String = DoMsgPerson()
            If szSvc <> "" Then
                Dim dr As DataRow
                Dim drv As DataRowView
                drv = dgOrder.SelectedRows(0).DataBoundItem
                dr = drv.Row
                ' The edit goes through the row behind the grid's DataRowView, so the bound table
                ' itself changes.
                dr("odrdtlCreateUser") = szSvc
                Me.LVRefresh()
            End If

            mdRegistry.mdRegSetString("LastViewMenuType", "")
            Return

        End If

        If pnlPLU.Visible = True Then

            pnlPLU.Visible = False
            btPLU.Text = "PLU"

            ' The stored value names the view that is now showing, so hiding PLU stores "Menu".
            mdRegistry.mdRegSetString("LastViewMenuType", "Menu")
            ' The barcode panel is hidden for Non and POS_WithProp and shown for POS_Retail and
            ' POS_Barcode. Other modes leave it as it was.
            If (mdConst.gStartUpType = enumStartUpType.Non Or mdConst.gStartUpType = enumStartUpType.POS_WithProp) Then
                pnlBarcode.Visible = False
            ElseIf (mdConst.gStartUpType = enumStartUpType.POS_Retail OrElse _
                    mdConst.gStartUpType = enumStartUpType.POS_Barcode) Then
                pnlBarcode.Visible = True
            End If
            pnlCatMn.Visible = True
            pnlCatMn.BringToFront()


        Else

            pnlPLU.Visible = True
            btPLU.Text = "Menu"

            mdRegistry.mdRegSetString("LastViewMenuType", "PLU")
            pnlBarcode.Visible = False
            pnlCatMn.Visible = False
            pnlPLU.BringToFront()

        End If

    End Sub

    Private Sub btEdit_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btEdit.ClickButtonArea

        Item_Edit()

    End Sub

    ''' <summary>
    ''' Auto-discount and discount lines are refused. For any other line, the dialog opens prefilled
    ''' with the current quantity. The entered text is parsed with mdVal and passed to DoEditQty as
    ''' its first argument.
    ''' </summary>
    Private Sub btQty_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btQty.ClickButtonArea

        Dim frm As New dlgOrder_Qty
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        ' The line type comes from the selected grid cell, so the check needs a selection, which
        ' the line above ensures.
        If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = mdConst.enumTrnDtlLineType.LineAutoDiscount Then

            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "AutoDiscountIteCannotChange", "Auto Discount Item. Cannot Change."))
            Exit Sub

        ElseIf dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = mdConst.enumTrnDtlLineType.LineDiscount Then

            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "PleaseUseDiscountButton", "Please Use Discount Button."))
            Exit Sub

        End If

        Dim dr As DataRow
        Dim drv As DataRowView
        drv = dgOrder.SelectedRows(0).DataBoundItem
        dr = drv.Row

        frm.txtQty.Text = dr("odrdtlQty")
        frm._Type = dlgOrder_Qty.enumFormType.FormQty
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        If mdConst.gStartUpType = enumStartUpType.POS_RetailBarcode OrElse mdConst.gStartUpType = enumStartUpType.POS_RetailNoInventory Then

            Dim decPrice As Decimal = mdVal(frm.txtQty.Text)

            DoEditQty(decPrice, False, 0D)

        Else

            Dim decPrice As Decimal = mdVal(frm.txtQty.Text)

            DoEditQty(decPrice, False, 0D)

        End If

    End Sub

    Private Sub btTblCtrl_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btTblCtrl.ClickButtonArea

        ' With this key code, the button opens the sales history for the header's customer instead
        ' of the table menu. This needs a header row at index 0.
        If clsKeyCode.GetKeyCode = "Kny6W" Then
            Dim frm2 As New dlgStoItmHistoryInfo
            frm2._nCstid = _dtOdrHdr.Rows(0)("cstid")
            frm2._nFormType = dlgStoItmHistoryInfo.enumFormType.Sales
            frm2._bIsHdrRoom = True
            frm2._nStoitmid = 0
            frm2.ShowDialog()
            Return
        End If

        ' The table popup is offered only when the order has detail lines.
        If _dtOdrDtl.Rows.Count = 0 Then Return

        _PopupMenu.Run(Me, Sender, dlgPopupMain.enumPopupType.TypeTable)

    End Sub


    ''' <summary>
    ''' Deletes a held file only when the current order has no detail lines. If lines are present,
    ''' the file stays for a later release. An empty WorkFolder setting does nothing.
    ''' </summary>
    Public Sub HoldBillClear()
        Dim _pathHold As String
        Dim szTempPath As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szTempPath = "" Then Return
        _pathHold = szTempPath & "\Hold_dtOdrDtl.txt"

        If System.IO.File.Exists(_pathHold) Then
            If _dtOdrDtl.Rows.Count > 0 Then
                Return
            Else
                _dtOdrDtl.Clear()
            End If
            System.IO.File.Delete(_pathHold)
        End If
    End Sub

    ''' <summary>
    ''' Acts as a toggle on the hold file. If the file exists, the held lines replace the current
    ''' ones, a fresh unsaved header is built, and the file is deleted. Otherwise the current lines
    ''' are written to the file and then removed. For a saved order (id above 0) the table is
    ''' cancelled in the database; for an unsaved order the lines are simply cleared.
    ''' </summary>
    Public Sub DoHoldBill()
        Dim _pathHold As String
        Dim szTempPath As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szTempPath = "" Then Return
        _pathHold = szTempPath & "\Hold_dtOdrDtl.txt"

        If System.IO.File.Exists(_pathHold) Then

            If _dtOdrDtl.Rows.Count > 0 Then
                ' Confirmation is asked only when current lines would be overwritten; an empty
                ' order is replaced silently.
                If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToReleaseBill"), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            _dtOdrDtl.Clear()
            ' ReadXml loads the rows written by WriteXml in the hold branch below into the same
            ' table.
            _dtOdrDtl.ReadXml(_pathHold)

            _dtOdrHdr.Clear()
            ' The new header has id 0, which the rest of this file treats as unsaved. The order
            ' and table numbers are "-1", and the counters and amounts are zero.
            Dim dr As DataRow = _dtOdrHdr.NewRow
            dr("odrhdrid") = 0
            dr("odrhdrFinish") = 0
            dr("odrhdrOrderNo") = "-1"
            dr("TableNo") = "-1"
            dr("odrhdrTime") = DBNull.Value
            dr("odrhdrRowVer64") = 0
            dr("odrhdrCreateUserDocid") = 0
            dr("CreateUserName") = mdConst.glUsrName
            dr("cstDispName") = ""
            dr("odrhdrBillUserDocid") = 0
            dr("odrhdrPax") = 0
            dr("cstid") = 0
            dr("odrhdrPntBill") = 0
            dr("BillUserName") = ""
            dr("odrhdrMinusAmtBeforeTax") = 0
            dr("odrhdrMinusAmtAfterTax") = 0
            dr("odrhdrDiscountAmtBeforeTax") = 0
            dr("odrhdrDiscountAmtAfterTax") = 0
            _dtOdrHdr.Rows.Add(dr)

            ' Deleting the file after restoring means the next call holds again instead of
            ' releasing.
            System.IO.File.Delete(_pathHold)
        Else
            If _dtOdrDtl.Rows.Count = 0 Then Return

            ' The file is written before CancelTable, so the held lines remain on disk even when
            ' the cancel fails. A failure only shows szErr.
            _dtOdrDtl.WriteXml(_pathHold)

            If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
                Dim szErr As String = ""
                If clsDBExec.CancelTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, mdConst.glUsrName, szErr, System.Environment.MachineName) = False Then
                    dlgMsgBox.ShowMsg(Me, szErr)
                End If
            Else
                _dtOdrDtl.Rows.Clear()
            End If

        End If
        LVRefresh()
    End Sub

    Private Sub btMore_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btMore.ClickButtonArea

        _PopupMenu.Run(Me, Sender, dlgPopupMain.enumPopupType.TypeOther)

    End Sub

    Private Sub btBillOpt_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        _PopupMenu.Run(Me, btBill, dlgPopupMain.enumPopupType.TypeBill)
    End Sub

    Private Sub btCashOpt_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashOpt.ClickButtonArea
        If _dtOdrHdr.Rows.Count > 0 Then
            If _dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ScanAndOrderCannotPayCash"))
                Exit Sub
            End If
        End If
        _PopupMenu.Run(Me, btCash, dlgPopupMain.enumPopupType.TypeCash)
    End Sub

    Private Sub btDelRowOpt_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDelRowOpt.ClickButtonArea
        _PopupMenu.Run(Me, btDelRow, dlgPopupMain.enumPopupType.TypeDelete)
    End Sub


    ''' <summary>
    ''' When cash must be open, both ChrNotOpen and ChrNotInit block the deposit. With a debit card,
    ''' a balance check first supplies the customer and balance; after the deposit dialog returns
    ''' OK, a top-up dialog runs. The message shows the balance plus the top-up, so 10 plus 40 shows
    ''' 50.00.
    ''' </summary>
    Public Sub DoDeposit(ByVal bUseDebitCard As Boolean)


        If mdConst.gbMustOpenCash = True Then
            Dim nStatus As Integer
            Dim szMsg As String

            nStatus = clsChrCtrl.GetCashierStatus("")
            If nStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Or nStatus = clsChrCtrl.enumChrStatus.ChrNotInit Then
                szMsg = mdTools.mdGetLangString("Global", "CashNotYetOpen")
                dlgMsgBox.ShowMsg(Me, szMsg)
                Exit Sub
            End If
        End If


        Dim frmDposit As dlgCstDpstInfo
        Dim dtTrnHdr As New DataTable
        Dim dsSave As New DataSet
        Dim decBalance As Decimal

        dtTrnHdr.Merge(_dtTrnHdr)

        Dim nCstid As Integer = 0
        decBalance = 0
        If bUseDebitCard = True Then
            Dim dlg As New dlgRcvCashDebit
            dlg._formType = dlgRcvCashDebit.enumFormType.CheckBalance
            ' Cancelling the balance check ends the deposit before any deposit dialog opens.
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
            nCstid = dlg._nCstid
            decBalance = dlg._decBalanceAmt
        End If

        frmDposit = New dlgCstDpstInfo

        frmDposit._dtTrnHdr = New DataTable
        ' The dialog receives a new table merged from _dtTrnHdr rather than the form's own table.
        frmDposit._dtTrnHdr.Merge(_dtTrnHdr)

        If bUseDebitCard = True Then
            frmDposit._nCstid = nCstid
            frmDposit._decBalance = decBalance
            frmDposit._formType = dlgCstDpstInfo.enumFormType.TopUpDebitCard
        Else
            ' Without a debit card, the customer comes from the open header. It is 0 when there is
            ' no header or the order is finished.
            If _dtOdrHdr.Rows.Count = 0 OrElse _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then
                frmDposit._nCstid = 0
            Else
                frmDposit._nCstid = _dtOdrHdr.Rows(0)("cstid")
            End If
            ' gModuleType is tested as bit flags. The DepositPoint bit picks the points form;
            ' otherwise the no-item form is used.
            If (mdConst.gModuleType And enumModuleType.DepositPoint) <> 0 Then
                frmDposit._formType = dlgCstDpstInfo.enumFormType.DepositPoint
            Else
                frmDposit._formType = dlgCstDpstInfo.enumFormType.DepositNoItem
            End If
        End If
        frmDposit.Text = "Deposit"
        If frmDposit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If bUseDebitCard = True Then

                Dim _dlg As New dlgRcvCashDebit
                _dlg._formType = dlgRcvCashDebit.enumFormType.TopUp
                _dlg._nCstid = nCstid
                _dlg._decBalanceAmt = frmDposit._decBalance
                _dlg._decTopUpAmt = frmDposit._decTopUpAmt
                If _dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    dlgMsgBox.ShowMsg(Me, frmDposit.txtCstName.Text & vbCrLf & mdTools.mdGetLangString("Global", "NewBalance") & gszCurrencySymbol & " " & (frmDposit._decBalance + frmDposit._decTopUpAmt).ToString("#,##0.00;-#,##0.00"), MsgBoxStyle.Information)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the deposit dialog in ReplaceDebitCard mode with no customer and a zero balance; its
    ''' result is not acted on here.
    ''' </summary>
    Public Sub DoReplaceDebitCard()

        Dim frmDposit As dlgCstDpstInfo


        frmDposit = New dlgCstDpstInfo
        frmDposit._nCstid = 0
        frmDposit._decBalance = 0
        frmDposit._formType = dlgCstDpstInfo.enumFormType.ReplaceDebitCard
        frmDposit.Text = "Debit Card Replacement"
        If frmDposit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then


        End If

    End Sub
    ''' <summary>
    ''' Uses the same cashier check as DoDeposit. The DepositSelectItem bit opens dlgAxisDeposit for
    ''' a new deposit (trnhdrid 0). Otherwise dlgCstDpstInfo opens without a customer, in points or
    ''' no-item mode. Neither dialog's result is acted on here.
    ''' </summary>
    Public Sub DoNewDeposit()


        If mdConst.gbMustOpenCash = True Then
            Dim nStatus As Integer
            Dim szMsg As String

            nStatus = clsChrCtrl.GetCashierStatus("")
            If nStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Or nStatus = clsChrCtrl.enumChrStatus.ChrNotInit Then
                szMsg = mdTools.mdGetLangString("Global", "CashNotYetOpen")
                dlgMsgBox.ShowMsg(Me, szMsg)
                Exit Sub
            End If
        End If


        Dim frmDposit As dlgCstDpstInfo
        Dim dtTrnHdr As New DataTable
        Dim dsSave As New DataSet
        dtTrnHdr.Merge(_dtTrnHdr)
        If (mdConst.gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
            Dim frm As New dlgAxisDeposit
            frm._nTrnhdrid = 0
            frm._dtTrnHdr = New DataTable
            frm._dtTrnHdr.Merge(_dtTrnHdr)
            frm.Text = "Deposit"
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            End If
        Else
            frmDposit = New dlgCstDpstInfo

            frmDposit._dtTrnHdr = New DataTable
            frmDposit._dtTrnHdr.Merge(_dtTrnHdr)

            If (mdConst.gModuleType And enumModuleType.DepositPoint) <> 0 Then
                frmDposit._formType = dlgCstDpstInfo.enumFormType.DepositPoint
            Else
                frmDposit._formType = dlgCstDpstInfo.enumFormType.DepositNoItem
            End If
            frmDposit.Text = "Deposit"
            If frmDposit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' If either the DepositSelectItem or the DepositNoItem bit is set, the deposit list opens, and
    ''' on OK the chosen deposit is loaded with DoLoadDepositBill. Otherwise the plain deposit
    ''' dialog opens.
    ''' </summary>
    Public Sub DoDepositList()

        Dim dtTrnHdr As New DataTable
        Dim dsSave As New DataSet
        dtTrnHdr.Merge(_dtTrnHdr)
        If (mdConst.gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse _
           (mdConst.gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            Dim frmAxisDpst As New frmAxisDpstList
            frmAxisDpst.Text = "Deposit"
            If frmAxisDpst.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DoLoadDepositBill(frmAxisDpst._trnhdrid)
            End If
        Else
            Dim frmDposit As New dlgCstDpstInfo

            frmDposit._dtTrnHdr = New DataTable
            frmDposit._dtTrnHdr.Merge(_dtTrnHdr)
            frmDposit.Text = "Deposit"
            If frmDposit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            End If
        End If

    End Sub


    ''' <summary>
    ''' Looks up the deposit by id, accepting only rows whose trnhdrDpstRefid is null. If no row
    ''' matches, the deposit counts as already used, and the reference, link ids, amount and receipt
    ''' string are cleared. Otherwise they are copied from the row. Both header tables need a row at
    ''' index 0.
    ''' </summary>
    Private Sub DoReloadDepositPayment(ByVal id As Integer)

        Dim _ds As DataSet
        Dim _szSQLSelect As String = ""
        _ds = New DataSet

        ' The id is an Integer, so the concatenated text can only hold digits and a sign.
        _szSQLSelect &= " Select * from VTrnHdr where trnhdrid=" & id & " AND trnhdrDpstRefid is null ;"

        mdSqlComm.mdSQLFillData(_szSQLSelect, _ds)

        If _ds.Tables(0).Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "DepositAlreadyUsed"))
            _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
            _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = DBNull.Value
            _dtOdrHdr.Rows(0)("odrhdrDpstRefid") = DBNull.Value
            _decDepositAmt = 0
            _szDepositRcpStr = ""
        Else
            _dtTrnHdr.Rows(0)("trnhdrRefNo") = _ds.Tables(0)(0)("trnhdrRefNo")
            _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = _ds.Tables(0)(0)("trnhdrid")
            _dtOdrHdr.Rows(0)("odrhdrDpstRefid") = _ds.Tables(0)(0)("trnhdrid")
            ' trnhdrRoundAmt becomes _decDepositAmt, which DoBill adds to odrhdrMoney2 when it
            ' prints a single bill.
            _decDepositAmt = _ds.Tables(0)(0)("trnhdrRoundAmt")
            _szDepositRcpStr = _ds.Tables(0)(0)("trnhdrRcpStr")
        End If
        LVRefresh()

    End Sub


End Class
