' Item_Edit lets the user change the selected line of dgOrder, first refusing auto-discount lines,
' plain discount lines and lines with a paid quantity, and asking for a permission check on lines
' already sent. It then opens one dialog chosen by line type: a number pad for custom-price lines,
' dlgOrder_Prop for open items and menu items, or dlgOrder_Price for stock selling items. A line
' whose odrdtlid is 0 is edited in place in the grid's bound row. A saved line is copied into a
' one-row table shaped like _dtOdrDtl, changed there and passed to Save("RowModify", ...), after
' which only the grid row's display text is updated. LVRefresh redraws the list after any accepted
' edit.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.XtraForm
Imports DevExpress.XtraEditors

Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports RockeyMyKad
Imports System.Drawing

Imports CtrlLock
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

#Region "MENU ITEM"
    Private Sub Item_Edit()
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        ' Auto-discount lines are refused before the bound row is even read.
        If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineAutoDiscount Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AutoDiscountIteCannotChange", "Auto Discount Item. Cannot Change."))
            Exit Sub
        End If
        Dim dr As DataRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
        ' The empty Then branch means no permission check: the line has no id yet, or it has a
        ' null or zero pnthdrid and odrdtlKtnEnd is False. Or does not short-circuit, so both
        ' sides are evaluated.
        If dr("odrdtlid") = 0 Or
            (If(IsDBNull(dr("pnthdrid")), 0, dr("pnthdrid")) = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
        Else
            ' A price-rate menu item whose price is exactly -1000 skips the permission check
            ' altogether.
            If Not (IsPriceRateMenuItem(mdUtil.mdVal(dr("mnitmid"))) AndAlso dr("odrdtlPrice") = -1000) Then
                ' glUsrLevel is a bit set; without the edit-after-send bit the user must get an OK
                ' from dlgCaptainPw, and any other result (Cancel, closing the dialog) ends the
                ' edit.
                If CBool(glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = False Then
                    Dim frm As New dlgCaptainPw
                    frm._nViewType = dlgCaptainPw.enumViewType.PermissionEditItemAfterSend
                    Dim dlgRes As Windows.Forms.DialogResult = frm.ShowDialog(Me)
                    ' The dialog result is already held in dlgRes, so the form can be disposed
                    ' before it is tested.
                    frm.Dispose()
                    Select Case dlgRes
                        Case Windows.Forms.DialogResult.OK
                            'ALLOW
                        Case Else
                            'ANNOUNCE NOT ALLOW
                            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString(Me.Name, "CannotEditItemBecauseAlreadySendToKitchen"))
                            Exit Sub
                    End Select
                End If
            End If
        End If

        ' Any paid quantity blocks the edit, even after a successful password check above.
        If dr("odrdtlQtyPaid") > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid"))
            Exit Sub
        End If
        Try
            If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineDiscount Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PleaseUseDiscountButton", "Please Use Discount Button."))
                Exit Sub
            ElseIf dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineMnCustomPrice Then
                ' The number dialog starts at the line's current price and accepts zero as a valid
                ' new price.
                Dim dlgCustomPrice As New dlgOrder_Number
                dlgCustomPrice._bAllowZeroAmt = True
                dlgCustomPrice._decNum = CDec(dgOrder.SelectedRows(0).Cells("odrdtlPrice").Value)
                dlgCustomPrice.StartPosition = FormStartPosition.CenterParent
                Select Case dlgCustomPrice.ShowDialog(Me)
                    Case Windows.Forms.DialogResult.OK
                        ' The bound row is read again from the current selection after the modal
                        ' dialog closes.
                        dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
                        If dr("odrdtlid") = 0 Then
                            dr("odrdtlPrice") = mdUtil.mdVal(dlgCustomPrice._decNum)
                        Else
                            ' Merge copies _dtOdrDtl's columns and rows, and Clear then drops the
                            ' rows, leaving an empty table with the same schema for AddRow to fill
                            ' with a copy of dr.
                            Dim dt1 As New DataTable
                            dt1.Merge(_dtOdrDtl, False, MissingSchemaAction.Add)
                            dt1.Clear()
                            clsCommon.AddRow(dt1, dr)
                            Dim dr1 As DataRow = dt1.Rows(0)
                            dr1("odrdtlDesp1") = dr("odrdtlDesp1")
                            dr1("odrdtlDesp2") = dr("odrdtlDesp2")
                            dr1("odrdtlDesp3") = dr("odrdtlDesp3")
                            dr1("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
                            dr1("odrdtlTakeAway") = dr("odrdtlTakeAway")
                            dr1("odrdtlKtnEnd") = dr("odrdtlKtnEnd")
                            dr1("odrdtlQty") = dr("odrdtlQty")
                            dr1("odrdtlPropAddAmt") = dr("odrdtlPropAddAmt")
                            dr1("mnitmid") = dr("mnitmid")
                            dr1("odrdtlPrice") = mdUtil.mdVal(dlgCustomPrice._decNum)
                            ' The copy is always sent as modified here, while the menu-item branch
                            ' passes the dialog's _bDirty flag instead.
                            Save("RowModify", Nothing, Nothing, dt1, True)
                            If If(IsDBNull(dr1("pnthdrid")), 0, dr1("pnthdrid")) <> 0 Then
                            End If
                            ' Only odrdtlDisp is written back to the grid row; the new price stays
                            ' in dr1.
                            dr("odrdtlDisp") = GenDisp(dr1("odrdtlDesp1"), dr1("odrdtlDesp2"), dr1("odrdtlDesp3"))
                        End If
                        LVRefresh()
                    Case Else
                End Select
                ' The dialog is disposed whether or not the user pressed OK.
                dlgCustomPrice.Dispose()
            ElseIf dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineOpenItem OrElse dgOrder.SelectedRows(0).Cells("mnitmid").Value > 0 Then
                Dim dlgPrice As New dlgOrder_Prop
                With dlgPrice
                    ' A Decimal set to Nothing is 0, so the dialog gets a zero maximum price.
                    Dim decMaxPrice As Decimal = Nothing
                    ._bEdit = True
                    ' Lines with a paid quantity above zero have already left the method, so this
                    ' is False for zero and True only for a negative paid quantity.
                    ._bReadOnly = If(dgOrder.SelectedRows(0).Cells("odrdtlQtyPaid").Value = 0, False, True)
                    ._szItmName = dgOrder.SelectedRows(0).Cells("odrdtlDesp1").Value
                    ._nItmId = dgOrder.SelectedRows(0).Cells("mnitmid").Value
                    ._bTakeAway = dgOrder.SelectedRows(0).Cells("odrdtlTakeAway").Value
                    ._bNoSend = dgOrder.SelectedRows(0).Cells("odrdtlKtnEnd").Value
                    ._decQty = dgOrder.SelectedRows(0).Cells("odrdtlQty").Value
                    ._decPrice = dgOrder.SelectedRows(0).Cells("odrdtlPrice").Value
                    ._szPropCode = dgOrder.SelectedRows(0).Cells("odrdtlDesp2").Value
                    ' The previous property code starts equal to the current one, so the dialog
                    ' receives both the old and the new value.
                    ._szPrevPropCode = ._szPropCode
                    ._decMaxPrice = decMaxPrice
                    ._DtlLineType = dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value
                    ._szPriceName = dgOrder.SelectedRows(0).Cells("odrdtlDesp3").Value
                    .Text = "Menu Item"
                    .StartPosition = FormStartPosition.CenterParent
                    Select Case .ShowDialog(Me)
                        Case Windows.Forms.DialogResult.OK
                            dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
                            ' For an unsaved line the dialog values go straight into the bound
                            ' row, and nothing is saved here.
                            If dr("odrdtlid") = 0 Then
                                dr("odrdtlDesp1") = .txtName.Text
                                dr("odrdtlDesp2") = ._szPropCode
                                dr("odrdtlDesp3") = ._szPriceName
                                dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
                                dr("odrdtlTakeAway") = ._bTakeAway
                                dr("odrdtlKtnEnd") = ._bNoSend
                                dr("odrdtlQty") = ._decQty
                                dr("odrdtlPropAddAmt") = mdUtil.mdVal(.txtPropPrice.Text)
                                dr("odrdtlPrice") = mdUtil.mdVal(.txtPrice.Text)
                            Else
                                Dim dt1 As New DataTable
                                dt1.Merge(_dtOdrDtl, False, MissingSchemaAction.Add)
                                dt1.Clear()
                                clsCommon.AddRow(dt1, dr)
                                Dim dr1 As DataRow = dt1.Rows(0)
                                dr1("odrdtlDesp1") = .txtName.Text
                                dr1("odrdtlDesp2") = ._szPropCode
                                dr1("odrdtlDesp3") = ._szPriceName
                                dr1("odrdtlDisp") = GenDisp(dr1("odrdtlDesp1"), dr1("odrdtlDesp2"), dr1("odrdtlDesp3"))
                                dr1("odrdtlTakeAway") = ._bTakeAway
                                dr1("odrdtlKtnEnd") = ._bNoSend
                                dr1("odrdtlQty") = ._decQty
                                dr1("odrdtlPropAddAmt") = mdUtil.mdVal(.txtPropPrice.Text)
                                dr1("mnitmid") = ._nItmId
                                dr1("odrdtlPrice") = mdUtil.mdVal(.txtPrice.Text)
                                ' The copy's pnthdrid is reset to 0 before the save.
                                dr1("pnthdrid") = 0
                                ' Whether the row is saved as modified depends on the dialog's
                                ' _bDirty flag.
                                Save("RowModify", Nothing, Nothing, dt1, ._bDirty)
                                If dr1("pnthdrid") <> 0 Then
                                End If
                                dr("odrdtlDisp") = GenDisp(dr1("odrdtlDesp1"), dr1("odrdtlDesp2"), dr1("odrdtlDesp3"))
                            End If
                            LVRefresh()
                        Case Else
                    End Select
                    .Dispose()
                End With
            ElseIf dgOrder.SelectedRows(0).Cells("stoitmid").Value >= 0 Then ' normal selling item
                Dim dlgPrice As New dlgOrder_Price
                With dlgPrice
                    ._bEdit = True
                    ._bReadOnly = False
                    ._szItmName = dgOrder.SelectedRows(0).Cells("odrdtlDesp1").Value
                    ._nItmId = dgOrder.SelectedRows(0).Cells("stoitmid").Value
                    ._decQty = dgOrder.SelectedRows(0).Cells("odrdtlQty").Value
                    ._decPrice = dgOrder.SelectedRows(0).Cells("odrdtlPrice").Value
                    Select Case .ShowDialog(Me)
                        Case Windows.Forms.DialogResult.OK
                            dr = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
                            If dr("odrdtlid") = 0 Then
                                dr("odrdtlDesp1") = ._szItmName
                                dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
                                ' The take-away flag is always cleared by this dialog, for new and
                                ' saved lines alike.
                                dr("odrdtlTakeAway") = False
                                dr("odrdtlQty") = ._decQty
                                dr("odrdtlPrice") = mdUtil.mdVal(.txtPrice.Text)
                            Else
                                Dim dt1 As New DataTable
                                dt1.Merge(_dtOdrDtl, False, MissingSchemaAction.Add)
                                dt1.Clear()
                                clsCommon.AddRow(dt1, dr)
                                ' dr now points at the copy, so in this branch the grid row itself
                                ' is not changed, not even its display text.
                                dr = dt1.Rows(0)
                                dr("odrdtlDesp1") = ._szItmName
                                dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
                                dr("odrdtlTakeAway") = False
                                dr("odrdtlQty") = ._decQty
                                dr("odrdtlPrice") = mdUtil.mdVal(.txtPrice.Text)

                                ' Unit price plus property add-on, then adjusted by
                                ' odrdtlPropMinusPercent: a positive value raises it and a
                                ' negative one lowers it. For example, price 10 and add-on 2 give
                                ' 12; 10 gives 13.20, -25 gives 9.00, and with quantity 3 the
                                ' 13.20 case gives a line amount of 39.60.
                                Dim decPrice As Decimal = dr("odrdtlPrice") + dr("odrdtlPropAddAmt")
                                If dr("odrdtlPropMinusPercent") > 0 Then
                                    decPrice = decPrice + ((decPrice / 100) * dr("odrdtlPropMinusPercent"))
                                ElseIf dr("odrdtlPropMinusPercent") < 0 Then
                                    decPrice = decPrice - ((decPrice / 100) * (-dr("odrdtlPropMinusPercent")))
                                End If
                                ' The line amount is rounded to two decimals by formatting it as a
                                ' string, and mdUtil.mdVal turns that string back into a number.
                                dr("odrdtlLineAmt") = mdUtil.mdVal(CDec(decPrice * dr("odrdtlQty")).ToString("#,##0.00;-#,##0.00"))

                                ' Only this branch recomputes odrdtlLineAmt before saving; the
                                ' other branches save without touching it.
                                Save("RowModify", Nothing, Nothing, dt1, True)
                                If If(IsDBNull(dr("pnthdrid")), 0, dr("pnthdrid")) <> 0 Then
                                End If
                            End If
                            LVRefresh()
                        Case Else
                    End Select
                    .Dispose()
                End With
            End If
        Catch ex As Exception
            ' Any error from the dialogs, the copy or Save is shown to the user, and the rest of
            ' the edit is skipped.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region

End Class
