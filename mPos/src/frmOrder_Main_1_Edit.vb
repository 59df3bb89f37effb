' Handles the order form's editing actions: changing the selected line's quantity, entering items
' by barcode, scale label or PLU keypad, showing the selected line's details, cancelling all
' lines, and editing tax, service fee, start time, pax and customer. Most actions read or change
' the first row of _dtOdrHdr and the rows of _dtOdrDtl, then call LVRefresh to redraw dgOrder.
' Lines already saved (odrdtlid > 0) are never edited in place: they are copied into a one-row
' table and sent through Save("RowModify"). Lines not yet saved are changed directly and committed
' with AcceptChanges. The PLU and barcode entry paths lead into MnItmSel for new items, or into
' DoEditQty when the text starts with "+".
Imports System.Math
Imports CtrlLlsen.CtlEditKeypad2

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

#Region "Edit Item"
    ''' <summary>
    ''' Sets or adds to the quantity of the selected line. When drRef is given, it is a combo child
    ''' being updated on behalf of its parent: the checks are skipped, and decParentQty holds the
    ''' parent's quantity before the edit.
    ''' </summary>
    Private Sub DoEditQty(ByVal decQty As Decimal, ByVal bAdd As Boolean, decParentQty As Decimal, Optional drRef As DataRow = Nothing)
        If dgOrder.SelectedRows.Count = 0 Then
            Return
        End If

        ' This check always looks at the selected grid row, even in a recursive call for a child.
        If dgOrder.SelectedRows(0).Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineAutoDiscount Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AutoDiscountIteCannotChange", "Auto Discount Item. Cannot Change."), MsgBoxStyle.OkOnly)
            Return
        End If
        Dim dr As DataRow
        Dim nSelRow As Integer
        dr = Nothing
        Dim dtCopy As DataTable
        nSelRow = dgOrder.SelectedRows(0).Index
        If drRef Is Nothing Then
            dr = CType(dgOrder.SelectedRows(0).DataBoundItem, System.Data.DataRowView).Row

            If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "EditOnlyOnMainItem", "Edit Only on Main Item"), MsgBoxStyle.OkOnly)
                Return
            End If
            ' A line counts as sent unless it is unsaved (odrdtlid = 0) or has no pnthdrid and
            ' odrdtlKtnEnd is False. Sent lines need the edit-after-send permission bit. VB's Or
            ' evaluates both sides.
            If Not (dr("odrdtlid") = 0 Or (IIf(IsDBNull(dr("pnthdrid")), 0, dr("pnthdrid")) = 0 AndAlso dr("odrdtlKtnEnd") = False)) Then
                If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder", "Cannot Modify Item Because Already Order"), MsgBoxStyle.OkOnly)
                    Return
                End If
                ' Retail startup types skip the kitchen confirmation; every other type must
                ' confirm with OK.
                If Not (gStartUpType = enumStartUpType.POS_RetailBarcode Or
                        gStartUpType = enumStartUpType.POS_Retail Or
                        gStartUpType = enumStartUpType.POS_WithProp Or
                        gStartUpType = enumStartUpType.POS_RetailNoInventory) Then 'Temp Patch
                    If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString(Me.Name, "ItemAlreadySendToKitchenAreYouSureToModify", "Item Already Send To Kitchen, Are You Sure To Modify"), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
            End If

            If dr("odrdtlQtyPaid") > 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", "Item Already Paid"), MsgBoxStyle.OkOnly)
                Return
            End If

        Else
            ' Recursive child call; the row comes from the grid row the parent loop passed in.
            dr = drRef
        End If
        Dim drTmp As DataRow
        Dim ii As Integer
        Dim decmQtyRatio As Decimal
        ' Combo children follow their parent in the grid. Each following child row is updated
        ' first, with the parent's current odrdtlQty passed as the ratio base. The parent is
        ' changed only after this loop, so the children see its old quantity.
        If drRef Is Nothing AndAlso dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            For ii = nSelRow + 1 To dgOrder.RowCount - 1
                drTmp = CType(dgOrder.Rows(ii).DataBoundItem, System.Data.DataRowView).Row
                If Not (drTmp("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild) Then
                    Exit For
                Else
                    ' This call also runs LVRefresh and reselects nSelRow before the loop moves to
                    ' the next row.
                    DoEditQty(decQty, bAdd, dr("odrdtlQty"), drTmp)
                End If
            Next
        End If

        ' A saved line is moved into a one-row copy of _dtOdrDtl, so the edit reaches the database
        ' through Save and not through the bound table.
        If dr("odrdtlid") > 0 Then
            dtCopy = _dtOdrDtl.Copy()
            dtCopy.Clear()
            dtCopy.ImportRow(dr)
            dr = dtCopy.Rows(0)
        End If

        ' Child quantities keep their ratio to the parent. With parent 2 and child 4, the ratio is
        ' 2: setting 3 gives 6, and adding 3 gives (4/2+3)*2 = 10.
        If decParentQty > 0 Then
            decmQtyRatio = dr("odrdtlQty") / decParentQty
            ' When the parent quantity is 1, an add is treated like a set. With parent 1 and child
            ' 3, adding 2 gives 2*3 = 6.
            If decParentQty = 1 OrElse bAdd = False Then
                dr("odrdtlQty") = decQty * decmQtyRatio
            Else
                dr("odrdtlQty") = ((dr("odrdtlQty") / decmQtyRatio + decQty) * decmQtyRatio)
            End If
        Else
            ' The same rule applies to a plain line. With quantity 1, "+3" gives 3; with quantity
            ' 2, "+3" gives 5.
            If dr("odrdtlQty") = 1 OrElse bAdd = False Then
                dr("odrdtlQty") = decQty
            Else
                dr("odrdtlQty") += decQty
            End If
        End If

        ' Promotions are worked out again for the changed row, by stock item id or else by menu
        ' item id with odrdtlDesp3.
        If dr("stoitmid") > 0 Then
            DoPromotion(dr("stoitmid"), 0, "", Nothing, dr, _bIsMember, False)
        ElseIf dr("mnitmid") > 0 Then
            DoPromotion(0, dr("mnitmid"), dr("odrdtlDesp3"), Nothing, dr, _bIsMember, False)
        End If

        ' Saved rows are committed in the copy and written with Save("RowModify"); unsaved rows
        ' are committed in _dtOdrDtl itself.
        If dr("odrdtlid") > 0 Then
            dtCopy.AcceptChanges()
            Save("RowModify", Nothing, Nothing, dtCopy, True)
        Else
            _dtOdrDtl.AcceptChanges()
        End If
        LVRefresh()
        ' Selects the same grid index again after the refresh, so focus stays on the edited line.
        dgOrder.Rows(nSelRow).Selected = True

    End Sub

    ''' <summary>
    ''' Sets or adds to odrdtlQty of the selected line, with the same sent and paid checks as
    ''' DoEditQty. It has no combo-child propagation and no promotion pass, and it passes False to
    ''' Save.
    ''' </summary>
    Private Sub DoEditDiscount(ByVal decQty As Decimal, ByVal bAdd As Boolean)
        If dgOrder.SelectedRows.Count = 0 Then
            Return
        End If

        Dim dr As DataRow
        dr = CType(dgOrder.SelectedRows(0).DataBoundItem, System.Data.DataRowView).Row

        ' A combo child only gets a message; the Else branch holds all of the edit.
        If dr("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "SubItemCannotEdit", ""), MsgBoxStyle.OkOnly)
        Else
            ' Unlike DoEditQty, every startup type must confirm the change to a sent line.
            If Not (dr("odrdtlid") = 0 Or (IIf(IsDBNull(dr("pnthdrid")), 0, dr("pnthdrid")) = 0 AndAlso dr("odrdtlKtnEnd") = False)) Then
                If (glUsrLevel And enumUsrLevel.LevelCanEditItemAfterSend) = 0 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotModifyItemBecauseAlreadyOrder", ""), MsgBoxStyle.OkOnly)
                    Return
                Else
                    If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemAlreadySendToKitchenAreYouSureToModify", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
            End If

            If dr("odrdtlQtyPaid") > 0 Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
                Return
            End If
            Dim dtCopy As DataTable
            If dr("odrdtlid") > 0 Then
                dtCopy = _dtOdrDtl.Copy()
                dtCopy.Clear()
                dtCopy.ImportRow(dr)
                dr = dtCopy.Rows(0)
            End If

            ' Quantity 1, or bAdd False, replaces the value; otherwise decQty is added.
            If dr("odrdtlQty") = 1 OrElse bAdd = False Then
                dr("odrdtlQty") = decQty
            Else
                dr("odrdtlQty") += decQty
            End If

            If dr("odrdtlid") > 0 Then
                dtCopy.AcceptChanges()
                Save("RowModify", Nothing, Nothing, dtCopy, False)
            Else
                _dtOdrDtl.AcceptChanges()
            End If
            LVRefresh()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Opens the wait dialog modally, so the worker stays busy until the dialog is closed.
    ''' </summary>
    Private Sub bgWait_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWait.DoWork
        _dlgWait.StartPosition = FormStartPosition.CenterScreen
        _dlgWait.ShowDialog()

    End Sub

    ''' <summary>
    ''' Keypad input for the PLU box. "enter" submits through btFormReturn, "clear" and "back" edit
    ''' the text, and any other key is appended. Each key also clears the error label.
    ''' </summary>
    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        lbPLUError.Text = ""
        If szNum = "enter" Then
            btFormReturn.PerformClick()
            Return
        ElseIf szNum = "clear" Then
            txtPLU.Text = ""
            Return
        ElseIf szNum = "back" Then
            If txtPLU.Text.Length = 0 Then Return
            txtPLU.Text = txtPLU.Text.Substring(0, txtPLU.Text.Length - 1)
        Else
            ' Removes any highlighted text before the digit is appended at the end.
            txtPLU.SelectedText = ""
            txtPLU.Text += szNum
        End If

    End Sub

    ''' <summary>
    ''' Reads a weighing-scale label. It returns True as soon as the barcode starts with FlagDigit
    ''' and is long enough for every field, even when no field is configured. A field whose Start
    ''' is 0 is not read, and its ByRef value is left unchanged.
    ''' </summary>
    Private Function IsFlagCode(szBarcode As String, ByRef decPrice As Decimal,
                                ByRef decQty As Decimal, ByRef szItemCode As String) As Boolean
        Dim bRet As Boolean
        bRet = False

        If gdtScaleWeight IsNot Nothing Then
            Dim drScale As dsCom.ScaleTblRow
            ' Only the first row of gdtScaleWeight is read, so it must hold the scale settings.
            drScale = CType(gdtScaleWeight.Rows(0), dsCom.ScaleTblRow)
            If Not drScale.bActive Then
                Return False
            End If

            If szBarcode.StartsWith(drScale.FlagDigit) Then
                ' A code shorter than the furthest field is not a scale label and is read as a plain code.
                If szBarcode.Length < Math.Max(drScale.PriceStart + drScale.PriceLen, Math.Max(drScale.QtyStart + drScale.QtyLen, drScale.ItemCodeStart + drScale.ItemCodeLen)) Then Return False
                Dim szTmp As String
                Dim szTmp1 As String
                Dim szTmp2 As String
                ' Start positions are zero-based for Substring. With PriceStart 7, PriceLen 5,
                ' PriceDecimal 2 and digits "01250", this gives "012" & "." & "50", which is
                ' 12.50.
                If drScale.PriceStart > 0 Then
                    szTmp = szBarcode.Substring(drScale.PriceStart, drScale.PriceLen)
                    szTmp1 = szTmp.Substring(0, szTmp.Length - drScale.PriceDecimal)
                    szTmp2 = szTmp.Substring(szTmp.Length - drScale.PriceDecimal, drScale.PriceDecimal)
                    decPrice = mdVal(szTmp1 & "." & szTmp2)
                End If
                If drScale.QtyStart > 0 Then
                    szTmp = szBarcode.Substring(drScale.QtyStart, drScale.QtyLen)
                    szTmp1 = szTmp.Substring(0, szTmp.Length - drScale.QtyDecimal)
                    szTmp2 = szTmp.Substring(szTmp.Length - drScale.QtyDecimal, drScale.QtyDecimal)
                    decQty = mdVal(szTmp1 & "." & szTmp2)
                End If
                ' The item code is kept as text, leading zeros included, and is passed on as the
                ' PLU.
                If drScale.ItemCodeStart > 0 Then
                    szTmp = szBarcode.Substring(drScale.ItemCodeStart, drScale.ItemCodeLen)
                    szItemCode = szTmp
                End If
                bRet = True
            End If
        End If
        Return bRet
    End Function

    Private Sub btFormReturn_Click(sender As Object, e As EventArgs) Handles btFormReturn.Click
        ' Nothing is entered when no order header is open.
        If _dtOdrHdr.Rows.Count = 0 Then Return
        Dim decPrice As Decimal
        Dim decQty As Decimal
        Dim szPLU As String
        If pnlBarcode.Visible Then
            Dim dr As DataRow
            dr = Nothing
            Dim szTmp As String
            szTmp = ""
            If txtBarcode.Text.Trim = "" Then Return
            szPLU = ""
            ' A scale label selects its item with the weighed quantity and label price. The True
            ' argument sets MnItmSel apart from the plain PLU path.
            If IsFlagCode(txtBarcode.Text.Trim, decPrice, decQty, szPLU) Then
                dr = MnItmSel(0, 0, 0, szPLU, True, decQty, decPrice, "", "", "", "", False)
                If dr Is Nothing Then
                    lbBarcodeError.Text = "No Item"
                End If

            Else
                szTmp = txtBarcode.Text.Trim
                ' "+N" adds N to the selected line through DoEditQty. Only the part before any
                ' further "+" is read.
                If szTmp.StartsWith("+") Then
                    Dim szArr() As String
                    szArr = szTmp.Substring(1).Split("+"c)
                    decQty = mdVal(szArr(0))
                    DoEditQty(decQty, True, 0)

                Else

                    Dim szArr() As String
                    ' "PLU+qty" sets the quantity, so "12345+2" gives PLU 12345 and quantity 2.
                    ' Without a "+", the quantity is 0.
                    szArr = szTmp.Split("+"c)
                    If szArr.Length > 1 Then
                        szPLU = szArr(0)
                        decQty = mdVal(szArr(1))
                    Else
                        szPLU = szTmp
                        decQty = 0
                    End If
                    dr = MnItmSel(0, 0, 0, szPLU, False, decQty, 0, "", "", "", "", False)
                    If dr Is Nothing Then
                        lbBarcodeError.Text = "No Item"
                    End If
                End If


            End If
            txtBarcode.Text = ""

        ElseIf pnlPLU.Visible Then
            If txtPLU.Text.Trim = "" Then Return
            Dim szTmp As String

            szTmp = txtPLU.Text.Trim

            decQty = 0
            ' The PLU panel follows the barcode rules, but without scale labels and without the
            ' "No Item" message.
            If szTmp.StartsWith("+") Then
                Dim szArr() As String
                szArr = szTmp.Substring(1).Split("+"c)
                decQty = mdVal(szArr(0))

                DoEditQty(decQty, True, 0)
            Else
                Dim szArr() As String
                szArr = szTmp.Split("+"c)
                If szArr.Length > 1 Then
                    decQty = mdVal(szArr(1))
                End If
                MnItmSel(0, 0, 0, szArr(0), False, decQty, 0, "", "", "", "", False)

            End If
            txtPLU.Text = ""

        End If


    End Sub
    ''' <summary>
    ''' Fills lbItemMsg and lbHdrCreator from the selected line and the order header.
    ''' </summary>
    Private Sub RefreshHeader()
        If dgOrder.SelectedRows.Count = 0 Then Return
        ' Mono's grid selects the next row while it still removes a deleted line, when the view
        ' no longer holds that row's line; the selection made after the delete shows the header.
        If dgOrder.SelectedRows(0).DataBoundItem Is Nothing Then Return

        Dim row As DataRow
        row = CType(dgOrder.SelectedRows(0).DataBoundItem, System.Data.DataRowView).Row
        Dim szHdrCreatorUserName As String
        Dim szTmp As String
        szTmp = ""
        szTmp += row("odrdtlDesp1") & vbNewLine
        ' The quantity is shown with at most one decimal, so 2.5 shows as "2.5" and 3 as "3".
        szTmp += "Qty: " & CDec(mdVal(row("odrdtlQty"))).ToString("##0.#")
        If row("odrdtlQtyPaid") <> 0 Then
            szTmp += " : Qty Paid: " & CDec(row("odrdtlQtyPaid")).ToString("##0.#")
        End If
        szTmp += vbNewLine
        szTmp += "Item price: "
        If row("odrdtlDesp3") <> "" Then
            szTmp += row("odrdtlDesp3") + " : "
        End If

        szTmp += CDec(row("odrdtlPrice")).ToString(gszCurrencyFormat) & vbNewLine
        If Not IsDBNull(row("odrdtlKtnTime")) Then
            szTmp += "Dept. time: " & CDate(row("odrdtlKtnTime")).ToString(gszDateTimeShortSimpleFormat) & vbNewLine
        End If
        ' The take-away note is shown only for the listed startup types.
        If CBool(row("odrdtlTakeAway")) Then
            If gStartUpType = enumStartUpType.Non Or
                gStartUpType = enumStartUpType.POS_Barcode OrElse
                gStartUpType = enumStartUpType.POS_Rtl_PLU Then
                szTmp += "TakeAway" & vbNewLine
            End If
        End If
        If row("odrdtlDesp2") <> "" Then
            szTmp += "Property: " & clsCommon.PropCodeToView(CStr(row("odrdtlDesp2")), enumPropListType.Comma) & vbNewLine
        End If

        ' Shows the line's creator, then a comma and the header's BillUserName when that is not
        ' blank. DBNull is shown as empty.
        lbHdrCreator.Text = IIf(row("odrdtlCreateUser") Is DBNull.Value, "", row("odrdtlCreateUser"))
        szHdrCreatorUserName = IIf(_dtOdrHdr.Rows(0)("BillUserName") Is DBNull.Value, "", _dtOdrHdr.Rows(0)("BillUserName"))
        If szHdrCreatorUserName.Trim <> "" Then
            lbHdrCreator.Text += ", " & szHdrCreatorUserName
        End If


        lbItemMsg.Text = szTmp

    End Sub

    Private Sub dgOrder_SelectionChanged(sender As Object, e As EventArgs) Handles dgOrder.SelectionChanged
        RefreshHeader()

    End Sub

    ''' <summary>
    ''' Removes every line of the order after confirmation and a permission check. Saved orders go
    ''' through clsDBExec.CancelTable; unsaved ones are cleared in memory.
    ''' </summary>
    Public Sub DoCancelAll()
        If _dtOdrDtl.Rows.Count = 0 Then Return
        Dim nDeleteType As Int32
        nDeleteType = 0

        ' An order with an e-order reference that is not yet ended uses its own confirm dialog,
        ' which also chooses nDeleteType. Every other order uses a plain OK/Cancel and keeps type
        ' 0. AndAlso stops DBNull from reaching the string compare.
        If Not _dtOdrHdr.Rows(0)("odrhdrEodrRefid") Is DBNull.Value AndAlso
            _dtOdrHdr.Rows(0)("odrhdrEodrRefid") <> "" AndAlso
            _dtOdrHdr.Rows(0)("odrhdrEodrEnd") = 0 Then
            Dim dlg = New dlgEOrder_DeleteConfirm
            If dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
            nDeleteType = dlg._nType
        Else
            If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToCancelAllItem", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        End If


        ' For a saved order, users without the delete-all-after-send bit must pass the captain
        ' password dialog.
        If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
            If (glUsrLevel And enumUsrLevel.LevelCanDeleteAllItemAfterSend) = 0 Then
                Dim dlg As New dlgCaptainPw
                dlg._nViewType = dlgCaptainPw.enumViewType.PermissionDeleteAllAfterSend
                If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Dim szMLogRemark As String
            szMLogRemark = ""
            ' If CancelTable returns False, the paid-item message is shown and the screen is left
            ' unchanged.
            If clsDBExec.CancelTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, glUsrName, szMLogRemark, System.Environment.MachineName, nDeleteType) = False Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
                Return
            End If
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanDeleteBeforeSend) = 0 Then
                Dim dlg As New dlgCaptainPw
                dlg._nViewType = dlgCaptainPw.enumViewType.PermissionDeleteBeforeSend
                If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            End If

            ' An unsaved order has nothing stored, so clearing the rows is enough.
            _dtOdrDtl.Rows.Clear()
        End If
        If _gfDualScreen IsNot Nothing Then _gfDualScreen.ClearItem()
        LVRefresh()
    End Sub

    Public Sub DoActivate()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Edits the shared GST rate. On OK, the value is written to the TCommon row for GSTTax and
    ''' copied to gdecTaxFee, so later totals use it. The list is refreshed even on Cancel.
    ''' </summary>
    Public Function DoGovTax() As Boolean
        Dim dlg = New dlgOrder_Number
        dlg._decNum = gdecTaxFee
        dlg.lbTitle.Text = "Gov Tax"
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Dim Sql1 As String
            Dim Err1 As String
            Sql1 = ""
            Err1 = ""

            Dim SqlH As String
            Dim ErrH As String
            SqlH = ""
            ErrH = ""
            ' The TCommon change built by mdSQLTransSet is wrapped in begin and commit statements,
            ' then run by mdSQLTransEndRet.
            SqlH += " begin transaction " & vbNewLine
            mdSQLTransSet(SqlH, "TCommon", "comFloat=" & dlg._decNum, "comid=" & enumComID.GSTTax)
            SqlH += " COMMIT TRANSACTION " & vbNewLine
            mdSQLTransEndRet(SqlH)
            gdecTaxFee = dlg._decNum
        End If
        LVRefresh()
    End Function
    ''' <summary>
    ''' Works like DoGovTax for the service fee. It writes both the shared TCommon value for
    ''' SvcChgFee and this order's odrhdrSvcPercent.
    ''' </summary>
    Public Function DoSvcTax() As Boolean
        Dim dlg = New dlgOrder_Number
        dlg._decNum = _dtOdrHdr.Rows(0)("odrhdrSvcPercent")
        dlg.lbTitle.Text = "Service Fee"
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Dim Sql1 As String
            Dim Err1 As String
            Sql1 = ""
            Err1 = ""

            Dim SqlH As String
            Dim ErrH As String
            SqlH = ""
            ErrH = ""
            SqlH += " begin transaction " & vbNewLine
            mdSQLTransSet(SqlH, "TCommon", "comFloat=" & dlg._decNum, "comid=" & enumComID.SvcChgFee)
            SqlH += " COMMIT TRANSACTION " & vbNewLine
            mdSQLTransEndRet(SqlH)
            _dtOdrHdr.Rows(0)("odrhdrSvcPercent") = dlg._decNum
        End If
        LVRefresh()
    End Function

    ''' <summary>
    ''' Lets the user pick the order time, starting from the stored time or the current time if none
    ''' is stored.
    ''' </summary>
    Public Function DoStartTime() As Boolean
        Dim dlg As New dlgOrder_Time
        If _dtOdrHdr.Rows.Count = 0 Then Return False
        dlg.lbTitle.Text = "Time"

        If _dtOdrHdr.Rows(0)("odrhdrTime") Is DBNull.Value Then
            dlg.timeEdit.Time = Now
        Else
            dlg.timeEdit.Time = _dtOdrHdr.Rows(0)("odrhdrTime")
        End If
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Dim nHH As Integer
            Dim nMM As Integer
            nHH = dlg.timeEdit.Time.Hour
            nMM = dlg.timeEdit.Time.Minute
            Try
                ' Only the hour and minute are kept; the date is today and the seconds are 0. Any
                ' exception is swallowed, so the old value stays.
                _dtOdrHdr.Rows(0)("odrhdrTime") = New DateTime(Now.Year, Now.Month, Now.Day, nHH, nMM, 0)

            Catch ex As Exception
            End Try
            LVRefresh()
            Return True
        End If
        Return False

    End Function

    Public Function DoPax() As Boolean
        ' For the two MSSG startup types, the pax action sets the order time instead.
        If gStartUpType = enumStartUpType.POS_MSSG OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then

            Return DoStartTime()
        End If

        Dim dlg = New dlgOrder_Qty
        dlg._Type = dlgOrder_Qty.enumFormType.FormQty
        dlg.lbTitle.Text = "Pax"
        ' The current pax is shown with up to four decimals.
        dlg.txtQty.Text = mdVal(_dtOdrHdr.Rows(0)("odrhdrPax")).ToString("##0.####")
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            _dtOdrHdr.Rows(0)("odrhdrPax") = mdVal(dlg.txtQty.Text)
            ' Only an order already saved is written at once; a new order keeps the value in
            ' memory until it is saved.
            If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
                If Save("Order", Nothing, Nothing, Nothing, True) = False Then Return False
            End If
            LVRefresh()
            Return True
        End If
        Return False


    End Function
    ''' <summary>
    ''' Chooses the customer for the order. A package check comes first. A particular key code, the
    ''' DebitCard module or _nUIShowCustDlg sends the user to DoCstDlg; every other case uses the
    ''' customer list dialog.
    ''' </summary>
    Public Sub DoCust()
        If clsPkgCtrl.ChkPkg(Me, enumSubPkg.CstInfo, True) = False Then Return
        If clsKeyCode.GetKeyCode() = "BkJ8" OrElse (gModuleType And enumModuleType.DebitCard) Then
            DoCstDlg()
            Return
        End If

        If _nUIShowCustDlg Then
            DoCstDlg()
            Return
        End If

        If _dtOdrHdr.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "PlsSelectTable", "Please Select Table"), MsgBoxStyle.OkOnly)
            Return
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanViewCustomerList) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        Dim dlg As New dlgCstListSel

        If dlg.ShowDialog(Me) = DialogResult.OK Then

            ' A new customer clears any deposit amount held for the previous one.
            _decDepositAmt = 0
            _dtOdrHdr.Rows(0)("cstid") = dlg._id
            _dtOdrHdr.Rows(0)("cstDispName") = dlg._szCstDispName
            ' With deposit points, or the MSSGWithBarcode type, a member card's balance is copied
            ' into odrhdrMoney1.
            If mdUseDepositPoint() OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
                If IsMemberCard(CInt(_dtOdrHdr.Rows(0)("cstid"))) Then
                    _dtOdrHdr.Rows(0)("odrhdrMoney1") = dlg._decBalanceAmt
                End If
            End If
            ' Member pricing applies only when the chosen customer has a non-blank card number and
            ' a positive id. Promotions are then worked out again for that state.
            If gModuleType And enumModuleType.MemberPromotion Then
                If dlg._szCardNum.Trim <> "" AndAlso dlg._id > 0 Then
                    _bIsMember = True
                Else
                    _bIsMember = False
                End If
                DoMemberPromotion()
            End If

            ' Saved orders are written at once; a failed save skips the refresh.
            If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
                If Save("Order", Nothing, Nothing, Nothing, True) = False Then Return
            End If
            LVRefresh()
        End If
    End Sub


    Public Sub ResetKtnSeq()
        _dtOdrHdr.Rows(0)("odrhdrKtnSeq") = 0
    End Sub

    ''' <summary>
    ''' Receives scale readings from another thread. Readings are ignored while the form is disposed
    ''' or hidden.
    ''' </summary>
    Public Sub CallBack_ScaleWeight(ByVal data As String, ByVal szPrevData As String)
        If Me.IsDisposed Then Exit Sub
        If Not Me.Visible Then Exit Sub

        ' Calls itself again on the UI thread with the same arguments, since controls may only be
        ' touched there.
        If Me.InvokeRequired Then
            Dim d As New DoStuffDelegate(AddressOf CallBack_ScaleWeight)
            Me.Invoke(d, New Object() {data, szPrevData})
        Else
            ' The reading is always shown in txtBarcode; an "Error" reading or one that parses to
            ' 0 ends the method here.
            txtBarcode.Text = data
            If data = "Error" Then
                Return
            End If
            If mdVal(data) = 0 Then Exit Sub

        End If

    End Sub

End Class
