' Edits order lines in the sale grid and turns typed or scanned codes into new lines. DoEditQty,
' DoEditDiscount and DoEditPrice each check the row bound to dgOrder in _dtOdrDtl first: set lines
' are refused, paid lines are refused, and lines already sent need the edit-after-send user level.
' Only then do they change the row. DoEditQty and DoEditPrice then rerun DoPromotion, accept the
' changes, redraw the grid through LVRefresh and echo the line to the customer display.
' btFormReturn_Click looks the code up with MnItmSel, and if nothing matches it reads the code as
' a scale barcode through IsFlagCode.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports System.Drawing.Printing

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Edit"
    ''' <summary>
    ''' decQty is the entered quantity, bAdd asks for it to be added rather than set, decActualQty
    ''' is the quantity to put back if the user cancels the stock warning, and nRow is the grid row
    ''' being edited.
    ''' </summary>
    Private Sub DoEditQty(ByVal decQty As Decimal, ByVal bAdd As Boolean, ByVal decActualQty As Decimal, ByVal nRow As Integer)
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim dr As DataRow = CType(dgOrder.Rows(nRow).DataBoundItem, DataRowView).Row

        ' Lines that belong to a set, either the parent or a child, are never edited here.
        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' A line is free to edit if it is unsaved (odrdtlid 0), or if it has no pnthdrid and
        ' odrdtlKtnEnd is False. Any other line needs the LevelCanEditItemAfterSend bit in
        ' glUsrLevel.
        If dr("odrdtlid") = 0 Or (dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
            '' free item/ unsend item/ send item but not yet send to kitchen can modify
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then ''level 0 cannot edit after send
                Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            Else
                ' The retail, barcode, property, no-inventory and eyewear startup types skip the
                ' kitchen confirmation. All other types must confirm before editing a line already
                ' sent.
                If (gStartUpType <> enumStartUpType.POS_RetailBarcode And _
                    gStartUpType <> enumStartUpType.POS_Retail And gStartUpType <> enumStartUpType.POS_WithProp And gStartUpType <> enumStartUpType.POS_RetailNoInventory And gStartUpType <> enumStartUpType.POS_Eyewear) Then
                    If (DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel) Then Exit Sub
                End If
            End If
        End If

        If dr("odrdtlQtyPaid") > 0 Then
            Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim bShowBalQty As Boolean
        bShowBalQty = False

        Dim nStoItmType As Integer = 0
        ' Open items get no stock check. Other lines get one when the key code matches the fixed
        ' value, in eyewear mode, or when cost is calculated by moving average.
        If dr("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem Then
            ''do not show balance qty for open item, will create new stock
        ElseIf clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            bShowBalQty = True
        Else
            If gCalCostType = enumCalCostType.MovingAverage Then
                bShowBalQty = True
            End If
        End If
        If bShowBalQty Then
            Dim DS As New DataSet
            Dim sSQL As String
            ' Both statements run in one batch. Tables(0) holds the branch stock balance and
            ' Tables(1) holds the item's stoitmType for this branch.
            sSQL = " select SUM(StoTransQty) from TStoTrans where stoitmid=" & dr("stoitmid") & " AND bchid=" & gnBchid & vbCrLf
            sSQL += " select stoitmType from TStoItmAcc where stoitmid=" & dr("stoitmid") & " AND bchid=" & gnBchid & vbCrLf
            Call mdSQLFillData(sSQL, DS, Nothing)

            If DS.Tables(1).Rows.Count > 0 Then
                nStoItmType = DS.Tables(1).Rows(0).Item("stoitmType")
            End If
            ' A missing TStoItmAcc row leaves nStoItmType at 0, so the warning still applies. The
            ' balance is compared with decQty, the entered amount, not the resulting line
            ' quantity. Example: a balance of 4 against decQty 5 warns the user.
            If mdVal(DS.Tables(0)(0)(0)) < decQty AndAlso nStoItmType = 0 Then
                Dim sMsg As String = ""
                ' Under moving average cost the warning also says the cost may be inaccurate.
                If gCalCostType = enumCalCostType.MovingAverage Then
                    sMsg = mdTools.mdGetLangString("Global", "WarningBalanceQuantityIs", "") & mdVal(DS.Tables(0)(0)(0)) & mdTools.mdGetLangString("Global", "MovingAverageCostMayNotAccurateDoYouWishToContinue", "")
                Else
                    sMsg = mdTools.mdGetLangString("Global", "WarningBalanceQuantityIs", "") & mdVal(DS.Tables(0)(0)(0)) & mdTools.mdGetLangString("Global", "dotDoYouWishToContinue", "")
                End If
                If DlgMsgBox.ShowMsg(Me, sMsg, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    ' On cancel the grid row gets back its earlier quantity. The change is
                    ' accepted so the row is not left marked as modified.
                    dr("odrdtlQty") = decActualQty
                    Call _dtOdrDtl.AcceptChanges()
                    Exit Sub
                End If
            End If

        End If
        ''--------

        'edit quantity
        Dim dt As DataTable

        ' For a saved line (odrdtlid above 0), dr is pointed at a lone copy of the row in a
        ' cleared clone of _dtOdrDtl. The edits below are made on that copy.
        If dr("odrdtlid") > 0 Then
            dt = _dtOdrDtl.Copy
            dt.Clear()

            dt.ImportRow(dr)
            dr = dt.Rows(0)
        End If

        ' A line at quantity 1, or any line when bAdd is False, takes decQty as its new quantity.
        ' Otherwise decQty is added. Example: quantity 3, bAdd True, decQty 2 gives 5, while
        ' quantity 1 with the same input gives 2.
        If dr("odrdtlQty") = 1 OrElse bAdd = False Then
            dr("odrdtlQty") = decQty
        Else
            dr("odrdtlQty") += decQty
        End If


        ' Promotions are worked out again for the new quantity, by stock item if there is one,
        ' else by menu item.
        If dr("stoitmid") > 0 Then
            DoPromotion(dr("stoitmid"), 0, Nothing, dr, _bIsMember, False)
        ElseIf dr("mnitmid") > 0 Then
            DoPromotion(0, dr("mnitmid"), Nothing, dr, _bIsMember, False)
        End If

        Call _dtOdrDtl.AcceptChanges()

        Call LVRefresh()

        SetCustDisp(1, dgOrder.Rows(nRow).Cells("odrdtlDesp1").Value, ContentAlignment.TopLeft)
        SetCustDisp(2, dgOrder.Rows(nRow).Cells("odrdtlQty").Value & "x " & CDbl(dgOrder.Rows(nRow).Cells("odrdtlPrice").Value).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)

        dgOrder.Rows(nRow).Selected = True
    End Sub

    ''' <summary>
    ''' Uses the same edit checks as DoEditQty, but always asks for kitchen confirmation on sent
    ''' lines whatever the startup type. It then applies decQty to odrdtlQty of the first selected
    ''' row with the same set-or-add rule. There is no stock check, promotion pass or customer
    ''' display update.
    ''' </summary>
    Private Sub DoEditDiscount(ByVal decQty As Decimal, ByVal bAdd As Boolean)
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim dr As DataRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dr("odrdtlid") = 0 Or (dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
            '' free item/ unsend item/ send item but not yet send to kitchen can modify
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then ''level 0 cannot edit after send
                Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            Else
                If (DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel) Then Exit Sub
            End If
        End If

        If dr("odrdtlQtyPaid") > 0 Then
            Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If


        'edit quantity
        If dr("odrdtlid") > 0 Then
            Dim dt As DataTable

            dt = _dtOdrDtl.Copy
            dt.Clear()

            dt.ImportRow(dr)
            dr = dt.Rows(0)
        End If

        If dr("odrdtlQty") = 1 OrElse bAdd = False Then
            dr("odrdtlQty") = decQty
        Else
            dr("odrdtlQty") += decQty
        End If

        Call _dtOdrDtl.AcceptChanges()

        Call LVRefresh()
    End Sub

    ''' <summary>
    ''' decActualPrice is the price to fall back to whenever a price below the minimum is not
    ''' approved. decNewPrice is the price the user entered.
    ''' </summary>
    Private Sub DoEditPrice(ByVal decActualPrice As Decimal, ByVal decNewPrice As Decimal, ByVal nRow As Integer)
        If dgOrder.SelectedRows.Count = 0 Then Exit Sub
        If CheckReadOnlyRow() Then Exit Sub

        Dim dr As DataRow = CType(dgOrder.Rows(nRow).DataBoundItem, DataRowView).Row

        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Or dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dr("odrdtlid") = 0 Or (dr("pnthdrid") = 0 AndAlso dr("odrdtlKtnEnd") = False) Then
            '' free item/ unsend item/ send item but not yet send to kitchen can modify
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then ''level 0 cannot edit after send
                Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder", ""), MsgBoxStyle.OkOnly)
                Exit Sub
            Else
                ' Unlike DoEditQty, POS_RetailNoInventory is not in this list, so that type is
                ' asked to confirm.
                If (gStartUpType <> enumStartUpType.POS_RetailBarcode And _
                    gStartUpType <> enumStartUpType.POS_Retail And gStartUpType <> enumStartUpType.POS_WithProp And gStartUpType <> enumStartUpType.POS_Eyewear) Then

                    If (DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel) Then Exit Sub
                End If
            End If
        End If

        If dr("odrdtlQtyPaid") > 0 Then
            Call DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If


        'edit price
        If dr("odrdtlid") > 0 Then
            Dim dt As DataTable

            dt = _dtOdrDtl.Copy
            dt.Clear()

            dt.ImportRow(dr)
            dr = dt.Rows(0)
        End If

        ' When the key code matches the fixed value, the minimum price is the list price less the
        ' stocommlvlLevel3 percentage. Example: price 200 with level 15 gives a minimum of 170. A
        ' null or zero list price skips the check.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            Dim DS As New DataSet
            Dim sSQL As String
            sSQL = "select stoitmPrice,stoitmCostPrice, stocommlvlLevel3 from VStoItmAcc where stoitmid=" & dr("stoitmid")
            Call mdSQLFillData(sSQL, DS, Nothing)

            If IsDBNull(DS.Tables(0)(0)(0)) Then
            ElseIf mdVal(DS.Tables(0)(0)(0)) > 0 Then
                Dim decMinPrice As Decimal = mdVal(DS.Tables(0)(0)("stoitmPrice")) * (100 - mdVal(DS.Tables(0)(0)("stocommlvlLevel3"))) / 100
                If decNewPrice < decMinPrice Then
                    Dim sRdmPhoneNumber As String = ""
                    Dim nRdmMbinfid As Integer
                    ' Going below the minimum needs DoPermission to succeed. It fills in the phone
                    ' number and member id, which are stored on the line with the new price.
                    If DoPermission(sRdmPhoneNumber, nRdmMbinfid) Then
                        ' A price that is also below cost price needs a further OK, and Cancel
                        ' falls back to decActualPrice.
                        If decNewPrice < mdVal(DS.Tables(0)(0)("stoitmCostPrice")) Then
                            If DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "WarningPriceTooLowerDoYouWishToContinue", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                dr("odrdtlRdmPhoneNumber") = sRdmPhoneNumber
                                dr("odrdtlRdmMbinfid") = nRdmMbinfid
                                dr("odrdtlPrice") = decNewPrice
                            Else
                                dr("odrdtlPrice") = decActualPrice
                            End If
                        Else
                            dr("odrdtlRdmPhoneNumber") = sRdmPhoneNumber
                            dr("odrdtlRdmMbinfid") = nRdmMbinfid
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
        ElseIf gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim dt As New DataTable
            Dim sSQL As String
            sSQL = "select stoitmMinPrice,stoitmCostPrice from VStoItmAcc where stoitmid=" & dr("stoitmid")
            Call mdSQLFillData(sSQL, dt, Nothing)

            If IsDBNull(dt(0)(0)) Then
            ElseIf mdVal(dt(0)(0)) > 0 Then
                If decNewPrice < mdVal(dt(0)(0)) Then
                    Dim sRdmPhoneNumber As String = ""
                    Dim nRdmMbinfid As Integer
                    If DoPermission(sRdmPhoneNumber, nRdmMbinfid) Then
                        If decNewPrice < mdVal(dt(0)(1)) Then
                            If DlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "WarningPriceTooLowerDoYouWishToContinue", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                dr("odrdtlRdmPhoneNumber") = sRdmPhoneNumber
                                dr("odrdtlRdmMbinfid") = nRdmMbinfid
                                dr("odrdtlPrice") = decNewPrice
                            Else
                                dr("odrdtlPrice") = decActualPrice
                            End If
                        Else
                            dr("odrdtlRdmPhoneNumber") = sRdmPhoneNumber
                            dr("odrdtlRdmMbinfid") = nRdmMbinfid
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
        Else

            ' Every other mode leaves the minimum-price decision to CheckMinPrice and keeps the
            ' earlier price when it fails.
            If CheckMinPrice(dr("stoitmid"), decNewPrice) Then
                dr("odrdtlPrice") = decNewPrice
            Else
                dr("odrdtlPrice") = decActualPrice
            End If
        End If

        ' The price is set before this call, so promotions are worked out on the new price.
        If dr("stoitmid") > 0 Then
            DoPromotion(dr("stoitmid"), 0, Nothing, dr, _bIsMember, False)
        ElseIf dr("mnitmid") > 0 Then
            DoPromotion(0, dr("mnitmid"), Nothing, dr, _bIsMember, False)
        End If


        Call _dtOdrDtl.AcceptChanges()

        Call LVRefresh()

        SetCustDisp(1, dgOrder.Rows(nRow).Cells("odrdtlDesp1").Value, ContentAlignment.TopLeft)
        SetCustDisp(2, dgOrder.Rows(nRow).Cells("odrdtlQty").Value & "x " & CDbl(dgOrder.Rows(nRow).Cells("odrdtlPrice").Value).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)

        dgOrder.Rows(nRow).Selected = True
    End Sub
#End Region
    ''' <summary>
    ''' Reads price, quantity and item code from a scale barcode using the layout in the first row
    ''' of gdtScaleWeight. It returns True only when that row is active, the barcode starts with
    ''' FlagDigit and the barcode is long enough for every field.
    ''' </summary>
    Private Function IsFlagCode(ByVal szBarcode As String, ByRef decAmt As Decimal, ByRef decQty As Decimal, ByRef szItemCode As String) As Boolean
        Dim bResult As Boolean
        bResult = False
        If gdtScaleWeight IsNot Nothing Then
            With CType(gdtScaleWeight.Rows(0), dsCom.ScaleTblRow)
                ' Exit Function here returns False, because the function result has not been set.
                If .bActive = False Then Exit Function
                If szBarcode.StartsWith(.FlagDigit) Then
                    Dim szVal As String, szWhole As String, szPoint As String
                    Dim nMaxLen As Integer
                    ' nMaxLen is the furthest end point among the price, quantity and item code
                    ' fields. A shorter barcode is rejected before any Substring call can go out
                    ' of range.
                    nMaxLen = .PriceStart + .PriceLen
                    If nMaxLen < .QtyStart + .QtyLen Then
                        nMaxLen = .QtyStart + .QtyLen
                    End If
                    If nMaxLen < .ItemCodeStart + .ItemCodeLen Then
                        nMaxLen = .ItemCodeStart + .ItemCodeLen
                    End If


                    If nMaxLen > szBarcode.Length Then
                        Exit Function
                    End If

                    ' A start of 0 means the field is not in the layout, and its ByRef output
                    ' keeps the caller's value.
                    If .PriceStart > 0 Then
                        szVal = szBarcode.Substring(.PriceStart, .PriceLen)
                        ' The last PriceDecimal digits become the fraction. Example: field "01250"
                        ' with 2 decimals splits into "012" and "50", and mdVal reads "012.50" as
                        ' 12.5.
                        szWhole = szVal.Substring(0, szVal.Length - .PriceDecimal)
                        szPoint = szVal.Substring(szVal.Length - .PriceDecimal, .PriceDecimal)
                        decAmt = mdVal(szWhole & "." & szPoint)
                    End If
                    If .QtyStart > 0 Then
                        szVal = szBarcode.Substring(.QtyStart, .QtyLen)
                        ' Quantity is split the same way using QtyDecimal.
                        szWhole = szVal.Substring(0, szVal.Length - .QtyDecimal)
                        szPoint = szVal.Substring(szVal.Length - .QtyDecimal, .QtyDecimal)
                        decQty = mdVal(szWhole & "." & szPoint)
                    End If

                    If .ItemCodeStart > 0 Then
                        szVal = szBarcode.Substring(.ItemCodeStart, .ItemCodeLen)
                        szItemCode = szVal
                    End If

                    ' The result is True even if no field is set up, as long as the flag and
                    ' length checks pass.
                    bResult = True

                End If

            End With
        End If

        IsFlagCode = bResult
    End Function
