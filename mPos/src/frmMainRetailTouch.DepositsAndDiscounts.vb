' Handles order-line actions on the touch retail form: it builds a summary of the selected line,
' cancels the whole order, opens deposit dialogs, and changes prices, discounts and extra charges.
' A discount on one line is stored on that row in odrdtlPropAddAmt, odrdtlPropMinusAmt and
' odrdtlPropMinusPercent. A discount or extra charge on the whole order is added as a separate
' line, built by InsertItemDiscount from the store item coded DISCOUNT or EXTRA CHARGES. The
' editing actions share the same guards: CheckReadOnlyRow, a user-level permission bit, and
' rejection of set lines. Amount reductions also pass CheckMinPrice. Every path works on the
' selected dgOrder row and the form's _dtOdrDtl table, then accepts changes and calls LVRefresh.
Imports System


Imports CtrlLock
Imports CtrlLlsen

Imports mPos.clsCommon
Imports mPos.clsUpdateSQL
Imports mPos.clsSQLCommon
Imports mPos.clsDBExec
Imports mPos.clsSQLCheck
Imports mPos.clsExpTAEOP
Imports mPos.clsKtnLink

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb


Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Columns

Imports Microsoft.AspNet.SignalR.Client

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports DevExpress.XtraSplashScreen
Imports System.Management

