' Removes lines from the open order and takes payment for it. Unsaved lines (odrdtlid = 0) are
' deleted straight from the local detail table. Saved lines go through Save("DelRow") with their
' ids. DoCash works through a fixed order: it checks the cashier, calls SetCaptain, checks the
' items and the total, saves the order, and then branches on the bill type into split-bill,
' multi-table, IBPay/point-redeem, invoice, deposit-point or plain-cash handling. All of this
' works on the shared _dtOdrHdr, _dtOdrDtl and _dtOdrDtlRowVer tables, where row 0 of _dtOdrHdr is
' the order's single header.
Imports System
Imports DevExpress.XtraGrid.Views.Grid
Imports RockeyMyKad
Imports System.IO.Ports
Imports System.Math
Imports System.Threading
Imports CtrlLlsen
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports FPLib
Imports System.Collections.Generic


Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

#Region "Events"
    ''' <summary>
    ''' Deletes the selected grid line. Combo children and auto-discount lines are refused. Deleting
    ''' a combo parent also deletes its combo group. An unsaved line needs the delete-before-send
    ''' permission. A saved line needs every line to be saved, a confirmation, and the
    ''' delete-after-send permission.
    ''' </summary>
    Private Sub btDelRow_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btDelRow.ClickButtonArea
        Dim nSelIndex As Integer
        Dim DrTmp As DataRow
        Dim bIsAutoDiscount As Boolean

        ' With no selected row there is nothing to delete, and Item(0) below would fail.
        If dgOrder.SelectedRows.Count = 0 Then Return

        nSelIndex = dgOrder.SelectedRows.Item(0).Index
        bIsAutoDiscount = False

        DrTmp = CType(dgOrder.SelectedRows.Item(0).DataBoundItem(), DataRowView).Row
        ' A combo child can only go together with its parent, so it is blocked here.
        If DrTmp("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineCmbChild Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SetItemCannotEdit", ""), vbOKOnly)
            Return
        ElseIf DrTmp("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineAutoDiscount Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "AutoDiscountItemCannotDelete", "Auto Discount Item. Cannot Delete."), vbOKOnly)
            Return
        End If

        ' An odrdtlid of 0 marks a line never saved, which exists only in the local table, so no
        ' server delete is needed.
        If dgOrder.Rows(nSelIndex).Cells("odrdtlid").Value = 0 Then

            ' glUsrLevel is a bit mask. When the delete-before-send bit is clear, the captain
            ' password dialog must return OK before anything is removed.
            If (mdConst.glUsrLevel And CInt(mdConst.enumUsrLevel.LevelCanDeleteBeforeSend)) = 0 Then
                Dim fChk As New dlgCaptainPw
                fChk._nViewType = dlgCaptainPw.enumViewType.PermissionDeleteBeforeSend
                If fChk.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    Return
                End If
            End If

            If DrTmp("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineCmbParent Then

                Dim nOdrDtlCmbGp As Integer

                nOdrDtlCmbGp = dgOrder.Rows(nSelIndex).Cells("odrdtlCmbGp").Value
                ' Walk backwards because a delete shifts the later rows up. Walking forwards would
                ' skip the row after each removal. Every row in the grid with the same combo group
                ' goes, not just the rows next to the parent.
                For icou As Integer = (dgOrder.RowCount - 1) To 0 Step -1
                    If nOdrDtlCmbGp = dgOrder.Rows(icou).Cells("odrdtlCmbGp").Value Then
                        CType(dgOrder.Rows(icou).DataBoundItem, DataRowView).Row.Delete()
                    End If
                Next
            Else
                CType(dgOrder.Rows(nSelIndex).DataBoundItem, DataRowView).Row.Delete()
            End If


            ' AcceptChanges turns the rows marked Deleted into real removals, so the grid drops
            ' them before the selection is restored.
            _dtOdrDtl.AcceptChanges()

            ' The old index can now be past the end. For example, deleting the last of 5 rows
            ' (index 4) leaves 4 rows, so row 3 is selected and scrolled to instead.
            If dgOrder.Rows.Count > 0 Then
                If nSelIndex >= dgOrder.Rows.Count Then
                    dgOrder.Rows(dgOrder.Rows.Count - 1).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.Rows.Count - 1
                Else
                    dgOrder.Rows(nSelIndex).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = nSelIndex
                End If
            End If
        Else
            ' Only a fully paid line is refused (paid qty above 0 and equal to qty). A partly paid
            ' line can still be deleted.
            If DrTmp("odrdtlQtyPaid") > 0 AndAlso DrTmp("odrdtlQty") = DrTmp("odrdtlQtyPaid") Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), vbOKOnly)
                Return
            End If

            ' Any unsaved line in the grid blocks deleting a saved one, so the DelRow save never
            ' runs while local lines are pending.
            For ic As Integer = 0 To dgOrder.Rows.Count - 1
                If dgOrder.Rows(ic).Cells("odrdtlid").Value = 0 Then
                    dlgMsgBox.ShowMsg(Me, "Cannot Delete. Some item haven't send to kitchen. Please perform action.", vbOKOnly)
                    Return
                End If
            Next

            If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), vbOKCancel) = MsgBoxResult.Cancel Then Return

            ' Same bit-mask check as above, this time for the delete-after-send permission.
            If (mdConst.glUsrLevel And CInt(mdConst.enumUsrLevel.LevelCanDeleteItemAfterSend)) = 0 Then
                Dim fChk As New dlgCaptainPw
                fChk._nViewType = dlgCaptainPw.enumViewType.PermissionDeleteItemAfterSend
                If fChk.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    Return
                End If
            End If

            Dim lstData As New List(Of Integer)

            ' Unlike the unsaved path, this path collects ids only from the parent row downward.
            ' It stops at the first row of another combo group, so it relies on the group's rows
            ' directly following the parent.
            If DrTmp("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineCmbParent Then
                Dim nOdrDtlCmbGp As Integer

                nOdrDtlCmbGp = dgOrder.Rows(nSelIndex).Cells("odrdtlCmbGp").Value
                For icou As Integer = nSelIndex To dgOrder.RowCount - 1
                    If nOdrDtlCmbGp <> dgOrder.Rows(icou).Cells("odrdtlCmbGp").Value Then Exit For
                    lstData.Add(dgOrder.Rows(icou).Cells("odrdtlid").Value)
                Next
            Else
                lstData.Add(dgOrder.Rows(nSelIndex).Cells("odrdtlid").Value)
            End If


            ' Save("DelRow") receives the collected odrdtlid list. The selection is then restored
            ' with the same end-of-list rule as the unsaved path.
            Save("DelRow", lstData, Nothing, Nothing, True)

            If dgOrder.Rows.Count > 0 Then
                If nSelIndex >= dgOrder.Rows.Count Then
                    dgOrder.Rows(dgOrder.Rows.Count - 1).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.Rows.Count - 1
                Else
                    dgOrder.Rows(nSelIndex).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = nSelIndex
                End If
            End If
        End If

        ' Both delete paths end here, so the list view always reflects the new detail rows.
        LVRefresh()
    End Sub

    Private Sub btCash_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btCash.ClickButtonArea
        DoCash(mdConst.enumBillType.Non, False)
    End Sub

    Private Sub btInvoice_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btInvoice.ClickButtonArea
        DoCash(mdConst.enumBillType.Invoice, False)
    End Sub

    Private Sub btPaidDebitCard_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btPaidDebitCard.ClickButtonArea
        DoCash(mdConst.enumBillType.Non, True)
    End Sub

    ''' <summary>
    ''' Pays the current order. BillType picks the payment branch, and bUseDebitCard is passed on to
    ''' SaveCash. Any failed check or failed save returns before the member flag, VFD line and
    ''' logout timer are reset at the end.
    ''' </summary>
    Public Sub DoCash(ByVal BillType As mdConst.enumBillType, ByVal bUseDebitCard As Boolean)
        Dim bGrScIncl As Boolean
        Dim tStart As DateTime = Now
        ' When the cash drawer must be open, a cashier status of 0 or 1 stops the payment.
        If mdConst.gbMustOpenCash Then
            Dim nTmp As Integer
            nTmp = clsChrCtrl.GetCashierStatus("")
            If nTmp = 1 Or nTmp = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashNotYetOpen", ""), vbOKOnly)
                Return
            End If
        End If

        ' The captain is chosen before the save below, so the chosen name is on each detail row
        ' and on the header when they are stored.
        If Not SetCaptain() Then Return

        If _dtOdrDtl.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoItemToPay", ""), vbOKOnly)
            Return
        End If


        ' For a negative rounded total, NotAllow stops the payment, PromptWarning asks the user,
        ' and any other setting continues silently.
        If _decRoundAmount < 0 Then
            If _nNegativeTotalAmt = mdConst.enumNegativeTotalAmout.NotAllow Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "TotalAmountCannotLessThanZero", ""), vbOKOnly Or vbExclamation)
                Return
            ElseIf _nNegativeTotalAmt = mdConst.enumNegativeTotalAmout.PromptWarning Then
                If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "TotalAmountLessThanZeroDoYouWishToContinue", ""), vbYesNo Or vbQuestion) = vbNo Then
                    Return
                End If
            End If
        End If

        ' A cstid of 1 or less counts as no customer. IBPay, point redeem, invoice, debit card and
        ' deposit point all need one, so DoCust is opened, and the payment stops if there is still
        ' no customer afterwards.
        bGrScIncl = False
        If (_dtOdrHdr(0)("cstid") <= 1 AndAlso (BillType = mdConst.enumBillType.IBPay Or BillType = mdConst.enumBillType.PointRedeem Or _
                                                 BillType = mdConst.enumBillType.Invoice Or bUseDebitCard Or BillType = enumBillType.DepositPoint)) Then
            bGrScIncl = True
        End If

        If bGrScIncl = True Then
            DoCust()

            If (_dtOdrHdr(0)("cstid") <= 1) Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseInputCustomer", ""), vbOKOnly)
                Return
            End If
        End If


        ' When the key code equals this fixed value, the user is offered a percentage discount
        ' read from the registry value mCoinDiscount, with gdecSvcChgFee as its default. On OK it
        ' is added as an item discount and committed before the order is saved.
        If clsKeyCode.GetKeyCode() = "My8dQ3" Then
            Dim dec As New Decimal
            dec = mdVal(mdRegistry.mdRegGetLocalMachineString("mCoinDiscount", gdecSvcChgFee))
            If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "DoYouWishToAdd", "") + dec.ToString("##0.####") + mdTools.mdGetLangString("Global", "perDiscount", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok) Then

                Call InsertItemDiscount(enumDiscountType.Discount, False, dec)
                _dtOdrDtl.AcceptChanges()
                LVRefresh()
            End If

        End If
        tStart = Now
        ' The order is always saved before any payment branch. The elapsed milliseconds are
        ' written through LogException, and a failed save ends the payment.
        If Not Save("Order", Nothing, Nothing, Nothing, True) Then Return
        Dim tsTmp As TimeSpan
        tsTmp = Now - tStart
        clsCommon.LogException("Save Order TotalMilliseconds : " & tsTmp.TotalMilliseconds, Nothing)
        tStart = Now



        ' A header already marked finished after the save is not paid again.
        If _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then Return

        dgOrder.Invalidate()

        Dim lstSelhdrid As New List(Of Integer)
        Dim lstTotalAmt As New List(Of Decimal)

        ' Split bill is refused for orders using a member card scheme. When the customer point
        ' module is on, it is also refused for orders with a customer.
        If BillType = mdConst.enumBillType.SplitBill Then
            If mdVal(_dtOdrHdr(0)("odrhdrCstSchType")) <> 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "UseMemberCardCannotUsingSplitCash", ""), vbOKOnly)
                Return
            End If

            If (gModuleType And mdConst.enumModuleType.CustomerPoint) <> 0 Then
                If _dtOdrHdr.Rows(0)("cstid") > 1 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "UseMemberCardCannotUsingSplitCash", ""), vbOKOnly)
                    Return
                End If
            End If

            Dim frmSplitBill As New dlgSplitBillList
            frmSplitBill._nOdrHdrid = _dtOdrHdr.Rows(0)("odrhdrid")
            frmSplitBill._fOrder = Me
            frmSplitBill.Text = mdTools.mdGetLangString(Name, "SplitBillPayment", "")
            frmSplitBill._dtOdrHdr = _dtOdrHdr
            frmSplitBill._Type = dlgSplitBillList.enumFormType.PayCash
            frmSplitBill.ShowDialog(Me)
            ' The order is reloaded after the split dialog. A closed header disables the table
            ' (and opens table selection under auto takeaway). Otherwise the rest of the order is
            ' sent.
            DisplayDetail(frmSplitBill._nOdrHdrid, "", False)
            LVRefresh()

            If lbHdrClosed.Visible = True Then
                Call EnableTable(False)

                If mdConst.gbAutoTakeAway Then
                    btTableSel.PerformClick()
                End If
            Else
                Call Save("Send", Nothing, Nothing, Nothing, False)
            End If
        ElseIf BillType = mdConst.enumBillType.MultiTableBill Then
            If mdVal(_dtOdrHdr(0)("odrhdrCstSchType")) <> 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "UseMemberCardCannotUsingMultiTableCash", ""), vbOKOnly)
                Return
            End If

            If (gModuleType And mdConst.enumModuleType.CustomerPoint) <> 0 Then
                If _dtOdrHdr.Rows(0)("cstid") > 1 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "UseMemberCardCannotUsingMultiTableCash", ""), vbOKOnly)
                    Return
                End If
            End If

            ' An order from the e-order link with a ref id and no end flag cannot join a
            ' multi-table payment.
            If _dtOdrHdr.Rows(0)("odrhdrEodrRefid") IsNot DBNull.Value AndAlso _
                _dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso _
                _dtOdrHdr.Rows(0)("odrhdrEodrEnd") = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "FromEOrderCannotUsingMultiTableCash", ""), vbOKOnly)
                Return
            End If

            Dim fMultiTbl As New frmOrder_TableCreate
            fMultiTbl._bCreate = False
            fMultiTbl._TableSelType = frmOrder_TableCreate.enumTableSelType.TypeMultiTableCash
            fMultiTbl._szTableNum = _dtOdrHdr.Rows(0)("odrhdrOrderNo")

            clsShare.MaximizedWindow(fMultiTbl)
            ' On OK, the chosen header ids are passed to GetGrpID and then paid together by
            ' subSaveMultiTbl. On success the local tables are cleared and the table is disabled,
            ' because this order no longer stands alone.
            If fMultiTbl.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                clsPrintShare.GetGrpID(fMultiTbl._lstSelhdrid)
                If Not subSaveMultiTbl(fMultiTbl._lstSelhdrid) Then Return

                _dtOdrDtl.Clear()
                _dtOdrHdr.Clear()
                _dtOdrDtlRowVer.Clear()
                Call EnableTable(False)
                LVRefresh()
                If lbHdrClosed.Visible = True Then
                    Call EnableTable(False)

                End If
            End If
        ElseIf BillType = mdConst.enumBillType.IBPay OrElse BillType = mdConst.enumBillType.PointRedeem Then
            Dim bRet As Boolean
            Dim enCstSchType As mdConst.enumTCstSchType

            ' For IBPay, the scheme type is switched to IBPay and saved first, but only if the
            ' header already has an id. The previous type is kept so it can be restored if payment
            ' fails.
            If BillType = mdConst.enumBillType.IBPay Then
                enCstSchType = _dtOdrHdr(0)("odrhdrCstSchType")
                _dtOdrHdr(0)("odrhdrCstSchType") = mdConst.enumTCstSchType.IBPay
                If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
                    If Not Save("Order", Nothing, Nothing, Nothing, True) Then Return
                End If
                LVRefresh()
                Me.Refresh()
            End If

            Dim nChgAmt As Decimal

            bRet = SaveCash(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, nChgAmt, bUseDebitCard, BillType)

            ' When an IBPay payment fails, the old scheme type is put back. Each IBPay discount
            ' line is then deleted through its own DelRow save, and the order is saved again.
            If bRet = False Then
                If BillType = mdConst.enumBillType.IBPay Then
                    _dtOdrHdr(0)("odrhdrCstSchType") = enCstSchType

                    For icou As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                        Dim lstData As New List(Of Integer)

                        If _dtOdrDtl.Rows(icou)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineIBPayDiscount Then
                            lstData.Add(_dtOdrDtl.Rows(icou)("odrdtlid"))
                        End If
                        If lstData.Count > 0 Then
                            Save("DelRow", lstData, Nothing, Nothing, False)
                        End If
                    Next


                    If Not Save("Order", Nothing, Nothing, Nothing, True) Then Return
                    LVRefresh()
                End If
            End If

        ElseIf BillType = mdConst.enumBillType.Invoice Then
            Dim lstNewData As New List(Of Integer)
            Dim Amount As Decimal
            ' GetGrpID fills lstNewData with the group ids for this header. SaveInvoice then works
            ' on the shared tables and returns the amount in Amount.
            clsPrintShare.GetGrpID(_dtOdrHdr.Rows(0)("odrhdrid"), lstNewData)

            If Not SaveInvoice(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, Amount) Then Return


        ElseIf BillType = mdConst.enumBillType.DepositPoint Then
            Dim nChgAmt As Decimal
            Dim bRet As Boolean

            ' Deposit point goes through the same SaveCash as plain cash, with its own bill type.
            bRet = SaveCash(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, nChgAmt, bUseDebitCard, BillType)

            If bRet Then


            End If
        Else
            Dim lstData As New List(Of Integer)
            ' GetGrpID lists every header grouped with this one. With a single header, SaveCash
            ' pays it alone with bill type Non. With more than one, they are paid together through
            ' subSaveMultiTbl, and the local tables are cleared as in the multi-table path.
            clsPrintShare.GetGrpID(_dtOdrHdr.Rows(0)("odrhdrid"), lstData)

            If lstData.Count = 1 Then
                Dim nChgAmt As Decimal
                Dim bRet As Boolean

                bRet = SaveCash(Me, _dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, _dtTrnHdr, nChgAmt, bUseDebitCard, mdConst.enumBillType.Non)
                If bRet Then


                End If
            Else
                If Not subSaveMultiTbl(lstData) Then Return

                _dtOdrDtl.Clear()
                _dtOdrHdr.Clear()
                _dtOdrDtlRowVer.Clear()
                Call EnableTable(False)
                LVRefresh()
                If lbHdrClosed.Visible = True Then
                    Call EnableTable(False)

                End If
            End If
        End If

        '*** Timer Logout (login) ***
        _bIsMember = False
        ' Only payments that reached this point clear the member flag and the VFD's second line.
        ' When auto logout is on, the logout timer is restarted from zero.
        If mdMain._gcVFD IsNot Nothing Then mdMain._gcVFD.MsgLine2 = ""

        If mdConst.gnAutoLogoutInterval > 0 Then
            tmLogout.Stop()
            tmLogout.Start()
        End If
        '*** Timer Logout (login) ***
    End Sub
#End Region

    ''' <summary>
    ''' Picks the bill user according to gnMustEnterCaptain: 1 is by password, 2 is from the
    ''' SalesPerson list in TRefVal, 3 is from the active VUser names except Admin, and 4 is by card
    ''' number. Any other value returns True and changes nothing. It returns False on a cancelled
    ''' dialog or a failed mode-3 query. Otherwise the name is written to each odrdtlCreateUser and
    ''' to the header's BillUserName.
    ''' </summary>
    Public Function SetCaptain() As Boolean
        If mdConst.gnMustEnterCaptain = 1 Then
            Dim fChk As dlgCaptainPw
            fChk = New dlgCaptainPw
            fChk._nViewType = dlgCaptainPw.enumViewType.CaptainByPassword

            If fChk.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                For iCou As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                    _dtOdrDtl.Rows(iCou)("odrdtlCreateUser") = fChk._szUserName
                Next
                _dtOdrHdr.Rows(0)("BillUserName") = fChk._szUserName
            Else
                Return False
            End If
        ElseIf mdConst.gnMustEnterCaptain = 2 Then
            Dim dtTmp As New DataTable
            Dim szSqlstring As String = " select refvalid,refvalValue from TRefVal where refvalName=N'SalesPerson' order by  refvalValue "

            ' In mode 2 a query failure shows the message and then throws "Save Fail", so the
            ' caller gets an exception rather than False. The wait cursor is cleared in Finally on
            ' both paths.
            Using SQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                Try
                    mdUtil.mdWait(True)
                    SQLConn.FillData(szSqlstring, dtTmp, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    Throw New Exception("Save Fail", ex)
                Finally
                    mdUtil.mdWait(False)
                End Try
            End Using



            Dim lstData As New List(Of String)
            For i As Integer = 0 To dtTmp.Rows.Count - 1
                lstData.Add(dtTmp.Rows(i)("refvalValue"))
            Next

            Dim fVoid As New dlgVoidReason
            Dim szBillUserName As String
            fVoid._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            fVoid._lstData = lstData

            If fVoid.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If

            szBillUserName = fVoid._strRet

            For iCou As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(iCou)("odrdtlCreateUser") = szBillUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szBillUserName
        ElseIf mdConst.gnMustEnterCaptain = 3 Then
            Dim dtTmp As New DataTable
            Dim szSqlstring As String = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"
            Dim bRet As Boolean

            bRet = mdSqlComm.mdSQLFillData(szSqlstring, dtTmp, Nothing)
            If bRet = False Then Return False

            Dim lstData As New List(Of String)
            For i As Integer = 0 To dtTmp.Rows.Count - 1
                lstData.Add(dtTmp.Rows(i)("usrName"))
            Next

            Dim fVoid As New dlgVoidReason
            Dim szBillUserName As String
            fVoid._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            fVoid._lstData = lstData
            szBillUserName = fVoid._strRet
            ' Mode 3 reuses a BillUserName already on the header and only shows the picker when
            ' that name is empty. So once a name is chosen, later payments of the same order keep
            ' it without asking.
            szBillUserName = _dtOdrHdr.Rows(0)("BillUserName")

            If szBillUserName = "" Then
                If fVoid.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return False
                szBillUserName = fVoid._strRet
            End If

            For iCou As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                _dtOdrDtl.Rows(iCou)("odrdtlCreateUser") = szBillUserName
            Next
            _dtOdrHdr.Rows(0)("BillUserName") = szBillUserName
        ElseIf mdConst.gnMustEnterCaptain = 4 Then
            Dim fChk As dlgCaptainPw
            fChk = New dlgCaptainPw
            fChk._nViewType = dlgCaptainPw.enumViewType.CaptainByCardNumber

            If fChk.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                For iCou As Integer = 0 To _dtOdrDtl.Rows.Count - 1
                    _dtOdrDtl.Rows(iCou)("odrdtlCreateUser") = fChk._szUserName
                Next
                _dtOdrHdr.Rows(0)("BillUserName") = fChk._szUserName
            Else
                Return False
            End If
        End If
        ' Reached by every mode that was not cancelled, and by modes outside 1 to 4.
        Return True
    End Function


End Class