#Region "Button Bar"

    ''' <summary>
    ''' Handles the barcode entry. The box is cleared after every lookup, but left alone when it is
    ''' empty.
    ''' </summary>
    Private Sub btFormReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFormReturn.Click
        Dim decAmt As Decimal = 0
        Dim decQty As Decimal = 0
        If txtBarcode.Text.Trim = "" Then
            Exit Sub
        End If


        Dim szDummy As String = ""
        Dim szItemCode As String = ""
        Dim szBarcode As String = txtBarcode.Text.Trim


        Dim szAry() As String
        Dim bIsFlagCode As Boolean
        bIsFlagCode = False
        szItemCode = ""
        ' Text of the form "n+code" gives a multiplier n and a product code. Example: "3+ABC"
        ' gives multiplier 3 and code "ABC". Plain text is used whole, with multiplier 0. Only the
        ' first two parts are read.
        szAry = szBarcode.Split("+")
        Dim szProdCode As String
        Dim decMultiplyQty As Decimal
        If szAry.Length > 1 Then '1+itemcode
            decMultiplyQty = mdVal(szAry(0))
            szProdCode = szAry(1)
        Else
            szProdCode = szBarcode
            decMultiplyQty = 0
        End If

        ' The normal item lookup runs first. The scale barcode parse is tried only when this
        ' lookup finds nothing.
        Dim drItm As DataRow = MnItmSel(0, szProdCode, False, decMultiplyQty, 0, bIsFlagCode)

        If drItm Is Nothing Then
            ' The full trimmed text, not the split code, is passed to IsFlagCode. The parsed item
            ' code, quantity and amount then go to MnItmSel with the flag-code argument set to
            ' True.
            If IsFlagCode(txtBarcode.Text.Trim, decAmt, decQty, szItemCode) Then
                drItm = MnItmSel(0, szItemCode, True, decQty, decAmt, True)
                If drItm Is Nothing Then
                    ' The error label is set only when both lookups fail.
                    lbBarcodeError.Text = "No Item"
                End If
            Else
                lbBarcodeError.Text = "No Item"
            End If
        End If

        txtBarcode.Text = ""
    End Sub
#End Region

End Class