Imports SecuGen.FDxSDKPro.Windows


Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a multi-line summary of the selected order line: description, quantity, item price,
    ''' department time, a TakeAway marker and property codes. It returns at once when no row is
    ''' selected, because it reads the first selected row directly.
    ''' </summary>
    Private Sub RefreshHeader()
        Dim oRow As DataRow
        Dim szDisp As String

        If dgOrder.SelectedRows.Count = 0 Then Return

        oRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row
        szDisp = ""
        szDisp += oRow("odrdtlDesp1") & vbCrLf

        ' The format shows at most one decimal place, so a quantity of 2.50 becomes "2.5" and 3
        ' becomes "3". The paid quantity is added only when it is nonzero.
        szDisp += "Qty: " + CDec(oRow("odrdtlQty")).ToString("##0.#")
        If oRow("odrdtlQtyPaid") <> 0 Then
            szDisp += " : Qty Paid: " + CDec(oRow("odrdtlQtyPaid")).ToString("##0.#")
        End If
        szDisp += vbCrLf

        szDisp += "Item price: "
        ' A non-empty odrdtlDesp3 is put in front of the price as a label, for example "Item
        ' price: Large : " followed by the price in the currency format.
        If oRow("odrdtlDesp3") <> "" Then
            szDisp += oRow("odrdtlDesp3") + " : "
        End If
        szDisp += CDec(oRow("odrdtlPrice")).ToString(gszCurrencyFormat) & vbCrLf

        ' The department time is shown only when the column is not DBNull, because CDate would
        ' fail on a null value.
        If Not IsDBNull(oRow("odrdtlKtnTime")) Then
            szDisp += "Dept. time: " + CDate(oRow("odrdtlKtnTime")).ToString("HH:mm:ss") + vbCrLf
        End If

        If CBool(oRow("odrdtlTakeAway")) Then
            ' The TakeAway marker is shown only for the Non, POS_Barcode and POS_Rtl_PLU startup
            ' types, even when the row is flagged as take-away.
            If gStartUpType = enumStartUpType.Non Or gStartUpType = enumStartUpType.POS_Barcode OrElse gStartUpType = enumStartUpType.POS_Rtl_PLU Then
                szDisp += "TakeAway" & vbCrLf
            End If
        End If

        If oRow("odrdtlDesp2") <> "" Then
            ' Property codes in odrdtlDesp2 go through PropCodeToView with the Comma list type
            ' before they are displayed.
            szDisp += "Property: " & PropCodeToView(CStr(oRow("odrdtlDesp2")), enumPropListType.Comma) + vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the summary each time the grid selection moves, so it always describes the current
    ''' row.
    ''' </summary>
    Private Sub dgOrder_SelectionChanged(sender As Object, e As EventArgs)
        RefreshHeader()
    End Sub

    ''' <summary>
    ''' Cancels every line of the current order. The checks run in order: the order has lines, the
    ''' user has the permission bit, no line has any paid quantity, and the user confirms. Only then
    ''' is the order cancelled.
    ''' </summary>
    Public Sub DoCancelAll()
        If _dtOdrDtl.Rows.Count = 0 Then Return

        ' The permission bit is tested with a bitwise And against glUsrLevel. A result of zero
        ' means the user lacks it, and the message shown refers to items already sent.
        If (glUsrLevel And enumUsrLevel.LevelCanDeleteAllItemAfterSend) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CannotDeleteItemBecauseAlreadySendToKitchen", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' A single line with any paid quantity blocks the whole cancellation, so a partly paid
        ' order cannot be cleared from here.
        For Each oRow As DataRow In _dtOdrDtl.Rows
            If oRow("odrdtlQtyPaid") > 0 Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "SomeItemAlreadyPaid", "Some Item Already Paid"), MsgBoxStyle.OkOnly)
                Return
            End If
        Next

        If dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "AreYouSureToCancelAllItem", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Return
        End If

        ' A header id above zero means the order has already been stored. It is then cancelled
        ' through CancelTable, which receives the header, detail and row-version tables, the user
        ' name and the machine name. A failure shows the ItemAlreadyPaid message.
        If _dtOdrHdr.Rows(0)("odrhdrid") > 0 Then
            Dim szErr As String = ""
            If Not CancelTable(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, glUsrName, szErr, Environment.MachineName, 0) Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "ItemAlreadyPaid", ""), MsgBoxStyle.OkOnly)
            End If
        Else
            ' An unsaved order exists only in memory, so clearing the detail rows is enough.
            _dtOdrDtl.Rows.Clear()
        End If

        ' The list is refreshed on both the saved and the unsaved paths.
        LVRefresh()
    End Sub


    ''' <summary>
    ''' Opens a deposit dialog for a new deposit. When gbMustOpenCash is set, the cashier status
    ''' must be neither ChrNotOpen nor ChrNotInit. The dialog result is not used afterwards.
    ''' </summary>
    Public Sub DoNewDeposit()
        If gbMustOpenCash Then
            Dim nCashStatus As clsChrCtrl.enumChrStatus = clsChrCtrl.GetCashierStatus("")
            If nCashStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Or nCashStatus = clsChrCtrl.enumChrStatus.ChrNotInit Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CashNotYetOpen", ""), MsgBoxStyle.OkOnly)
                Return
            End If
        End If

        Dim dtTrnHdr As New DataTable
        Dim dset As New DataSet
        dtTrnHdr.Merge(_dtTrnHdr)
        ' A nonzero result of the And with the DepositSelectItem flag counts as True and picks the
        ' item-based deposit dialog. Otherwise the customer deposit info dialog is used.
        If ((gModuleType And enumModuleType.DepositSelectItem)) Then
            Dim rtn As Windows.Forms.DialogResult
            Dim _frm As dlgAxisDeposit

            ' The dialog gets its own DataTable merged from _dtTrnHdr. Its header id is zero,
            ' which marks this as a new deposit rather than an existing bill.
            _frm = New dlgAxisDeposit
            _frm._nTrnhdrid = 0
            _frm._dtTrnHdr = New DataTable
            _frm._dtTrnHdr.Merge(_dtTrnHdr)
            _frm.Text = "Deposit"

            rtn = _frm.ShowDialog(Me)
            If rtn = Windows.Forms.DialogResult.OK Then
            End If
        Else
            Dim rtn As Windows.Forms.DialogResult
            Dim _frm As dlgCstDpstInfo

            _frm = New dlgCstDpstInfo
            _frm._dtTrnHdr = New DataTable
            _frm._dtTrnHdr.Merge(_dtTrnHdr)
            _frm.Text = "Deposit"

            rtn = _frm.ShowDialog(Me)
            If rtn = Windows.Forms.DialogResult.OK Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' With the DepositSelectItem flag, shows the deposit list and, on OK, loads the chosen bill
    ''' through DoLoadDepositBill using the list's _trnhdrid. Without the flag, it opens the same
    ''' customer deposit dialog as DoNewDeposit.
    ''' </summary>
    Public Sub DoDepositList()
        Dim dtTrnHdr As New DataTable
        Dim dset As New DataSet
        dtTrnHdr.Merge(_dtTrnHdr)
        If ((gModuleType And enumModuleType.DepositSelectItem)) Then
            Dim rtn As Windows.Forms.DialogResult

            Dim _frm As New frmAxisDpstList
            _frm.Text = "Deposit"
            rtn = _frm.ShowDialog(Me)
            If rtn = Windows.Forms.DialogResult.OK Then
                DoLoadDepositBill(_frm._trnhdrid)
            End If
        Else
            Dim rtn As Windows.Forms.DialogResult
            Dim _frm As dlgCstDpstInfo

            _frm = New dlgCstDpstInfo
            _frm._dtTrnHdr = New DataTable
            _frm._dtTrnHdr.Merge(_dtTrnHdr)
            _frm.Text = "Deposit"

            rtn = _frm.ShowDialog(Me)
            If rtn = Windows.Forms.DialogResult.OK Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user change the price or per-line adjustment of the selected row. The branches
    ''' below fill the dialog from the row. After OK, the same discount type decides how the entered
    ''' value is applied: as a direct price, a new discount or extra-charge line, or a signed
    ''' per-line adjustment.
    ''' </summary>
    Public Sub DoPriceOverride()
        If dgOrder.RowCount = 0 Then Return

        If CheckReadOnlyRow() Then Return

        If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        Dim decOverrideQty As Decimal = 0
        Dim _frm As New dlgOrder_Discount

        ' The amount text starts empty, so a row that matches none of the branches below opens the
        ' dialog blank.
        _frm.txtAmt.Text = ""

        Dim oRow As DataRow
        oRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        ' Set lines, both parent and child, cannot be edited here.
        If oRow("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild _
            Or oRow("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        ' For an existing discount or extra-charge line, the dialog is filled with the absolute
        ' price in amount mode. On OK the value goes through InsertItemDiscount, which appends a
        ' new line.
        If dgOrder.SelectedRows(0).Cells.Item("odrdtlLineType").Value = enumTrnDtlLineType.LineDiscount Then
            _frm.txtAmt.Text = Math.Abs(CDec(oRow("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            _frm._bModeAmount = True
            _frm._DiscountType = enumDiscountType.Discount
        ElseIf dgOrder.SelectedRows(0).Cells.Item("odrdtlLineType").Value = enumTrnDtlLineType.LineExtraCharges Then
            _frm.txtAmt.Text = Math.Abs(CDec(oRow("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            _frm._bModeAmount = True
            _frm._DiscountType = enumDiscountType.ExtraCharges
        ElseIf clsKeyCode.GetKeyCode() = "pKhG54" Or gStartUpType = enumStartUpType.POS_Eyewear Then
            _frm.txtAmt.Text = Math.Abs(CDec(oRow("odrdtlPrice"))).ToString("#,##0.00;-#,##0.00")
        ElseIf oRow("odrdtlPropMinusPercent") > 0 Then
            _frm.txtAmt.Text = "+" & CDec(oRow("odrdtlPropMinusPercent")).ToString()
            _frm._bModeAmount = False
            _frm._DiscountType = enumDiscountType.OneItem
        ElseIf oRow("odrdtlPropMinusPercent") < 0 Then
            _frm.txtAmt.Text = CDec(-oRow("odrdtlPropMinusPercent")).ToString()
            _frm._bModeAmount = False
            _frm._DiscountType = enumDiscountType.OneItem
        ElseIf oRow("odrdtlPropMinusAmt") > 0 Then
            _frm.txtAmt.Text = "+" & CDec(oRow("odrdtlPropMinusAmt")).ToString("#,##0.00;-#,##0.00")
            _frm._bModeAmount = True
            _frm._DiscountType = enumDiscountType.OneItem
        ElseIf oRow("odrdtlPropMinusAmt") < 0 Then
            _frm.txtAmt.Text = CDec(-oRow("odrdtlPropMinusAmt")).ToString("#,##0.00;-#,##0.00")
            _frm._bModeAmount = True
            _frm._DiscountType = enumDiscountType.OneItem
        End If

        Dim rtn As Windows.Forms.DialogResult

        rtn = _frm.ShowDialog(Me)
        If rtn = Windows.Forms.DialogResult.OK Then
            ' This is the direct price path for the key code or eyewear startup. It is skipped for
            ' discount and extra-charge lines, which fall through to the InsertItemDiscount
            ' branches.
            If (clsKeyCode.GetKeyCode() = "pKhG54" Or gStartUpType = enumStartUpType.POS_Eyewear) _
                AndAlso oRow("odrdtlLineType") <> enumTrnDtlLineType.LineDiscount _
                AndAlso oRow("odrdtlLineType") <> enumTrnDtlLineType.LineExtraCharges Then
                Dim dtData As New DataTable
                Dim szSQL As String

                szSQL = "select stoitmMinPrice from TStoItmAcc where stoitmid=" & CInt(oRow("stoitmid"))
                mdSQLFillData(szSQL, dtData, Nothing)
                ' When there is no item row or the minimum price is null, no minimum check is made
                ' and the new price is accepted.
                If dtData.Rows.Count = 0 OrElse IsDBNull(dtData(0)(0)) Then

                ElseIf dtData(0)(0) > 0 AndAlso mdVal(_frm.txtAmt.Text) < dtData(0)(0) Then
                    Dim phoneNo As String = ""
                    Dim verMethod As enumVerifyMethod
                    If (Not DoPermission(phoneNo, verMethod)) Then
                        Return
                    End If
                    oRow("odrdtlRdmPhoneNumber") = phoneNo
                    oRow("odrdtlRdmMbinfid") = verMethod
                End If

                oRow("odrdtlPrice") = mdVal(_frm.txtAmt.Text)
            ElseIf _frm._DiscountType = enumDiscountType.ExtraCharges Then
                InsertItemDiscount(enumDiscountType.ExtraCharges, _frm._bModeAmount, mdVal(_frm.txtAmt.Text))
            ElseIf _frm._DiscountType = enumDiscountType.Discount Then
                InsertItemDiscount(enumDiscountType.Discount, _frm._bModeAmount, mdVal(_frm.txtAmt.Text))
            ElseIf _frm._DiscountType = enumDiscountType.OneItem Then
                Dim decSignAmt As Decimal
                Dim decNewPrice As Decimal
                ' A leading "+" means an increase. Any other text is taken as a reduction, so in
                ' amount mode "5" on a price of 20 gives decSignAmt -5 and a candidate price of
                ' 15.
                If _frm.txtAmt.Text.StartsWith("+") Then
                    decSignAmt = mdVal(_frm.txtAmt.Text)
                Else
                    decSignAmt = -mdVal(_frm.txtAmt.Text)
                End If

                ' Amount mode checks the candidate price against the minimum. On success only one
                ' of the add and minus amounts is nonzero, and the percentage is cleared. On
                ' failure CheckMinPrice has already shown its message and the row keeps its old
                ' values.
                If _frm._bModeAmount Then
                    decNewPrice = oRow("odrdtlPrice") + decSignAmt
                    If (CheckMinPrice(oRow("stoitmid"), decNewPrice)) Then
                        If decSignAmt >= 0 Then
                            oRow("odrdtlPropMinusPercent") = 0
                            oRow("odrdtlPropAddAmt") = decSignAmt
                            oRow("odrdtlPropMinusAmt") = 0
                        Else
                            oRow("odrdtlPropMinusPercent") = 0
                            oRow("odrdtlPropAddAmt") = 0
                            oRow("odrdtlPropMinusAmt") = decSignAmt
                        End If
                    End If

                Else
                    ' Percent mode stores the signed percentage and clears both amounts. No
                    ' minimum price check is made on this path.
                    oRow("odrdtlPropMinusPercent") = decSignAmt
                    oRow("odrdtlPropAddAmt") = 0
                    oRow("odrdtlPropMinusAmt") = 0
                End If

            End If
            ' Accepting changes commits the edited row, so the detail table holds no pending
            ' changes afterwards.
            _dtOdrDtl.AcceptChanges()
            If _frm._DiscountType = enumDiscountType.OneItem Then
                ' For a line already saved (odrdtlid above zero), the row is imported into an
                ' emptied copy of the detail table, and oRow is repointed to that copy.
                If oRow("odrdtlid") > 0 Then
                    Dim dt As DataTable = _dtOdrDtl.Copy
                    dt.Clear()
                    dt.ImportRow(oRow)
                    oRow = dt.Rows(0)
                End If
                _dtOdrDtl.AcceptChanges()
            End If
            LVRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Applies a preset discount chosen from a selection dialog. It has the same guards as
    ''' DoPriceOverride and also refuses existing discount or extra-charge lines. A one-item choice
    ''' changes the selected row; any other choice adds a discount or extra-charge line for the
    ''' whole order.
    ''' </summary>
    Public Sub DoDiscountSelection()
        Dim decOverrideQty As Decimal = 0

        If dgOrder.RowCount = 0 Then Return

        If CheckReadOnlyRow() Then Return

        If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountSelection) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        Dim oRow As DataRow
        oRow = CType(dgOrder.SelectedRows(0).DataBoundItem, DataRowView).Row

        If oRow("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild _
            Or oRow("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "SetItemCannotEdit", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        If oRow("odrdtlLineType") = enumTrnDtlLineType.LineDiscount _
            Or oRow("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "DiscountItemCannotDiscountAgain", ""), MsgBoxStyle.OkOnly)
            Return
        End If

        Dim _frm As New dlgOrder_DiscountSelect

        Dim rtn As Windows.Forms.DialogResult
        rtn = _frm.ShowDialog(Me)
        If rtn = Windows.Forms.DialogResult.OK Then
            ' The dialog value is negated, so a selected 10 becomes -10 for the per-line fields.
            ' InsertItemDiscount receives the unsigned value and applies its own sign.
            Dim decDiscount As Decimal = -mdVal(_frm._decDiscountValue)
            If _frm._nDiscountType = dlgOrder_DiscountSelect.enumDiscountType.OneItem Then
                Dim decNewPrice As Decimal
                If _frm._bModeAmount Then
                    ' In amount mode the candidate price is the current price minus the value. For
                    ' example, 20 with a discount of 3 gives 17, which must still meet the item's
                    ' minimum price.
                    decNewPrice = oRow("odrdtlPrice") + decDiscount
                    If (CheckMinPrice(oRow("stoitmid"), decNewPrice)) Then
                        oRow("odrdtlPropMinusPercent") = 0
                        oRow("odrdtlPropAddAmt") = 0
                        oRow("odrdtlPropMinusAmt") = decDiscount
                    End If
                Else
                    oRow("odrdtlPropMinusPercent") = decDiscount
                    oRow("odrdtlPropAddAmt") = 0
                    oRow("odrdtlPropMinusAmt") = 0
                End If
            ElseIf _frm._nDiscountType = dlgOrder_DiscountSelect.enumDiscountType.AllItem Then
                InsertItemDiscount(enumDiscountType.Discount, _frm._bModeAmount, mdVal(_frm._decDiscountValue))
            Else
                InsertItemDiscount(enumDiscountType.ExtraCharges, _frm._bModeAmount, mdVal(_frm._decDiscountValue))
            End If
        End If

        ' These final steps run whether or not the dialog returned OK.
        _dtOdrDtl.AcceptChanges()
        If oRow("odrdtlid") > 0 Then
            Dim dt As DataTable = _dtOdrDtl.Copy
            dt.Clear()
            dt.ImportRow(oRow)
            oRow = dt.Rows(0)
        End If
        _dtOdrDtl.AcceptChanges()
        LVRefresh()
    End Sub

    ''' <summary>
    ''' Appends a discount or extra-charge line priced from decAmount. Any other discount type exits
    ''' the lookup loop with an empty result, so no line is added and no message is shown.
    ''' </summary>
    Private Sub InsertItemDiscount(ByVal nDiscountType As enumDiscountType _
        , ByVal bIsAmount As Boolean _
        , ByVal decAmount As Decimal _
        , Optional ByVal bReadOnlyRow As Boolean = False _
        , Optional ByVal nGrpId As Integer = 0)

        Dim decAmtDiscount As Decimal
        Dim dtItem As DataTable
        Dim nTry As Integer = 0
        Dim szSQL As String
        Dim szPercentDiscount As String = ""

        ' The store item is looked up by its fixed code. After each empty result CheckDiscountItem
        ' is called before the next attempt, up to three attempts in all.
        Do
            dtItem = New DataTable
            If nDiscountType = enumDiscountType.ExtraCharges Then
                szSQL = "select * from VStoItmAcc where stoitmCode=N'EXTRA CHARGES'"
            Else
                If nDiscountType = enumDiscountType.Discount Then
                    szSQL = "select * from VStoItmAcc where stoitmCode=N'DISCOUNT'"
                Else
                    Exit Do
                End If
            End If

            mdSQLFillData(szSQL, dtItem, Nothing)
            If dtItem.Rows.Count = 0 Then
                nTry += 1
                CheckDiscountItem()
            Else
                Exit Do
            End If
        Loop While nTry < 3

        ' Three empty lookups end with a warning and no line is added.
        If nTry = 3 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "EXTRACHARGESDISCOUNTItemNotFound", ""), MsgBoxStyle.Exclamation)
            Return
        End If

        ' Extra charges are positive and discounts negative. In percent mode the amount comes from
        ' _decGrossAmount. For example, a gross of 123.45 with a 10 percent discount gives
        ' -12.345, which rounds away from zero to -12.35, and the label is "10%".
        If bIsAmount AndAlso nDiscountType = enumDiscountType.ExtraCharges Then
            decAmtDiscount = decAmount
            szPercentDiscount = ""
        ElseIf bIsAmount AndAlso nDiscountType = enumDiscountType.Discount Then
            decAmtDiscount = -decAmount
            szPercentDiscount = ""
        ElseIf Not bIsAmount AndAlso nDiscountType = enumDiscountType.ExtraCharges Then
            decAmtDiscount = Math.Round(_decGrossAmount * (decAmount / 100), 2, MidpointRounding.AwayFromZero)
            ' The percent label shows up to two decimals, so 12.5 percent gives "12.5%". In amount
            ' mode the label stays empty, which leaves a trailing space in the description.
            szPercentDiscount = (decAmount / 100).ToString("#,##0.##%;-#,##0.##%")
        ElseIf Not bIsAmount AndAlso nDiscountType = enumDiscountType.Discount Then
            decAmtDiscount = Math.Round(-(_decGrossAmount * (decAmount / 100)), 2, MidpointRounding.AwayFromZero)
            szPercentDiscount = (decAmount / 100).ToString("#,##0.##%;-#,##0.##%")
        End If

        If dtItem.Rows.Count > 0 Then
            Dim oRow2 As DataRow = _dtOdrDtl.NewRow

            oRow2("odrdtlDesp1") = dtItem.Rows(0)("stoitmName") & " " & szPercentDiscount
            oRow2("odrdtlDesp2") = dtItem.Rows(0)("stoitmCode")
            oRow2("odrdtlDesp3") = ""
            oRow2("odrdtlDisp") = dtItem.Rows(0)("stoitmName") & " " & szPercentDiscount
            oRow2("odrdtlUnitName") = ""
            oRow2("odrdtlUomRate") = 1


            ' The quantity is always 1, so the line total equals this signed price.
            oRow2("odrdtlPrice") = decAmtDiscount

            oRow2("odrdtlQty") = 1
            oRow2("odrdtlTakeAway") = 0
            oRow2("TakeAway") = ""
            oRow2("odrdtlcatMaxPrice") = 0
            oRow2("mnitmid") = 0
            oRow2("catitmid") = dtItem.Rows(0)("stoitmCatid")
            oRow2("itmtypeid") = 0
            oRow2("itmgrpid") = 0
            oRow2("odrdtlSpCat") = 0
            oRow2("odrdtlBillNo") = 0
            ' An odrdtlid of zero marks the line as unsaved, which matches the greater-than-zero
            ' checks used elsewhere to detect stored lines.
            oRow2("odrdtlid") = 0
            oRow2("odrdtlQtyPaid") = 0
            oRow2("pnthdrid") = 0
            oRow2("pntdtlIndex") = 0

            oRow2("odrdtlIndex") = 0
            oRow2("odrdtlRowVer64") = 0

            oRow2("Barcode") = dtItem.Rows(0)("stoitmCode")
            oRow2("ktnid") = dtItem.Rows(0)("ktnid")
            oRow2("stoitmid") = dtItem.Rows(0)("stoitmid")
            oRow2("odrdtlKtnTime") = DBNull.Value
            oRow2("odrdtlCreateTime") = DBNull.Value

            ' odrdtlKtnEnd is set to the inverse of stoitmCanPrint, so it is True for an item that
            ' cannot print.
            oRow2("odrdtlKtnEnd") = Not CBool(dtItem.Rows(0)("stoitmCanPrint"))
            oRow2("odrdtlKtnPrepared") = 0
            oRow2("odrdtlCreateUserDocid") = 0


            oRow2("odrdtlPropAddAmt") = 0
            oRow2("odrdtlPropMinusAmt") = 0
            oRow2("odrdtlPropMinusPercent") = 0

            If nDiscountType = enumDiscountType.Discount Then
                oRow2("odrdtlLineType") = enumTrnDtlLineType.LineDiscount
            ElseIf nDiscountType = enumDiscountType.ExtraCharges Then
                oRow2("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges
            Else
                oRow2("odrdtlLineType") = enumTrnDtlLineType.LineNon
            End If

            oRow2("odrdtlCreateUser") = glUsrName
            oRow2("odrdtlCmbParent") = False
            oRow2("odrdtlCmbGp") = nGrpId

            oRow2("odrdtlRdmPoint") = 0
            oRow2("odrdtlRdmPhoneNumber") = ""
            oRow2("odrdtlRdmMbinfid") = 0
            oRow2("odrdtlRdmPsvid") = 0

            oRow2("odrdtlIsSvcChg") = dtItem.Rows(0)("stoitmSvcChg")
            oRow2("odrdtlIsGovTax") = dtItem.Rows(0)("stoitmGovTax")

            oRow2("odrdtlDuration") = 0
            ' The tax code and percent come from the SST account fields when gbUseSST is set,
            ' otherwise from the GST fields when gbUseGST is set, otherwise they are empty and
            ' zero.
            If gbUseSST Then
                oRow2("odrdtlSSTCode") = dtItem.Rows(0)("sstaccCode")
                oRow2("odrdtlSSTPercent") = dtItem.Rows(0)("sstaccPercent")
            ElseIf gbUseGST Then
                oRow2("odrdtlSSTCode") = dtItem.Rows(0)("stoitmGSTSpyCode")
                oRow2("odrdtlSSTPercent") = dtItem.Rows(0)("stoitmGSTSpyPercent")
            Else
                oRow2("odrdtlSSTCode") = ""
                oRow2("odrdtlSSTPercent") = 0
            End If

            oRow2("odrdtlSSTAmt") = 0
            oRow2("odrdtlSvcChgPercent") = 0
            oRow2("odrdtlSvcChgAmt") = 0
            oRow2("odrdtlSvcTaxPercent") = 0
            oRow2("odrdtlSvcTaxAmt") = 0

            ' A read-only line sets odrdtlReadOnly, so CheckReadOnlyRow blocks later edits of it
            ' through the override and selection actions.
            If bReadOnlyRow Then
                oRow2("odrdtlPmtCheck") = 2
                oRow2("odrdtlReadOnly") = True
                oRow2("odrdtlOrgPrice") = 0
            End If

            ' The new line is appended at the end of the detail table. Callers refresh the list
            ' afterwards.
            _dtOdrDtl.Rows.Add(oRow2)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a row is selected and its odrdtlReadOnly cell is non-null and True.
    ''' No selection or a DBNull value gives False.
    ''' </summary>
    Private Function CheckReadOnlyRow() As Boolean
        CheckReadOnlyRow = False
        If dgOrder.SelectedRows.Count <> 0 AndAlso dgOrder.SelectedRows(0).Cells.Item("odrdtlReadOnly").Value IsNot DBNull.Value Then
            If dgOrder.SelectedRows(0).Cells.Item("odrdtlReadOnly").Value = True Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when decPrice is at or above the item's minimum price. Otherwise it shows
    ''' ErrorPriceTooLow and returns False, and the callers then leave the row unchanged.
    ''' </summary>
    Private Function CheckMinPrice(ByVal nStoItmId As Integer, ByVal decPrice As Decimal) As Boolean
        CheckMinPrice = False

        ' An item id of zero skips the database check entirely and always passes.
        If nStoItmId = 0 Then Return True

        Dim dtMinStock As New DataTable
        ' ISNULL turns a missing minimum into 0, so any price of zero or more passes. A negative
        ' price such as -1 still fails.
        Dim szSQL As String = "select ISNULL(stoitmMinPrice,0) from TStoItmAcc where stoitmid=" & nStoItmId
        mdSQLFillData(szSQL, dtMinStock, Nothing)

        ' The comparison includes equality, so with a minimum of 15 a price of 15 passes and 14.99
        ' fails.
        If decPrice >= dtMinStock(0)(0) Then
            Return True
        End If

        dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ErrorPriceTooLow", ""), MsgBoxStyle.OkOnly)
        Return False
    End Function

End Class
