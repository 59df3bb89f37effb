' Handles order-line edits and related actions for the retail point-of-sale main form: a text
' summary of the selected order line, cancelling every line, opening or listing deposits, opening
' the cash drawer, and applying price overrides or discounts. The methods share the form's order
' tables (_dtOdrHdr, _dtOdrDtl) and the row selected in dgOrder. Permission checks test bits of
' the user level mask glUsrLevel before any change is made. The discount button sends control to
' DoPriceOverride or DoDiscountSelection, depending on the key code, the startup type and
' _bUseDiscountButton. Both write straight into the selected DataRow, commit with AcceptChanges
' and redraw through LVRefresh.
Imports CtrlLlsen.clsCommon
Imports CtrlLock.clsCommon
Imports SecuGen.FDxSDKPro.Windows
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.Parameters
Imports System.Data.OleDb
Imports System.Data.DataRowExtensions
Imports Newtonsoft.Json
Imports System.Printing
Imports System.Linq
Imports DevExpress.XtraReports.UI
Imports mPos.clsProperty
Imports mPos.clsCombo
Imports mPos.clsMrgAge
Imports mPayment
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports CtrlLlsen
Imports RockeyMyKad
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.HttpUtility
Imports mySTPayLib
Imports Microsoft.AspNet.SignalR.Client
Imports mPos.mConstantLib
Imports mdConst

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Refresh Currently Display Item Header"
    ''' <summary>
    ''' Builds a multi-line description of the selected order line: description, quantity (plus paid
    ''' quantity when nonzero), price with an optional Desp3 prefix, department time when set, a
    ''' TakeAway marker and decoded properties. It returns at once when no row is selected.
    ''' </summary>
    Private Sub RefreshHeader()
        Dim drt As DataRow
        If dgOrder.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        drt = CType(dgOrder.SelectedRows(0).DataBoundItem(), DataRowView).Row
        With drt
            Dim sz As String = ""
            sz += .Item("odrdtlDesp1") & vbCrLf
            ' The "##0.#" format keeps at most one decimal, so 3 shows as "3" and 2.55 rounds to
            ' "2.6".
            sz += "Qty: " & CDec(.Item("odrdtlQty")).ToString("##0.#")
            If .Item("odrdtlQtyPaid") <> 0 Then
                sz += " : Qty Paid: " & CDec(.Item("odrdtlQtyPaid")).ToString("##0.#")
            End If
            sz &= vbCrLf
            sz &= "Item price: "
            If .Item("odrdtlDesp3") <> "" Then
                sz += .Item("odrdtlDesp3") + " : "
            End If
            sz += CDec(.Item("odrdtlPrice")).ToString(gszCurrencyFormat) & vbCrLf
            If Not IsDBNull(.Item("odrdtlKtnTime")) Then
                sz += "Dept. time: " & CDate(.Item("odrdtlKtnTime")).ToString("HH:mm:ss") & vbCrLf
            End If
            If CBool(.Item("odrdtlTakeAway")) Then
                ' The TakeAway marker is added only for the Non, POS_Barcode and POS_Rtl_PLU
                ' startup types, even when the row is flagged take-away.
                If gStartUpType = enumStartUpType.Non Or gStartUpType = enumStartUpType.POS_Barcode OrElse gStartUpType = enumStartUpType.POS_Rtl_PLU Then
                    sz &= "TakeAway" & vbCrLf
                End If
            End If
            If .Item("odrdtlDesp2") <> "" Then
                sz += "Property: " + PropCodeToView(.Item("odrdtlDesp2"), enumPropListType.Comma) & vbCrLf
            End If
        End With

    End Sub
#End Region
    ''' <summary>
    ''' Cancels the whole order after four checks in this order: lines exist, the user has the
    ''' delete-all permission bit, no line has a paid quantity, and the user confirms. A saved order
    ''' is cancelled through the database; an unsaved one is only cleared in memory.
    ''' </summary>
    Public Sub DoCancelAll()
        Dim bOK As Boolean
        Dim szErrMsg As String = ""
        Dim drt As DataRow


        If _dtOdrDtl.Rows.Count = 0 Then Exit Sub

        If (glUsrLevel And enumUsrLevel.LevelCanDeleteAllItemAfterSend) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotDeleteItemBecauseAlreadySendToKitchen", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Cannot cancel if it's already paid even own password also
        For Each drt In _dtOdrDtl.Rows
            ' A single line with a paid quantity above zero blocks the whole cancel, whatever the
            ' user's permissions.
            If drt.Item("odrdtlQtyPaid") > 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "SomeItemAlreadyPaid", "Some Item Already Paid"), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        Next

        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "AreYouSureToCancelAllItem", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        ' A positive header id means the order already exists in the database, so CancelTable gets
        ' the header, the detail rows and their row versions. Otherwise clearing the local detail
        ' table is enough.
        If _dtOdrHdr.Rows(0).Item("odrhdrid") > 0 Then

            bOK = clsDBExec.CancelTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, glUsrName, szErrMsg, Environment.MachineName, 0)
            ' Any failure from CancelTable shows the already-paid message, whatever text was
            ' returned in szErrMsg.
            If Not bOK Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            End If
        Else
            _dtOdrDtl.Rows.Clear()
        End If
        ' Item images and the list are reset in both branches, so the display matches the
        ' now-empty or cancelled order.
        imgStoItem.Images.Clear()

        LVRefresh()
    End Sub

    ''' <summary>
    ''' Opens the deposit entry dialog. When gbMustOpenCash is set, a cashier status of 0 or 1
    ''' blocks the deposit.
    ''' </summary>
    Public Sub DoNewDeposit()
        Dim dt As DataTable
        Dim ds As DataSet
        Dim rtn As Int32

        If gbMustOpenCash Then
            rtn = clsChrCtrl.GetCashierStatus("")
            If rtn = 1 Or rtn = 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CashNotYetOpen", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        dt = New DataTable
        ds = New DataSet
        dt.Merge(_dtTrnHdr)
        ' The item-selecting deposit dialog is used for the specific key code, for the eyewear
        ' startup type, or when the DepositSelectItem module bit is set. Every other setup uses
        ' the customer deposit info dialog.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
            Dim FrmDps As New dlgAxisDeposit
            With FrmDps
                ' The dialog starts with transaction header id zero. The list path, by contrast,
                ' reloads an existing deposit by its id.
                ._nTrnhdrid = 0
                ._dtTrnHdr = New DataTable
                ' Each dialog gets its own merged copy of _dtTrnHdr, so edits made in the dialog
                ' do not reach the form's table.
                ._dtTrnHdr.Merge(_dtTrnHdr)
                .Text = "Deposit"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                End If
            End With
        Else
            Dim FrmDeposit As New dlgCstDpstInfo
            With FrmDeposit
                ._dtTrnHdr = New DataTable
                ._dtTrnHdr.Merge(_dtTrnHdr)
                .Text = "Deposit"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                End If
            End With
        End If
    End Sub


    ''' <summary>
    ''' Shows deposits with the same dialog choice as DoNewDeposit. In the item-selecting branch, OK
    ''' returns the chosen _trnhdrid, which DoLoadDepositBill uses to reload that deposit into the
    ''' form.
    ''' </summary>
    Public Sub DoDepositList()
        Dim dt As DataTable
        Dim ds As DataSet

        dt = New DataTable
        ds = New DataSet
        dt.Merge(_dtTrnHdr)

        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
            Dim FrmDpsList As New frmAxisDpstList
            With FrmDpsList
                .Text = "Deposit"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    'load back the deposit slip from DB
                    DoLoadDepositBill(._trnhdrid)
                End If
            End With
        Else
            Dim FrmDeposit As New dlgCstDpstInfo
            With FrmDeposit
                ._dtTrnHdr = New DataTable
                ._dtTrnHdr.Merge(_dtTrnHdr)
                .Text = "Deposit"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                End If
            End With
        End If
    End Sub


#Region "Activate"
    ''' <summary>
    ''' Public wrapper that lets callers bring this form to the front through Form.Activate.
    ''' </summary>
    Public Sub DoActivate()
        Activate()
    End Sub
