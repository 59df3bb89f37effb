' Handles the touch retail form's button clicks and the unit picker. All of them act on the order
' grid dgOrder and its backing tables _dtOdrDtl (lines) and _dtOdrHdr (header, row 0). Handlers
' that change an order line usually check for a selected row and call CheckReadOnlyRow first, then
' gate on kitchen-send state, user level bits in glUsrLevel and paid quantity. They end with
' LVRefresh so the display follows the change. Heavier work is handed to DoEditQty, DoEditPrice,
' DoCash and the popup menu. Deletions call AcceptChanges right after Delete, so removed lines
' leave the table at once before the grid selection is restored.
Imports System.Windows.Forms
Imports CtrlLlsen
Imports System.Runtime.InteropServices

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the cashier switch row nRow to the item's base unit or one of its active alternate
    ''' units for branch gnBchid. It copies the chosen unit's name, rate and price into the grid
    ''' cells.
    ''' </summary>
    Private Sub DoEditUom(ByVal stoitmid As Integer, ByVal nRow As Integer)

        Dim dlg As dlgVoidReason
        Dim szSQL As String
        Dim dtTmp As DataTable
        Dim afItems() As DataRow
        Dim arrLst As List(Of String)
        Dim j As Integer, sz As String
        Dim szTmp As String

        ' An item id of 0 gives no units to choose from, so the method returns without querying.
        If stoitmid = 0 Then Return

        If CheckReadOnlyRow() = True Then Return

        szSQL = ""
        dtTmp = New DataTable

        ' The base unit row forces a rate of 1 so its columns line up with the uom rows under
        ' UNION. UNION also drops rows that match in all ten columns. The id and branch are
        ' numbers concatenated into the text, so they need no quoting.
        szSQL += " Select unitName, CAST(1 as float) as 'stoitmuomRate',stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4, stoitmBarCode from VStoItmAcc where stoitmActive=1 and stoitmid=" + CStr(stoitmid) + " and bchid=" & gnBchid.ToString & " " & vbNewLine
        szSQL += " UNION " & vbNewLine
        szSQL += " Select unitName, stoitmuomRate,stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4, stoitmBarCode from VStoItmUom where stoitmuomActive=1 and stoitmid=" + CStr(stoitmid) + " and bchid=" & gnBchid.ToString & ";  " & vbNewLine

        mdSqlComm.mdSQLFillData(szSQL, dtTmp, Nothing)

        ' Unit names fill the picker in query order. dtTmp is kept so the picked name can be
        ' mapped back to its rate, price and barcode.
        arrLst = New List(Of String)
        For j = 0 To dtTmp.Rows.Count - 1
            arrLst.Add(dtTmp.Rows(j).Item("unitName"))
        Next

        dlg = New dlgVoidReason
        ' The reason dialog is reused in this list mode as a plain picker; _strRet returns the
        ' selected text.
        dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
        dlg._lstData = arrLst
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            sz = dlg._strRet
            ' Single quotes are doubled for DataTable filter syntax, e.g. a unit named Bag's
            ' becomes unitName='Bag''s'. If two rows share a name, only the first match is
            ' applied.
            afItems = dtTmp.Select("unitName='" & sz.Replace("'", "''") & "'")

            With dgOrder.Rows(nRow)
                .Cells("odrdtlUnitName").Value = afItems(0).Item("unitName")
                .Cells("odrdtlUomRate").Value = afItems(0).Item("stoitmuomRate")
                ' The price is taken straight from the unit's stored stoitmPrice rather than
                ' scaled by the rate.
                .Cells("odrdtlPrice").Value = afItems(0).Item("stoitmPrice")
                ' The barcode cell is written only when this registry value is anything other than
                ' "0"; a missing value reads as "0".
                szTmp = mdRegistry.mdRegGetLocalMachineString("RetailGridColumnShowBarcode", "0")
                If szTmp = "0" Then

                Else
                    .Cells("Barcode").Value = afItems(0).Item("stoitmBarCode")
                End If
            End With
            LVRefresh()

        End If

    End Sub

    ''' <summary>
    ''' Stores the splitter position in the registry so the layout is restored later, then resizes
    ''' both button arrays to the new panel widths. Moves while _bInit is False are ignored, so
    ''' setup-time resizing is not saved.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        Dim sz As String
        If _bInit = False Then Exit Sub

        If _bInit = False Then Exit Sub
        ' SplitterDistance is an Integer, converted implicitly to String for the registry call.
        sz = SplitContainer1.SplitterDistance
        mdRegistry.mdRegSetString("TouchRetailSplitWidth", sz)

        ctlBtnAryCat.ResizeBtn()
        ctlBtnAryItm.ResizeBtn()
    End Sub

    Private Sub btFind_Click(sender As Object, e As EventArgs) Handles btFind.ClickButtonArea
        Dim dlg As dlgStoItmSch

        dlg = New dlgStoItmSch
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Adds the item by the id returned from the search dialog, with no barcode and zero
            ' price and weight.
            MnItmSel(dlg._stoitmid, "", False, 0, 0, False)
        End If
    End Sub

    Private Sub btOpenItem_Click(sender As Object, e As EventArgs) Handles btOpenItem.ClickButtonArea
        DoOpenItem()
    End Sub

    Private Sub btAddDiscount_ClickButtonArea(Sender As Object, e As EventArgs) Handles btAddDiscount.ClickButtonArea
        ' An empty order has nothing to discount.
        If dgOrder.RowCount = 0 Then Exit Sub

        If CheckReadOnlyRow() = True Then Exit Sub
        ' _bUseDiscountButton chooses between the discount popup anchored to the pressed button
        ' and a direct price override.
        If _bUseDiscountButton = True Then
            _PopupMenu.Run(Me, CType(Sender, CButtonLib.CButton), dlgPopupMain.enumPopupType.TypeDiscount)
        Else
            DoPriceOverride()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the typed code as a barcode. If nothing matches, the code is tried as a flag code
    ''' that carries weight and price, and the extracted item code is looked up instead. "No Item"
    ''' is shown when both attempts fail.
    ''' </summary>
    Private Sub btFormReturn_Click(sender As Object, e As EventArgs) Handles btFormReturn.Click
        Dim szErr As String, szFlagCode As String

        szErr = ""
        If txtBarcode.Text.Trim = "" Then Exit Sub

        szFlagCode = ""
        ' MnItmSel returns Nothing when no item is found for the code.
        If MnItmSel(0, txtBarcode.Text.Trim, False, 0, 0, False) Is Nothing Then
            Dim decWeight As Decimal, decPrice As Decimal
            If IsFlagCode(txtBarcode.Text.Trim, decWeight, decPrice, szFlagCode) = True Then
                If MnItmSel(0, szFlagCode, True, decPrice, decWeight, True) Is Nothing Then
                    lbBarcodeError.Text = "No Item"
                End If
            Else
                lbBarcodeError.Text = "No Item"
            End If
        End If
        ' Cleared on every path, so the next scan starts from an empty box.
        txtBarcode.Text = ""
    End Sub

    Private Sub btOpenDrawer_ClickButtonArea(Sender As Object, e As EventArgs) Handles btOpenDrawer.ClickButtonArea

        ' When the setting is on, the password dialog must return OK before anything is printed or
        ' logged.
        If gbOpenDrawerNeedPermission = True Then
            Dim dlg As dlgCaptainPw
            dlg = New dlgCaptainPw
            dlg._nViewType = dlgCaptainPw.enumViewType.PermissionOpenDrawer
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        End If

        ' Sends an empty print job, then writes a LogOpenDrawer entry to the database log.
        clsPrintDoc.PrintEmpty()
        clsDBExec.DoDBLog(enumDBLog.LogOpenDrawer, "", 0)
    End Sub

    ''' <summary>
    ''' Removes the selected line, or its whole set when the line is a set parent. Unsaved lines go
    ''' at once. Saved lines must pass the kitchen-send, paid and confirmation checks.
    ''' </summary>
    Private Sub btDelRow_ClickButtonArea(Sender As Object, e As EventArgs) Handles btDelRow.ClickButtonArea
        Dim nRowIndex As Integer, dr As DataRow
        Dim bCannotDelete As Boolean
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub

        If CheckReadOnlyRow() = True Then Exit Sub

        nRowIndex = dgOrder.SelectedRows(0).Index
        bCannotDelete = False
        dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
        ' Set child lines cannot be removed on their own. Deleting the parent line removes its
        ' group.
        If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Then

            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub

        End If

        ' Lines whose odrdtlid cell is 0 are deleted at once, with no permission, paid or
        ' confirmation checks.
        If dgOrder.Rows(nRowIndex).Cells("odrdtlid").Value = 0 Then
            'WFS 2375
            'delete directly
            If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
                Dim nCmbGp As Integer

                ' Rows that share odrdtlCmbGp with the parent form one set.
                nCmbGp = CInt(dgOrder.Rows(nRowIndex).Cells("odrdtlCmbGp").Value)

                ' Walks backwards so each delete does not shift rows that are still to be
                ' checked. Every row in the same combo group is removed, wherever it sits in the
                ' grid.
                For n As Integer = dgOrder.RowCount - 1 To 0 Step -1

                    If nCmbGp = dgOrder.Rows(n).Cells("odrdtlCmbGp").Value Then
                        CType(dgOrder.Rows(n).DataBoundItem, DataRowView).Row.Delete()
                    End If

                Next

            Else
                CType(dgOrder.Rows(nRowIndex).DataBoundItem, DataRowView).Row.Delete()
            End If
            ' AcceptChanges drops the deleted rows from the table, so the grid row count below is
            ' already the new one.
            _dtOdrDtl.AcceptChanges()
            If dgOrder.Rows.Count > 0 Then
                ' If the deleted line was last, e.g. row 4 of 5, the grid now holds rows 0-3 and
                ' row 3 is selected. Otherwise the row that slid into nRowIndex is selected.
                If nRowIndex >= dgOrder.Rows.Count Then
                    dgOrder.Rows(dgOrder.Rows.Count - 1).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.Rows.Count - 1
                Else
                    dgOrder.Rows(nRowIndex).Selected = True
                    dgOrder.FirstDisplayedScrollingRowIndex = nRowIndex
                End If
            Else
                ' An order emptied by the delete is reset through DoClear.
                DoClear()
            End If
            LVRefresh()

            Exit Sub
        End If

        ' AndAlso binds tighter than Or, so this reads odrdtlid = 0 Or (pnthdrid = 0 AndAlso not
        ' odrdtlKtnEnd). In this branch only open item lines with pnthdrid 0 still need the
        ' delete-after-send right. Every other line needs it in the Else branch.
        If dr.Item("odrdtlid") = 0 Or _
            dr.Item("pnthdrid") = 0 AndAlso dr.Item("odrdtlKtnEnd") = False Then

            If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem AndAlso dr.Item("pnthdrid") = 0 Then
                ' glUsrLevel is a bit mask, and a zero result means the user lacks the
                ' LevelCanDeleteItemAfterSend bit.
                If (glUsrLevel And enumUsrLevel.LevelCanDeleteItemAfterSend) = 0 Then
                    bCannotDelete = True
                End If
            End If
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanDeleteItemAfterSend) = 0 Then
                bCannotDelete = True
            End If
        End If

        If bCannotDelete = True Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotDeleteItemBecauseAlreadySendToKitchen", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Any paid quantity blocks deletion, even for users with the delete-after-send right.
        If dr.Item("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.OkCancel) _
            = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Dim lstDel As List(Of Integer)

        lstDel = New List(Of Integer)
        ' For saved lines, ids are collected from nRowIndex downward only while the group number
        ' matches. The scan stops at the first row of another group.
        If dr.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            Dim nCmbGp As Integer

            nCmbGp = CInt(dgOrder.Rows(nRowIndex).Cells("odrdtlCmbGp").Value)

            For n As Integer = nRowIndex To dgOrder.RowCount - 1

                If nCmbGp = dgOrder.Rows(n).Cells("odrdtlCmbGp").Value Then
                    lstDel.Add(CInt(dgOrder.Rows(n).Cells("odrdtlid").Value))
                Else
                    Exit For
                End If

            Next

        Else
            lstDel.Add(CInt(dgOrder.Rows(nRowIndex).Cells("odrdtlid").Value))
        End If
        ' Ids are gathered before any Delete, so removing rows does not shift the grid indexes
        ' still being read. Select on odrdtlid removes every table row carrying that id.
        For Each nId As Integer In lstDel
            For Each drDel As DataRow In _dtOdrDtl.Select("odrdtlid=" & nId)
                drDel.Delete()
            Next
        Next
        _dtOdrDtl.AcceptChanges()

        If dgOrder.Rows.Count > 0 Then
            If nRowIndex >= dgOrder.Rows.Count Then
                dgOrder.Rows(dgOrder.Rows.Count - 1).Selected = True
                dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.Rows.Count - 1
            Else
                dgOrder.Rows(nRowIndex).Selected = True
                dgOrder.FirstDisplayedScrollingRowIndex = nRowIndex
            End If
        End If

        ' Deleting the last line resets the form.
        If dgOrder.Rows.Count = 0 Then DoClear()

        LVRefresh()

    End Sub

    Private Sub btExit_Click(sender As Object, e As EventArgs) Handles btExit.ClickButtonArea

        ' Leaving is blocked while any detail row remains on the order.
        If _dtOdrDtl.Rows.Count > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemNotYetPayment", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If _gfDualScreen IsNot Nothing Then _gfDualScreen.ShowFullPic(True)

        ' The form is hidden, not closed, and the login form is brought back through DoVisible.
        CType(fMain, frmOrder_Login).DoVisible()
        Me.Visible = False
    End Sub

    Private Sub btQty_Click(sender As Object, e As EventArgs) Handles btQty.ClickButtonArea
        Dim dr As DataRow

        If dgOrder.SelectedRows.Count = 0 Then Exit Sub

        ' With AdvancePromotion on in gModuleType, quantity editing works only when
        ' gbCombineOrderItem is set. Otherwise the button does nothing.
        If (gModuleType And enumModuleType.AdvancePromotion) <> 0 Then
            If gbCombineOrderItem = False Then
                Exit Sub
            End If
        End If

        If CheckReadOnlyRow() = True Then Exit Sub
        ' Discount lines change their amount through the discount button, not through quantity.
        If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineDiscount Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "PleaseUseDiscountButton", "Please Use Discount Button."), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim dlg As New dlgOrder_Qty
        dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        dlg.txtQty.Text = dr.Item("odrdtlQty")
        dlg._Type = dlgOrder_Qty.enumFormType.FormQty

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Passes the typed quantity with False as the second argument, where the X1-X3 buttons
        ' pass True.
        DoEditQty(mdUtil.mdVal(dlg.txtQty.Text), False, 0, CInt(dgOrder.SelectedRows(0).Index))


    End Sub

    Private Sub btCash_ClickButtonArea(Sender As Object, e As EventArgs) Handles btCash.ClickButtonArea
        ' The second DoCash argument is False here and True for the invoice button; the bill type
        ' is Non for both.
        DoCash(enumBillType.Non, False)
    End Sub

    Private Sub btInvoice_Click(sender As Object, e As EventArgs) Handles btInvoice.ClickButtonArea
        DoCash(enumBillType.Non, True)
    End Sub

    Private Sub btCstDlg_ClickButtonArea(sender As Object, e As EventArgs) Handles btCstDlg.ClickButtonArea
        Dim dlg As dlgOrderCst
        Dim szName As String

        dlg = New dlgOrderCst
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        szName = dlg._szCstName
        ' Appends the balance with at most one decimal, e.g. 12.54 gives " - Bal. : 12.5".
        If (gModuleType And enumModuleType.CustomerPoint) <> 0 AndAlso dlg._decBalanceAmt > 0 Then
            szName += " - Bal. : " & Format(dlg._decBalanceAmt, "##0.#")
        End If

        ' For either of two fixed key codes, a zero balance shows a no-credit warning. The
        ' customer is still assigned below.
        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
            If dlg._decBalanceAmt = 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CustomerNoCredit", ""), MsgBoxStyle.OkOnly)
            End If
        End If

        ' The chosen customer is stored on header row 0, which every order keeps.
        _dtOdrHdr.Rows(0).Item("cstid") = dlg._id
        _dtOdrHdr.Rows(0).Item("cstDispName") = szName

        If (gModuleType And enumModuleType.MemberPromotion) <> 0 Then
            ' A customer counts as a member only with a non-blank card number and an id above 0.
            ' Member promotion is then re-run with the new flag.
            If dlg._szCardNum.Trim <> "" AndAlso dlg._id > 0 Then
                _bIsMember = True
            Else
                _bIsMember = False
            End If
            DoMemberPromotion()
        End If
        LVRefresh()

    End Sub

    Private Sub btCstList_ClickButtonArea(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btCstList.ClickButtonArea
        DoCust()
    End Sub

    Private Sub btFinance_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btFinance.ClickButtonArea
        _PopupMenu.Run(Me, CType(Sender, CButtonLib.CButton), dlgPopupMain.enumPopupType.TypeFinance)
    End Sub

    Private Sub btMore_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btMore.ClickButtonArea
        _PopupMenu.Run(Me, CType(Sender, CButtonLib.CButton), dlgPopupMain.enumPopupType.TypeOther)
    End Sub

    Private Sub btRpt_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btRpt.ClickButtonArea
        _PopupMenu.Run(Me, CType(Sender, CButtonLib.CButton), dlgPopupMain.enumPopupType.TypeRpt)
    End Sub

    Private Sub btDepositInvoice_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btDepositInvoice.ClickButtonArea
        DoNewDeposit()
    End Sub

    Private Sub btDepositList_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btDepositList.ClickButtonArea
        DoDepositList()
    End Sub

    Private Sub btQtyX1_Click(sender As Object, e As EventArgs) Handles btQtyX1.Click
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        ' The X buttons pass a fixed quantity with True as the second argument to DoEditQty.
        DoEditQty(1, True, 0, dgOrder.SelectedRows(0).Index)
    End Sub

    Private Sub btQtyX2_Click(sender As Object, e As EventArgs) Handles btQtyX2.Click
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        DoEditQty(2, True, 0, dgOrder.SelectedRows(0).Index)
    End Sub

    Private Sub btQtyX3_Click(sender As Object, e As EventArgs) Handles btQtyX3.Click
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        DoEditQty(3, True, 0, dgOrder.SelectedRows(0).Index)
    End Sub

    Private Sub btDtlDn_Click(sender As Object, e As EventArgs) Handles btDtlDn.Click
        ' FirstDisplayedScrollingRowIndex is -1 when no row is shown, so there is nothing to
        ' scroll.
        If dgOrder.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        ' Pages down by one screen of fully shown rows. For example, with first row 10, 8 rows
        ' shown and 20 rows in total, the view moves to 18. The next press stops because 18 + 8 >=
        ' 20.
        If dgOrder.FirstDisplayedScrollingRowIndex + dgOrder.DisplayedRowCount(False) >= dgOrder.RowCount Then Exit Sub

        dgOrder.FirstDisplayedScrollingRowIndex += dgOrder.DisplayedRowCount(False)
    End Sub

    Private Sub btDtlUp_Click(sender As Object, e As EventArgs) Handles btDtlUp.Click
        If dgOrder.FirstDisplayedScrollingRowIndex = -1 Then Exit Sub

        ' Within one page of the top, e.g. first row 5 with 8 shown, the view snaps to row 0
        ' instead of going negative.
        If dgOrder.FirstDisplayedScrollingRowIndex < dgOrder.DisplayedRowCount(False) Then
            dgOrder.FirstDisplayedScrollingRowIndex = 0
            Exit Sub
        End If

        If dgOrder.FirstDisplayedScrollingRowIndex - dgOrder.DisplayedRowCount(False) < 0 Then Exit Sub

        dgOrder.FirstDisplayedScrollingRowIndex -= dgOrder.DisplayedRowCount(False)
    End Sub

    Private Sub btEdit_Click(sender As Object, e As EventArgs) Handles btEdit.ClickButtonArea
        Dim dlg As dlgOrder_Price
        Dim dr As DataRow

        If dgOrder.SelectedRows.Count = 0 Then Exit Sub

        If CheckReadOnlyRow() = True Then Exit Sub

        dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        ' Uses the same kitchen-send test as delete, but with the edit right. There is no open
        ' item exception here.
        If dr.Item("odrdtlid") = 0 Or _
             dr.Item("pnthdrid") = 0 AndAlso dr.Item("odrdtlKtnEnd") = False Then
            'go further

        Else
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then
                Dim sz As String
                sz = mdTools.mdGetLangString("Global", "CannotEditItemBecauseAlreadySendToKitchen", "")
                dlgMsgBox.ShowMsg(Me, sz, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

        End If

        ' Lines with any paid quantity cannot have their price edited.
        If dr.Item("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        dlg = New dlgOrder_Price
        dlg._bEdit = True
        dlg._bReadOnly = False
        dlg._szItmName = dgOrder.SelectedRows(0).Cells("odrdtlDesp1").Value
        dlg._nItmId = dgOrder.SelectedRows(0).Cells("stoitmid").Value
        dlg._decQty = dgOrder.SelectedRows(0).Cells("odrdtlQty").Value
        dlg._decPrice = dgOrder.SelectedRows(0).Cells("odrdtlPrice").Value

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Passes the dialog's original price together with the typed price text converted by
            ' mdVal.
            DoEditPrice(CDec(dlg._decPrice), mdUtil.mdVal(dlg.txtPrice.Text), CInt(dgOrder.SelectedRows(0).Index))
        End If

    End Sub

    Private Sub btHoldBill_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btHoldBill.ClickButtonArea
        DoHoldBill()
    End Sub

    Private Sub btReleaseBill_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btReleaseBill.ClickButtonArea
        DoReleaseBill()
    End Sub

    Private Sub btKnockOff_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btKnockOff.ClickButtonArea
        DoKnockOffInv()
    End Sub

    ''' <summary>
    ''' Opens the point balance dialog, preset with the order's customer when the header holds one.
    ''' Nothing is read back from the dialog.
    ''' </summary>
    Public Sub DoCustPointCheckBalance()
        Dim dlg As dlgCustPoint_ChkBal

        dlg = New dlgCustPoint_ChkBal
        If _dtOdrHdr.Rows(0).Item("cstid") IsNot System.DBNull.Value Then
            dlg._nCstid = _dtOdrHdr.Rows(0).Item("cstid")
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub


    End Sub

    ''' <summary>
    ''' Pairs a function key name with the button it triggers.
    ''' </summary>
    Private Class clsShortcutKey
        Public szFKey As String
        Public btnButton As Button
    End Class

End Class
