' Implements the order screen's scanner input, auto-logout, table selection, exit, send-to-kitchen
' and cash-drawer actions, and the discount and price-override flows for the selected order line.
' The discount flows read the row bound to the selected dgOrder line and write its odrdtlPrice and
' odrdtlProp* fields in place, then redraw through LVRefresh. Lines already saved (odrdtlid above
' 0) are sent to Save as a one-row copy with the "RowModify" command. State is shared through
' _dtOdrDtl, _dtOdrHdr, lbHdrClosed, _bIsAutoLogout and the clsBtCat in btSendToKtn.Tag. Several
' handlers fire other actions through PerformClick, so the exit and table-selection logic runs
' from more than one place.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Barcode data can arrive in chunks, and each chunk is appended to txtBarcode. A chunk holding
    ''' CRLF counts as the end of the code: the CRLF is stripped, the text appended and the return
    ''' button handler run. Example: "123" then "456" &amp; vbCrLf leaves "123456" and submits it.
    ''' </summary>
    Public Sub CallBack_Scanner(ByVal data As String, ByVal szPrevData As String)

        ' A disposed or hidden form ignores scanner input, so data is not appended after exit
        ' hides the screen.
        If Me.IsDisposed Then Return

        If Me.Visible = False Then Return

        If Me.InvokeRequired Then

            Dim d As New DoStuffDelegate(AddressOf CallBack_Scanner)
            ' Invoke runs this same method again on the UI thread and waits for it; szPrevData is
            ' passed as "" and is not used.
            Me.Invoke(d, New Object() {data, ""})
        Else

            If data.Contains(vbCrLf) = True Then
                data = data.Replace(vbCrLf, "")
                txtBarcode.Text &= data

                btFormReturn_Click(Nothing, Nothing)
            Else
                txtBarcode.Text &= data
            End If

        End If

    End Sub

    Private Sub tmLogout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmLogout.Tick
        ' Stopping the timer before the exit click keeps later ticks from exiting again.
        If _dtOdrDtl.Rows.Count = 0 OrElse lbHdrClosed.Visible = True Then
            tmLogout.Stop()
            btExit.PerformClick()
        End If
    End Sub

    Private Sub btTableSel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btTableSel.ClickButtonArea

        ' Auto-logout is cleared first and set again below only when the table dialog reports a
        ' logout.
        _bIsAutoLogout = False

        ' The table dialog is not shown if the current items cannot be saved.
        If SaveItem_Add() = False Then Return

        If mdMain._gfDualScreen IsNot Nothing Then
            mdMain._gfDualScreen.ClearItem()
        End If

        Dim frm As New frmOrder_TableCreate

        frm._bCreate = False

        frm._bPromptMsgOnExit = _bFromEOrder

        frm._TableSelType = frmOrder_TableCreate.enumTableSelType.TypeOpenTble
        clsShare.MaximizedWindow(frm)
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            If frm._bIsEOrderList = True Then

                DoEOrderList()
                ' Returning here also skips the logout handling at the end of this method.
                Return

            Else

                ' A nonzero order ID loads by ID. Otherwise the order is loaded by table number,
                ' and the third argument is True only when no table number came back.
                If frm._nID <> 0 Then

                    DisplayDetail(frm._nID, "0", False)

                Else
                    If frm._szTableNum = "" Then
                        DisplayDetail(0, frm._szTableNum, True)
                    Else
                        DisplayDetail(0, frm._szTableNum, False)

                    End If

                End If

                ' Table controls are enabled only when a header row was loaded.
                If _dtOdrHdr.Rows.Count > 0 Then
                    EnableTable(True)

                Else
                    EnableTable(False)
                End If


            End If

            lbHdrClosed.Visible = False

        End If

        ' Logout is checked whatever result the dialog returned.
        If frm._bIsLogout = True Then
            _bIsAutoLogout = True

            tmLogout.Stop()
            btExit.PerformClick()
        End If

    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea

        ' In the retail start-up types the screen cannot be left while lines exist and the header
        ' is not shown as closed. Each of the three types triggers the same check.
        If (gStartUpType = enumStartUpType.POS_Retail _
            Or gStartUpType = enumStartUpType.POS_RetailBarcode _
            Or gStartUpType = enumStartUpType.POS_RetailNoInventory) _
            AndAlso _dtOdrDtl.Rows.Count > 0 AndAlso lbHdrClosed.Visible = False Then

            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemNotYetPayment", ""), MsgBoxStyle.OkOnly)
            Return

        End If

        ' Unlike table selection, the result of SaveItem_Add does not stop the exit.
        SaveItem_Add()

        If _gfDualScreen IsNot Nothing Then _gfDualScreen.ShowFullPic(True)

        Try
            ' A failed cast or DoVisible error is only logged, and the form is still hidden.
            Dim frmLogin As frmOrder_Login = mdMain.fMain

            frmLogin.DoVisible()

        Catch ex As Exception
            clsCommon.LogException("Fnb Interface Exit - DoVisible : ", ex)
        End Try

        ' The form is hidden, not closed, so it can be shown again; CallBack_Scanner ignores input
        ' while it is hidden.
        Me.Visible = False

    End Sub

    Private Function SendToKtn(ByVal szCmd As String) As Boolean

        ' On a failed save the function returns False and leaves _bOpenTbl unchanged. On success
        ' the table selector opens only if the flag was already True. The flag is then set True,
        ' so a first send with the flag False opens no selector, but the next send does.
        If Save(szCmd, Nothing, Nothing, Nothing, True) = True Then
            If CType(btSendToKtn.Tag, clsBtCat)._bOpenTbl = True Then
                btTableSel.PerformClick()
            End If
        Else
            Return False
        End If

        CType(btSendToKtn.Tag, clsBtCat)._bOpenTbl = True

        Return True

    End Function

    Private Sub btSendToKtn_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btSendToKtn.ClickButtonArea
        SendToKtn("Send")
    End Sub

    Private Sub btOpenDrawer_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOpenDrawer.ClickButtonArea
        ' The captain password dialog is needed only when the setting is on. Cancelling it skips
        ' both the print call and the log entry.
        If gbOpenDrawerNeedPermission = True Then
            Dim f As New dlgCaptainPw
            f._nViewType = dlgCaptainPw.enumViewType.PermissionOpenDrawer
            If f.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Return
            End If
        End If

        Call clsPrintDoc.PrintEmpty()

        clsDBExec.DoDBLog(enumDBLog.LogOpenDrawer, "", 0)
    End Sub

    ''' <summary>
    ''' The retail dialog edits either a new unit price or a percent. In percent mode, text starting
    ''' with "+" is a surcharge and a plain number is a discount, which is stored negative.
    ''' </summary>
    Private Sub DoRetailDiscount()

        Dim nDiscountAmt As Decimal

        Dim nNewPrice As Decimal = CDec(0)

        Dim frm As New dlgRetail_Discount
        frm.txtAmt.Text = ""

        ' A selected row must exist, because SelectedRows(0) is read without a row-count check.
        Dim dr As DataRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
        ' Prefill reverses the stored sign: 5 shows "+5", -10 shows "10" and 0 shows "0".
        If dr("odrdtlPropMinusPercent") > 0 Then
            frm.txtAmt.Text = "+" & CDec(dr("odrdtlPropMinusPercent")).ToString
        Else
            frm.txtAmt.Text = (-CDec(dr("odrdtlPropMinusPercent"))).ToString
        End If

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim szFilterStoItms As String = ""

            ' The item row is looked up only when the line has a stoitmid above 0. Later reads of
            ' dtStoItm.Rows(0) happen only when that row exists.
            If dr("stoitmid") > 0 Then
                szFilterStoItms = "stoitmid=" & CLng(dr("stoitmid"))
            End If

            Dim dtStoItm As DataTable = Nothing

            If szFilterStoItms <> "" Then

                dtStoItm = New DataTable
                ' CLng keeps the filter numeric before it is joined into the SQL text.
                Dim szSql As String = " Select * from VStoItmAcc where  " & szFilterStoItms

                mdSqlComm.mdSQLFillData(szSql, dtStoItm, Nothing)

            End If

            Dim bValid As Boolean = True
            Dim bHasStoItm As Boolean = dtStoItm IsNot Nothing AndAlso dtStoItm.Rows.Count > 0

            If frm._bModePrice = True Then
                nNewPrice = CDec(mdUtil.mdVal(frm.txtAmt.Text))

                ' A typed price replaces any percent or added amount, so only the new price
                ' remains.
                dr("odrdtlPropMinusPercent") = 0
                dr("odrdtlPropAddAmt") = 0

                ' Refund lines skip the minimum-price check. A minimum of 0 or DBNull means there
                ' is no limit.
                If dr("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund Then 'refund оруулсан бол
                ElseIf bHasStoItm AndAlso Not IsDBNull(dtStoItm.Rows(0)("stoitmMinPrice")) AndAlso CDec(dtStoItm.Rows(0)("stoitmMinPrice")) > 0 AndAlso nNewPrice < CDec(dtStoItm.Rows(0)("stoitmMinPrice")) Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ErrorPriceTooLow", ""), MsgBoxStyle.OkOnly)
                    bValid = False
                End If

                If bValid = True Then

                    If dr("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund Then 'refund оруулсан бол
                        ' Refund lines keep a negative price, so 5000 typed for a refund stores
                        ' -5000.
                        dr("odrdtlPrice") = -nNewPrice
                    Else
                        dr("odrdtlPrice") = nNewPrice
                    End If

                    dr("odrdtlPropMinusPercent") = 0

                    LVRefresh()

                End If

            Else

                If frm.txtAmt.Text.StartsWith("+") Then
                    nDiscountAmt = CDec(mdUtil.mdVal(frm.txtAmt.Text))
                Else
                    ' "15" gives -15 and "+5" gives 5.
                    nDiscountAmt = -CDec(mdUtil.mdVal(frm.txtAmt.Text))
                End If

                ' Amount adjustments are cleared so the percent is the only adjustment left on the
                ' line.
                dr("odrdtlPropAddAmt") = 0
                dr("odrdtlPropMinusAmt") = 0

                ' When the item row exists, percent mode starts from the catalogue stoitmPrice, not the current line
                ' price. Example: 10000 with "10" gives -10 and 10000 - 1000 = 9000, which is
                ' checked against stoitmMinPrice. The line keeps price 10000, and -10 goes into
                ' odrdtlPropMinusPercent.
                If bHasStoItm Then nNewPrice = CDec(dtStoItm.Rows(0)("stoitmPrice"))

                If nDiscountAmt > 0 Then

                    ' Both branches compute price × (1 + d/100). Example: +5 on 10000 gives 10500.
                    ' With no item row the base stays 0, and the minimum check below is skipped.
                    nNewPrice = nNewPrice + (nNewPrice / 100D) * nDiscountAmt

                ElseIf nDiscountAmt < 0 Then

                    nNewPrice = nNewPrice - (nNewPrice / 100D) * (-nDiscountAmt)

                End If

                If bHasStoItm AndAlso Not IsDBNull(dtStoItm.Rows(0)("stoitmMinPrice")) AndAlso CDec(dtStoItm.Rows(0)("stoitmMinPrice")) > 0 AndAlso nNewPrice < CDec(dtStoItm.Rows(0)("stoitmMinPrice")) Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ErrorPriceTooLow", ""), MsgBoxStyle.OkOnly)
                    bValid = False
                End If

                If bValid = True Then

                    ' With no item row the line price is left as it is and only the percent is
                    ' stored. Refund lines take the negated catalogue price.
                    If Not bHasStoItm Then
                    ElseIf dr("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund Then 'refund оруулсан бол
                        dr("odrdtlPrice") = -dtStoItm.Rows(0)("stoitmPrice")
                    Else
                        dr("odrdtlPrice") = dtStoItm.Rows(0)("stoitmPrice")
                    End If

                    dr("odrdtlPropMinusPercent") = nDiscountAmt

                    LVRefresh()

                End If

            End If

        End If

    End Sub

    Private Sub btAddDiscount_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btAddDiscount.ClickButtonArea

        If dgOrder.RowCount = 0 Then Return

        ' Auto discount lines are rejected before either the popup or the override dialog opens.
        If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineAutoDiscount Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "AutoDiscountIteCannotChange", "Auto Discount Item. Cannot Change."), MsgBoxStyle.OkOnly)
            Return
        End If

        ' When the discount button setting is on, the popup menu takes over and the override
        ' dialog is not shown.
        If _bUseDiscountButton = True Then
            _PopupMenu.Run(Me, CType(Sender, CButtonLib.CButton), dlgPopupMain.enumPopupType.TypeDiscount)
            Return
        End If

        DoPriceOverride()

    End Sub

    Public Sub DoPriceOverride()

        If dgOrder.RowCount = 0 Then Return

        ' A nonzero bitwise And means the user level holds the override flag.
        If glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride Then
        Else
            'Дэлгэц дох эрхтэй хэрэглэгчээр нэвтрээгүй байна. 
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        Dim nDiscountAmt As Decimal

        Dim nNewPrice As Decimal = CDec(0)

        Dim frm As New dlgOrder_Discount
        frm.txtAmt.Text = ""

        Dim dr As DataRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SubItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' Only unpaid lines can be changed here.
        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' If any line in the order is paid, the dialog still opens but its extra discount and
        ' extra charge buttons are disabled. Only a one-item change stays available.
        For Each drPaid As DataRow In _dtOdrDtl.Rows
            If drPaid("odrdtlQtyPaid") > 0 Then
                'Some item are paid so extra charges not allowed after payment. Pls contact manager/captain
                frm.btExtraDiscount.Enabled = False
                frm.btExtraCharges.Enabled = False
            End If
        Next

        ' Discount and extra-charge lines open in amount mode with the absolute price. Other lines
        ' show percent before amount, so a row with both shows the percent. A row with neither
        ' opens with empty text and the dialog's own defaults.
        If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineDiscount Then

            frm.txtAmt.Text = Math.Abs(CDec(dr("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            frm._bModeAmount = True
            frm._DiscountType = enumDiscountType.Discount

        ElseIf dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineExtraCharges Then

            frm.txtAmt.Text = Math.Abs(CDec(dr("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            frm._bModeAmount = True
            frm._DiscountType = enumDiscountType.ExtraCharges

        ElseIf dr("odrdtlPropMinusPercent") > 0 Then

            frm.txtAmt.Text = "+" & CDec(dr("odrdtlPropMinusPercent")).ToString
            frm._bModeAmount = False
            frm._DiscountType = enumDiscountType.OneItem

        ElseIf dr("odrdtlPropMinusPercent") < 0 Then

            frm.txtAmt.Text = (-CDec(dr("odrdtlPropMinusPercent"))).ToString
            frm._bModeAmount = False
            frm._DiscountType = enumDiscountType.OneItem

        ElseIf dr("odrdtlPropMinusAmt") > 0 Then

            frm.txtAmt.Text = "+" & CDec(dr("odrdtlPropMinusAmt")).ToString("#,##0.00;-#,##0.00")
            frm._bModeAmount = True
            frm._DiscountType = enumDiscountType.OneItem

        ElseIf dr("odrdtlPropMinusAmt") < 0 Then

            frm.txtAmt.Text = (-CDec(dr("odrdtlPropMinusAmt"))).ToString("#,##0.00;-#,##0.00")

            frm._bModeAmount = True
            frm._DiscountType = enumDiscountType.OneItem

        End If


        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            If frm._DiscountType = enumDiscountType.ExtraCharges Then

                ' Order-level charges and discounts pass the unsigned value to InsertItemDiscount.
                ' The sign rule below applies only to one-item changes.
                InsertItemDiscount(enumDiscountType.ExtraCharges, frm._bModeAmount, CDec(mdUtil.mdVal(frm.txtAmt.Text)))

            ElseIf frm._DiscountType = enumDiscountType.Discount Then

                InsertItemDiscount(enumDiscountType.Discount, frm._bModeAmount, CDec(mdUtil.mdVal(frm.txtAmt.Text)))

            ElseIf frm._DiscountType = enumDiscountType.OneItem Then

                If frm.txtAmt.Text.StartsWith("+") Then
                    nDiscountAmt = CDec(mdUtil.mdVal(frm.txtAmt.Text))
                Else
                    nDiscountAmt = -CDec(mdUtil.mdVal(frm.txtAmt.Text))
                End If

                If frm._bModeAmount Then

                    If dr("stoitmid") > 0 Then
                        ' The price after the change goes to CheckMinPrice. Example: price 8000
                        ' with "500" gives -500 and checks 7500. If the check fails the row keeps
                        ' its old values.
                        Dim dDiscount As Decimal = CDec(dr("odrdtlPrice") + nDiscountAmt)

                        If CheckMinPrice(dr("stoitmid"), dDiscount) = True Then

                            ' Positive amounts go to odrdtlPropAddAmt and negative ones to
                            ' odrdtlPropMinusAmt. Each write clears the other two fields.
                            If nDiscountAmt >= 0 Then
                                dr("odrdtlPropMinusPercent") = 0
                                dr("odrdtlPropAddAmt") = nDiscountAmt
                                dr("odrdtlPropMinusAmt") = 0
                            Else
                                dr("odrdtlPropMinusPercent") = 0
                                dr("odrdtlPropAddAmt") = 0
                                dr("odrdtlPropMinusAmt") = nDiscountAmt
                            End If

                        End If

                    Else
                        ' With no item row there is no minimum check, and the value goes into
                        ' odrdtlPropMinusAmt whatever its sign.
                        dr("odrdtlPropMinusAmt") = nDiscountAmt
                        dr("odrdtlPropMinusPercent") = 0

                    End If

                Else

                    dr("odrdtlPropMinusAmt") = 0
                    dr("odrdtlPropMinusPercent") = nDiscountAmt

                End If

            End If

            ' AcceptChanges commits every row in the table, not just the edited one.
            _dtOdrDtl.AcceptChanges()

            If frm._DiscountType = enumDiscountType.OneItem Then
                Dim dt As DataTable

                ' For a line already stored, Copy keeps the schema and Clear then empties it, so
                ' ImportRow builds a one-row table for Save. dt is assigned only under this
                ' condition, and it is used only under the matching condition below.
                If dr("odrdtlid") > 0 Then

                    dt = _dtOdrDtl.Copy
                    dt.Clear()
                    dt.ImportRow(dr)
                    dr = dt.Rows(0)

                End If

                If dr("odrdtlid") > 0 Then
                    dt.AcceptChanges()

                    ' The "RowModify" save runs whether or not CheckMinPrice allowed the change.
                    Save("RowModify", Nothing, Nothing, dt, False)
                Else
                    ' Lines not yet stored are only committed in memory.
                    _dtOdrDtl.AcceptChanges()

                End If

            End If

            LVRefresh()

        End If


    End Sub

    ''' <summary>
    ''' This flow is stricter than DoPriceOverride. Discount and extra-charge lines are refused, and
    ''' any paid line in the order stops it. The chosen value is negated, so 10 becomes -10 on a
    ''' one-item change.
    ''' </summary>
    Public Sub DoDiscountSelection()

        If dgOrder.RowCount = 0 Then Return

        If glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride Then
        Else
            'Дэлгэц дох эрхтэй хэрэглэгчээр нэвтрээгүй байна. 
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        Dim dr As DataRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SubItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        If dr("odrdtlLineType") = enumTrnDtlLineType.LineDiscount _
            Or dr("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "DiscountItemCannotDiscountAgain", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Return
        End If


        For Each drPaid As DataRow In _dtOdrDtl.Rows
            ' The first paid line found shows the message and ends the method.
            If drPaid("odrdtlQtyPaid") > 0 Then
                'Some item are paid so discount not allowed after payment. Pls contact manager/captain
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "SomeItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
                Return
            End If
        Next

        Dim dlg As New dlgOrder_DiscountSelect

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim nDiscountAmt As Decimal

            nDiscountAmt = -CDec(mdUtil.mdVal(dlg._decDiscountValue))

            If dlg._nDiscountType = dlgOrder_DiscountSelect.enumDiscountType.OneItem Then

                If dlg._bModeAmount = True Then

                    dr("odrdtlPropMinusPercent") = 0
                    dr("odrdtlPropAddAmt") = 0
                    dr("odrdtlPropMinusAmt") = nDiscountAmt

                Else

                    dr("odrdtlPropMinusPercent") = nDiscountAmt
                    dr("odrdtlPropAddAmt") = 0
                    dr("odrdtlPropMinusAmt") = 0

                End If

            ElseIf dlg._nDiscountType = dlgOrder_DiscountSelect.enumDiscountType.AllItem Then

                ' Whole-order discounts and extra charges get the unnegated dialog value.
                InsertItemDiscount(enumDiscountType.Discount, dlg._bModeAmount, CDec(mdUtil.mdVal(dlg._decDiscountValue)))

            Else

                InsertItemDiscount(enumDiscountType.ExtraCharges, dlg._bModeAmount, CDec(mdUtil.mdVal(dlg._decDiscountValue)))

            End If

            _dtOdrDtl.AcceptChanges()

            Dim dt As DataTable

            ' Unlike DoPriceOverride, the selected line is saved here after any discount type,
            ' including whole-order ones.
            If dr("odrdtlid") > 0 Then
                dt = _dtOdrDtl.Copy
                dt.Clear()
                dt.ImportRow(dr)
                dr = dt.Rows(0)

            End If

            If dr("odrdtlid") > 0 Then
                dt.AcceptChanges()

                Save("RowModify", Nothing, Nothing, dt, False)
            Else
                _dtOdrDtl.AcceptChanges()

            End If

        End If

        ' The grid is redrawn even when the dialog is cancelled.
        LVRefresh()

    End Sub

End Class