#End Region


    Private Sub btOpenDrawer_ClickButtonArea(Sender As Object, e As System.EventArgs) Handles btOpenDrawer.Click
        ' When gbOpenDrawerNeedPermission is set, the drawer action only goes ahead if the
        ' permission dialog returns OK.
        If gbOpenDrawerNeedPermission Then
            Dim dlg As dlgCaptainPw = New dlgCaptainPw()
            dlg._nViewType = dlgCaptainPw.enumViewType.PermissionOpenDrawer
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
        End If
        ' Sends an empty print through clsPrintDoc, then records LogOpenDrawer in the database
        ' log.
        clsPrintDoc.PrintEmpty()
        clsDBExec.DoDBLog(enumDBLog.LogOpenDrawer, "", 0)

    End Sub

    ''' <summary>
    ''' Entry point for the discount button. It needs a non-empty grid and a row that is not
    ''' read-only, then routes to a price override or a discount selection.
    ''' </summary>
    Private Sub btAddDiscount_ClickButtonArea(Sender As Object, e As EventArgs) Handles btAddDiscount.Click
        If dgOrder.RowCount = 0 Then Exit Sub
        If CheckReadOnlyRow() = True Then Exit Sub

        ' For the key code and eyewear setups the button always means a price override, whatever
        ' _bUseDiscountButton says.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            DoPriceOverride()
            Exit Sub
        End If

        ' With _bUseDiscountButton on, dlgDiscountSelect lets the user choose override or
        ' discount; with it off, the button goes straight to override.
        If _bUseDiscountButton Then
            Dim dlg As New dlgDiscountSelect
            With dlg
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                If ._DiscountType = dlgDiscountSelect.enumDiscountType.TypePriceOverride Then
                    DoPriceOverride()
                ElseIf ._DiscountType = dlgDiscountSelect.enumDiscountType.TypeDiscount Then
                    DoDiscountSelection()
                End If
            End With
        Else
            DoPriceOverride()
        End If
    End Sub

    ''' <summary>
    ''' Edits the selected line's price or adjustment through dlgOrder_Discount. The guards are
    ''' repeated because this method is also reached from the selection dialog path, and it needs
    ''' the discount-override permission bit.
    ''' </summary>
    Private Sub DoPriceOverride()
        If dgOrder.RowCount = 0 Then Exit Sub
        If CheckReadOnlyRow() = True Then Exit Sub
        '#1124 This part only for admin
        If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim decDisc As Decimal = 0

        Dim dlg As New dlgOrder_Discount
        Dim drt As DataRow

        dlg.txtAmt.Text = ""
        drt = CType(dgOrder.SelectedRows(0).DataBoundItem(), DataRowView).Row
        ' Lines that belong to a set (combination parent or child) cannot be edited.
        If drt.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or drt.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineDiscount Then
            dlg.txtAmt.Text = Math.Abs(CDec(drt.Item("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            dlg._bModeAmount = True
            dlg._DiscountType = enumDiscountType.Discount
        ElseIf dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineExtraCharges Then
            dlg.txtAmt.Text = Math.Abs(CDec(drt.Item("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            dlg._bModeAmount = True
            dlg._DiscountType = enumDiscountType.ExtraCharges
        ElseIf clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            dlg.txtAmt.Text = Math.Abs(CDec(drt.Item("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
        ElseIf drt.Item("odrdtlPropMinusPercent") > 0 Then
            dlg.txtAmt.Text = "+" & CDec(drt.Item("odrdtlPropMinusPercent")).ToString
            dlg._bModeAmount = False
            dlg._DiscountType = enumDiscountType.OneItem
        ElseIf drt.Item("odrdtlPropMinusPercent") < 0 Then
            dlg.txtAmt.Text = CDec(-drt.Item("odrdtlPropMinusPercent")).ToString
            dlg._bModeAmount = False
            dlg._DiscountType = enumDiscountType.OneItem
        ElseIf drt.Item("odrdtlPropMinusAmt") > 0 Then
            dlg.txtAmt.Text = "+" & CDec(drt.Item("odrdtlPropMinusAmt")).ToString("#,##0.00;-#,##0.00")
            dlg._bModeAmount = True
            dlg._DiscountType = enumDiscountType.OneItem
        ElseIf drt.Item("odrdtlPropMinusAmt") < 0 Then
            dlg.txtAmt.Text = CDec(-drt.Item("odrdtlPropMinusAmt")).ToString("#,##0.00;-#,##0.00")
            dlg._bModeAmount = True
            dlg._DiscountType = enumDiscountType.OneItem
        End If


        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' For the key code or eyewear setups the entered amount replaces an item line's price
            ' directly, not as an adjustment. Discount and extra-charge lines go to their branches.
            If (clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear) _
                AndAlso drt.Item("odrdtlLineType") <> enumTrnDtlLineType.LineDiscount _
                AndAlso drt.Item("odrdtlLineType") <> enumTrnDtlLineType.LineExtraCharges Then
                '------- Function: AdminOverride
                Dim dtMinAmt As New DataTable
                Dim vRdmPhoneNumber As String
                Dim nvVerifyBy As Integer
                ' Reads the item's minimum price to decide whether the new price needs extra
                ' authorization.
                Dim szSQL As String = "select stoitmMinPrice from TStoItmAcc where stoitmid=" & CInt(drt.Item("stoitmid"))
                mdSQLFillData(szSQL, dtMinAmt, Nothing)

                ' No row or a null value means no minimum applies. A minimum is enforced only when
                ' it is greater than zero.
                If dtMinAmt.Rows.Count = 0 OrElse IsDBNull(dtMinAmt(0).Item(0)) Then
                ElseIf dtMinAmt(0).Item(0) > 0 Then
                    ' A price below the minimum needs DoPermission. Declining leaves the row
                    ' untouched; approval stores the returned phone number and verifier id on the
                    ' line.
                    If mdVal(dlg.txtAmt.Text) < dtMinAmt(0).Item(0) Then
                        vRdmPhoneNumber = ""
                        If DoPermission(vRdmPhoneNumber, nvVerifyBy) = False Then
                            Exit Sub
                        Else
                            drt.Item("odrdtlRdmPhoneNumber") = vRdmPhoneNumber
                            drt.Item("odrdtlRdmMbinfid") = nvVerifyBy
                        End If

                    End If
                End If

                ' The entered amount replaces the line price as is, not as an adjustment.
                drt.Item("odrdtlPrice") = mdVal(dlg.txtAmt.Text)
            ElseIf dlg._DiscountType = enumDiscountType.ExtraCharges Then
                ' Discount and extra-charge edits go through InsertItemDiscount with the dialog's
                ' mode and value.
                InsertItemDiscount(enumDiscountType.ExtraCharges, dlg._bModeAmount, mdVal(dlg.txtAmt.Text), False, 0)
            ElseIf dlg._DiscountType = enumDiscountType.Discount Then
                InsertItemDiscount(enumDiscountType.Discount, dlg._bModeAmount, mdVal(dlg.txtAmt.Text), False, 0)
            ElseIf dlg._DiscountType = enumDiscountType.OneItem Then
                Dim decPropMinus As Decimal
                Dim decTotPrice As Decimal

                ' A leading "+" means an increase and no sign means a reduction, so "+3" gives 3
                ' and "3" gives -3.
                If dlg.txtAmt.Text.StartsWith("+") Then
                    decPropMinus = mdVal(dlg.txtAmt.Text)
                Else
                    decPropMinus = -mdVal(dlg.txtAmt.Text)
                End If

                ' In amount mode the new total is price plus adjustment, and it must pass
                ' CheckMinPrice or nothing changes. For example, price 20 with entry "3" gives -3,
                ' checks 17 and stores -3 in odrdtlPropMinusAmt. Increases go into
                ' odrdtlPropAddAmt, and the other adjustment fields are zeroed so only one kind is
                ' active.
                If dlg._bModeAmount Then
                    decTotPrice = drt.Item("odrdtlPrice") + decPropMinus

                    If CheckMinPrice(drt.Item("stoitmid"), decTotPrice) Then
                        If decPropMinus >= 0 Then
                            drt.Item("odrdtlPropMinusPercent") = 0
                            drt.Item("odrdtlPropAddAmt") = decPropMinus
                            drt.Item("odrdtlPropMinusAmt") = 0
                        Else
                            drt.Item("odrdtlPropMinusPercent") = 0
                            drt.Item("odrdtlPropAddAmt") = 0
                            drt.Item("odrdtlPropMinusAmt") = decPropMinus
                        End If
                    End If

                Else
                    ' In percent mode the signed value is stored directly, with no minimum price
                    ' check, and the amount fields are cleared.
                    drt.Item("odrdtlPropMinusPercent") = decPropMinus
                    drt.Item("odrdtlPropAddAmt") = 0
                    drt.Item("odrdtlPropMinusAmt") = 0
                End If

            End If

            ' Commits the row edits so the table no longer marks them as modified before the list
            ' is redrawn.
            _dtOdrDtl.AcceptChanges()


            If dlg._DiscountType = enumDiscountType.OneItem Then
                If drt.Item("odrdtlid") > 0 Then
                    Dim dt As DataTable
                    dt = _dtOdrDtl.Copy
                    dt.Clear()
                    dt.ImportRow(drt)
                    drt = dt.Rows(0)
                End If

                _dtOdrDtl.AcceptChanges()
            End If

            LVRefresh()
        End If

    End Sub


    ''' <summary>
    ''' Applies a preset discount from dlgOrder_DiscountSelect. It needs the discount-selection
    ''' permission bit and rejects set lines as well as lines that are already discounts or extra
    ''' charges.
    ''' </summary>
    Private Sub DoDiscountSelection()
        If dgOrder.RowCount = 0 Then Exit Sub
        If CheckReadOnlyRow() = True Then Exit Sub

        If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountSelection) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim drt As DataRow
        drt = CType(dgOrder.SelectedRows(0).DataBoundItem(), DataRowView).Row
        If drt.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or drt.Item("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf drt.Item("odrdtlLineType") = enumTrnDtlLineType.LineDiscount Or drt.Item("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DiscountItemCannotDiscountAgain", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If


        Dim decDisc As Decimal = 0
        Dim dlg As New dlgOrder_DiscountSelect
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim decPropMinus As Decimal
            Dim decTotPrice As Decimal
            ' The selected value is always negated for one-item use, so it can only reduce the
            ' line. For example, value 10 on a price of 50 checks 40 and stores -10.
            decPropMinus = -mdVal(dlg._decDiscountValue)

            ' A one-item choice edits the line itself, an all-item choice inserts a discount line,
            ' and any other type inserts an extra-charge line with the value as given.
            If dlg._nDiscountType = dlgOrder_DiscountSelect.enumDiscountType.OneItem Then
                If dlg._bModeAmount Then
                    decTotPrice = drt.Item("odrdtlPrice") + decPropMinus
                    If CheckMinPrice(drt.Item("stoitmid"), decTotPrice) Then
                        drt.Item("odrdtlPropMinusPercent") = 0
                        drt.Item("odrdtlPropAddAmt") = 0
                        drt.Item("odrdtlPropMinusAmt") = decPropMinus
                    End If
                Else
                    drt.Item("odrdtlPropMinusPercent") = decPropMinus
                    drt.Item("odrdtlPropAddAmt") = 0
                    drt.Item("odrdtlPropMinusAmt") = 0
                End If
            ElseIf dlg._nDiscountType = dlgOrder_DiscountSelect.enumDiscountType.AllItem Then
                InsertItemDiscount(enumDiscountType.Discount, dlg._bModeAmount, mdVal(dlg._decDiscountValue), False, 0)
            Else
                InsertItemDiscount(enumDiscountType.ExtraCharges, dlg._bModeAmount, mdVal(dlg._decDiscountValue), False, 0)
            End If
        End If

        ' AcceptChanges and LVRefresh also run when the dialog is cancelled, so the grid is
        ' redrawn either way.
        _dtOdrDtl.AcceptChanges()

        If drt.Item("odrdtlid") > 0 Then
            Dim dt As DataTable
            dt = _dtOdrDtl.Copy
            dt.Clear()
            dt.ImportRow(drt)
            drt = dt.Rows(0)
        End If

        _dtOdrDtl.AcceptChanges()

        LVRefresh()
    End Sub

End Class
