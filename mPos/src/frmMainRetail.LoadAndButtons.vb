' Sets up the retail sales screen on first load and routes its side buttons and function keys to
' the sales, finance, report, customer and hold-bill actions. Load applies the culture, reads
' settings through InitVal, decides which side buttons show and which F-keys they carry, stacks
' them, sizes the footer and grid, and then adds the blank order header row that DoCust and
' DoHoldBill read as row 0. The custom F-key assignments made in Load are kept in _lstShortcutKey,
' which the KeyDown handler searches. InitVal must run before the menu setup, because it supplies
' the default button list and the flag that opens the customer dialog at the end of Load.
Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Public variables"
    ' for transanction detail

#End Region

#Region "Init"
    Private Sub frmMainRetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmMainRetail))
        ' The culture is applied on every load, but the rest of the setup is guarded by _bInit,
        ' which is set near the end of this method. Without the guard a second Load would stack
        ' labels such as "F1 F1 Cash", add a second header row and duplicate shortcut entries.
        If _bInit = True Then Exit Sub
        Me.SuspendLayout()

        ' btFormReturn is shrunk to one pixel and sent behind the other controls, so it stays on
        ' the form without showing.
        btFormReturn.Left = 20
        btFormReturn.Top = 700
        btFormReturn.Height = 1
        btFormReturn.Width = 1
        btFormReturn.SendToBack()

        Dim nBtMenuTop As Integer = CInt(mdVal(gnMenuMnRowHeight))
        Dim nBtRowSpace As Integer = CInt(mdVal(gnMenuMnRowHeight))

        ' The UOM flag is a bit test on the module mask, so it is set whenever the UOM bit is
        ' present, whatever other modules are enabled.
        If gModuleType And enumModuleType.UOM Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If

        InitListItem_Order()
        ' InitVal must run before the menu setup below. It fills _szMenuButton, which is the
        ' default for the RetailMenuButton registry value, and _nUIShowCustDlg, which is checked
        ' at the end of Load.
        InitVal()
        InitListStyle_Order(dgOrder)
        'TIME
        If mdRegistry.mdRegGetValue("TimeFormat", 1) = 0 Then
            gszTimeFormat = "hh:mm tt"
            gszTimeSecFormat = "hh:mm:ss tt"
        Else
            gszTimeFormat = "HH:mm"
            gszTimeSecFormat = "HH:mm:ss"
        End If
        gszDateTimeShortFormat = "dd/MM/yyyy " & gszTimeFormat

        'CUSTOMER
        Dim btAllButton() As Button = {btCash, btInvoice, btDelRow, btAddDiscount, btOpenDrawer, btRpt, btFind, btOpenItem, btCstDlg, btCstList, btOther, btStoItmInfo, btExit}
        ' Under the key code "pKhG54" or the eyewear startup type the F-key labels are fixed and
        ' the reference number is always shown. The KeyDown handler mirrors this mapping directly
        ' instead of using _lstShortcutKey.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lblRefNo.Visible = True
            txtRefNo.Visible = True
            btCash.Text = "F1 " & btCash.Text
            btDelRow.Text = "F2 " & btDelRow.Text
            btAddDiscount.Text = "F3 " & btAddDiscount.Text
            btOpenDrawer.Text = "F4 " & btOpenDrawer.Text
            btRpt.Text = "F7 " & btRpt.Text
            btFind.Text = "F8 " & btFind.Text
            btOpenItem.Text = "F9 " & btOpenItem.Text
            btCstList.Text = "F10 Customer"
            btOther.Text = "F11 " & btOther.Text

            ' Eyewear shows Invoice only when the Invoicing module bit is set. The "pKhG54" key
            ' code alone always hides it.
            If gStartUpType = enumStartUpType.POS_Eyewear Then
                If (gModuleType And enumModuleType.Invoicing) = 0 Then
                    btInvoice.Visible = False
                Else
                    btInvoice.Visible = True
                End If
            Else
                btInvoice.Visible = False
            End If
            btOpenItem.Visible = False
            btAddDiscount.Visible = False
            btCstDlg.Visible = False
            btStoItmInfo.Visible = False

            ' btStoItmInfo was hidden just above. For this key code it is shown again as "Item
            ' Info", and the drawer button is hidden instead.
            If clsKeyCode.GetKeyCode = "pKhG54" Then
                btOpenDrawer.Visible = False
                btStoItmInfo.Visible = True
                btStoItmInfo.Text = "Item Info"
            End If
        Else
            ' Outside the fixed layout, the reference number fields appear only when the machine
            ' registry value RetailShowRefNo is anything other than "0", which is also the
            ' default.
            If mdRegistry.mdRegGetLocalMachineString("RetailShowRefNo", "0") = "0" Then
                lblRefNo.Visible = False
                txtRefNo.Visible = False
            Else
                lblRefNo.Visible = True
                txtRefNo.Visible = True
            End If
            ' The registry list overrides the branch value loaded by InitVal. An empty result
            ' leaves every button's designer visibility untouched and registers no shortcuts.
            Dim szMenu As String = mdRegistry.mdRegGetLocalMachineString("RetailMenuButton", _szMenuButton)
            Dim szKey() As String = {"F1", "F2", "F3", "F4", "F7", "F8", "F9", "F10", "F11"}

            Dim bFound As Boolean
            Dim nCtr As Integer
            If szMenu <> "" Then ' Custom Button
                Dim szBtnArr() As String = szMenu.Split("|"c)
                bFound = False
                nCtr = 0
                Dim x As Integer
                Dim y As Integer
                ' F-keys are handed out in the order of btAllButton, not the order of names in the
                ' setting. For "btFind|btCash" with Invoicing off, btCash gets F1, btFind gets F2,
                ' and btInvoice, which is not listed, is hidden. The tenth and later shown buttons
                ' get no key. btExit is skipped, so its visibility is never changed here.
                For x = 0 To btAllButton.Length - 1
                    If btAllButton(x).Name.ToString = "btExit" Then Continue For
                    bFound = False
                    For y = 0 To szBtnArr.Length - 1
                        If btAllButton(x).Name.ToString = szBtnArr(y) Then

                            ' This Continue For continues the inner loop over names, so btInvoice
                            ' is never marked found and is hidden below whenever the Invoicing
                            ' module is off, even if it is listed.
                            If btAllButton(x).Name.ToString = "btInvoice" Then
                                If (gModuleType And enumModuleType.Invoicing) = 0 Then
                                    Continue For
                                End If
                            End If

                            Dim oShortcutKey As New clsShortcutKey()
                            oShortcutKey.btnButton = btAllButton(x)
                            ' nCtr counts only shown buttons, so szKey supplies F1 to F4 and then
                            ' F7 to F11. F5, F6 and F12 stay reserved for the quantity edit, the
                            ' price edit and exit.
                            If nCtr < szKey.Length Then
                                oShortcutKey.szFKey = szKey(nCtr)

                                btAllButton(x).Text = szKey(nCtr) & " " & btAllButton(x).Text
                            Else
                                oShortcutKey.szFKey = ""
                            End If
                            _lstShortcutKey.Add(oShortcutKey)

                            btAllButton(x).Visible = True
                            bFound = True
                            nCtr += 1
                            Exit For
                        End If
                    Next
                    If bFound = False Then
                        btAllButton(x).Visible = False
                    End If
                Next
            End If
        End If

        Dim btPrevButton As Button = Nothing
        Dim nTop As Integer = 1

        Dim x3 As Integer
        ' Visible buttons are stacked top to bottom in btAllButton order. The first sits at y = 1
        ' and each later one 1 pixel below the previous button's bottom, so hidden buttons leave
        ' no gaps.
        For x3 = 0 To btAllButton.Length - 1
            If btAllButton(x3).Visible = False Then Continue For

            If btPrevButton Is Nothing Then
                btAllButton(x3).SetBounds(btAllButton(x3).Left, nTop, _
                btAllButton(x3).Width, btAllButton(x3).Height)
            Else
                btAllButton(x3).SetBounds(btAllButton(x3).Left, btPrevButton.Top + btPrevButton.Height + 1, _
                btAllButton(x3).Width, btAllButton(x3).Height)
            End If

            btPrevButton = btAllButton(x3)
        Next
        'MEMBERSHIP

        lbTotalTitle.Text = "Total (" & gszCurrencySymbol & ")"
        lbBalanceTitle.Text = "Balance (" & gszCurrencySymbol & ")"
        lbDepositTitle.Text = "Deposit (" & gszCurrencySymbol & ")"
        PnlFooter.Height = gnRetailImageExpandSize
        ' The footer is placed 5 pixels above the client area's bottom. The square image box takes
        ' the footer's right corner, and the order grid stretches down to 5 pixels above the
        ' footer.
        PnlFooter.Top = Me.ClientSize.Height - 5 - PnlFooter.Height
        pbxImage.Height = gnRetailImageExpandSize
        pbxImage.Width = gnRetailImageExpandSize
        pbxImage.Top = 0
        pbxImage.Left = PnlFooter.Width - pbxImage.Width

        dgOrder.Height = PnlFooter.Top - dgOrder.Top - 5
        ' DepositPanel
        panelDeposit.Visible = False

        ' _bInit is set before LVRefresh and before the clock starts, so nothing triggered from
        ' here can rerun the setup above.
        _bInit = True
        LVRefresh()
        tmClock.Start()

        Dim oNewOrderHdr As DataRow
        ' This blank header is the single row 0 that DoCust and DoHoldBill write into. Order
        ' number -1 and id 0 mark an order that has not been saved. Every column is filled so
        ' later reads see no nulls, except odrhdrTime, which is left as DBNull.
        oNewOrderHdr = _dtOdrHdr.NewRow
        oNewOrderHdr.Item("odrhdrid") = 0
        oNewOrderHdr.Item("odrhdrFinish") = 0
        oNewOrderHdr.Item("odrhdrOrderNo") = -1
        oNewOrderHdr.Item("odrhdrTime") = DBNull.Value
        oNewOrderHdr.Item("odrhdrRowVer64") = 0
        oNewOrderHdr.Item("odrhdrCreateUserDocid") = 0
        oNewOrderHdr.Item("CreateUserName") = glUsrName
        oNewOrderHdr.Item("cstDispName") = ""

        oNewOrderHdr.Item("odrhdrBillUserDocid") = 0
        oNewOrderHdr.Item("odrhdrPax") = 0
        oNewOrderHdr.Item("cstid") = 0
        oNewOrderHdr.Item("odrhdrPntBill") = 0
        oNewOrderHdr.Item("BillUserName") = ""
        oNewOrderHdr.Item("odrhdrMinusAmtBeforeTax") = 0
        oNewOrderHdr.Item("odrhdrMinusAmtAfterTax") = 0

        oNewOrderHdr.Item("odrhdrDiscountAmtBeforeTax") = 0
        oNewOrderHdr.Item("odrhdrDiscountAmtAfterTax") = 0
        oNewOrderHdr.Item("odrhdrDuration") = 0
        _dtOdrHdr.Rows.Add(oNewOrderHdr)
        Me.ResumeLayout(False)
        InitCust()
        ' When the TCommon setting RetailShowCustDlg is 1, the customer dialog opens as soon as
        ' the screen loads. This happens only after the header row exists.
        If _nUIShowCustDlg = 1 Then
            btCstDlg.PerformClick()
        End If


    End Sub
    ''' <summary>
    ''' Sends every settings query in one batch. Each result table's index follows the order of its
    ''' statement, so 0 is payment schedules, 1 to 5 are single settings, 6 is GST accounts, 7 is
    ''' the detail format, 8 is the discount count and 9 is SST accounts. Inserting a statement
    ''' shifts every later index.
    ''' </summary>
    Private Sub InitVal()
        Dim ds As New DataSet
        Dim szSQL As String = " Select * from VPmtSchdDtl  where pmtschdhdrActive=1 and pmtschdhdrDateFrom<Getdate() ;"

        szSQL &= " Select comInt32  from TCommon where comid=" & CStr(enumComID.RetailShowTotalItem) & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & CStr(enumComID.RetailShowCustDlg) & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & CStr(enumComID.ItmMasItmPriceType) & "; "
        szSQL &= " Select comString  from TSyncCommon where bchid=" & CStr(gnBchid) & " and comid=" & CStr(enumSyncCommon.RetailMenuButton) & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & CStr(enumComID.NegativeTotalAmt) & "; "
        szSQL &= " Select gstaccid,gstaccCode,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=0 and bchid=" & gnBchid & " order by gstaccCode; "
        szSQL &= " Select comInt32  from TCommon where comid=" & CStr(enumComID.SetRetailTrnDetailDispFormat) & "; "
        szSQL &= " Select COUNT(*) from TDscntRef ; "
        'New GST Changes
        szSQL &= " Select sstaccid,sstaccCode,sstaccPercent from TSSTAcc where sstaccActive=1 and bchid=" & gnBchid & " order by sstaccPercent ; "

        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' Active payment schedule rows are merged, adding any missing columns, so _dtPmt can start
        ' with no schema.
        _dtPmt.Merge(ds.Tables(0), False, MissingSchemaAction.Add)

        ' Each scalar read indexes row 0 directly, so a TCommon row must exist for each of these
        ' ids, and a TSyncCommon row for this branch's menu setting. Otherwise the load stops with
        ' an exception.
        _nUIShowTotalItem = CInt(ds.Tables(1).Rows(0)(0))
        _nUIShowCustDlg = CInt(ds.Tables(2).Rows(0)(0))
        _nItmPriceType = CInt(ds.Tables(3).Rows(0)(0))
        _szMenuButton = CStr(ds.Tables(4).Rows(0)(0))
        _nNegativeTotalAmt = mdVal(ds.Tables(5).Rows(0)(0))

        ' Both tax queries always run, but only one is merged. With gbUseSST set, the SST rates
        ' from table 9 are used instead of the GST codes from table 6.
        If gbUseSST Then
            _dtGST.Merge(ds.Tables(9))
        Else
            _dtGST.Merge(ds.Tables(6))
        End If

        _nTrnDtlFormat = mdVal(ds.Tables(7).Rows(0)(0))

        ' Table 8 holds the row count of TDscntRef. A count of 0 turns the discount button flag
        ' off.
        If mdVal(ds.Tables(8).AsEnumerable(0)(0)) = 0 Then
            _bUseDiscountButton = False
        Else
            _bUseDiscountButton = True
        End If


    End Sub
#End Region

#Region "Button Event"

    Private Sub btExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btExit.Click
        ' Exit is refused while the order still has detail lines, so an unpaid sale cannot be
        ' abandoned by leaving the screen.
        If _dtOdrDtl.Rows.Count > 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ItemNotYetPayment", ""), vbOKOnly)
            Exit Sub
        End If

        If mdMain._gfDualScreen IsNot Nothing Then
            mdMain._gfDualScreen.ShowFullPic(True)
        End If

        ' The screen is hidden, not closed, and the login form is shown again, so this form and
        ' its loaded state remain.
        CType(fMain, frmOrder_Login).DoVisible()
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the cash-drawer action chosen in dlgRetailFinancial. Each branch first checks the
    ''' sub-package licence, and the drawer state from clsChrCtrl decides whether the action may go
    ''' ahead.
    ''' </summary>
    Private Sub DoFinance()
        Dim dlg As New dlgRetailFinancial()
        If dlg.ShowDialog(Me) Then

            If dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeOpen Then
                If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then Exit Sub

                Dim objChrCtrl As clsChrCtrl
                Dim nChrStatus As Integer = CInt(clsChrCtrl.GetCashierStatus(""))
                Dim nType As enumChrType = enumChrType.TypeOpen

                ' A drawer that is already open blocks a new opening. A drawer pending close can
                ' be reopened as TypePendingClose only when gbAllowChrPendingClose is set. Any
                ' other status opens normally.
                If nChrStatus = clsChrCtrl.enumChrStatus.ChrAlreadyOpen Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), vbInformation)
                    Exit Sub
                ElseIf nChrStatus = clsChrCtrl.enumChrStatus.ChrPendingClose Then
                    If gbAllowChrPendingClose = True Then
                        nType = enumChrType.TypePendingClose
                    Else
                        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashAlreadyOpen", ""), vbInformation)
                        Exit Sub
                    End If
                End If

                objChrCtrl = New clsChrCtrl
                objChrCtrl._fParent = Me
                objChrCtrl.DoOpenChr(nType)

            ElseIf dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeClose Then
                If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then Exit Sub

                dlgPopupMain.CashClose(Me, False)
            ElseIf dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeBankIn Or _
            dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeExpenses Or dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeAdditionalCash Then
                If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbCashierExpensesSkimControl, True) = False Then Exit Sub

                Dim objChrCtrl As clsChrCtrl
                Dim nChrStatus As Integer = CInt(clsChrCtrl.GetCashierStatus(""))

                ' Bank-in, expenses and additional cash need a drawer that has been opened. Only
                ' the not-open status is rejected here.
                If nChrStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CashNotYetOpen", ""), vbInformation)
                    Exit Sub
                End If

                objChrCtrl = New clsChrCtrl
                objChrCtrl._fParent = Me
                If dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeExpenses Then
                    objChrCtrl.DoOpenChr(enumChrType.TypeExpenses)
                ElseIf dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeBankIn Then
                    objChrCtrl.DoOpenChr(enumChrType.TypeBankIn)
                ElseIf dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeAdditionalCash Then
                    objChrCtrl.DoOpenChr(enumChrType.TypeAdditionalCash)
                End If
            ElseIf dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeCashList Then
                If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then Exit Sub

                Dim x4 As New dlgChsList
                x4.Text = "Opening Cash"
                x4.ShowDialog(Me)

            ElseIf dlg._RetailFinancialType = dlgRetailFinancial.enumRetailFinancialType.TypeEOD Then
                If clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) = False Then Exit Sub

                ' After end of day, the emailed report covers today only. Formatting Now as
                ' yyyy-MM-dd and converting it back drops the time, so both range ends are today's
                ' midnight.
                dlgPopupMain.DoEOD(Me)
                Dim x As New clsEmailRpt
                If x.LoadEmailData Then
                    clsEmailSmtp.SendEmail(x, CDate(Now.ToString("yyyy-MM-dd")), CDate(Now.ToString("yyyy-MM-dd")))
                End If

            End If
        End If
    End Sub

    Private Sub btReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRpt.Click
        Dim dlg As New dlgRetailReport
        If dlg.ShowDialog(Me) Then
            ' The report dialog's choice selects either the report printout or the transaction
            ' list. Any other choice does nothing.
            If dlg._RetailReportType = dlgRetailReport.enumRetailReportType.TypeReport Then
                DoRptReport()

            ElseIf dlg._RetailReportType = dlgRetailReport.enumRetailReportType.TypeTransaction Then
                DoRptTrans()
            End If
        End If
    End Sub

    Public Sub DoRptTrans()
        Dim dlg As New dlgOrder_RptTransList
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    Public Sub DoRptReport()
        ' The same key code and eyewear test as in Load chooses direct printing of the daily
        ' report through clsAxis over the general report dialog.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim classAxis As clsAxis = New clsAxis
            classAxis.PrintDailyReport(Me, False)
        Else
            Dim dlg As New dlgRpt
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.ShowDialog(Me)
        End If
    End Sub

    Private Sub dlgBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Two key modes match the two layouts built in Load. The fixed mode presses a button only
        ' if it is visible. The custom mode looks up the F-key name in _lstShortcutKey.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            If e.KeyCode = Keys.F1 Then
                If btCash.Visible = True Then
                    e.Handled = True
                    btCash.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F2 Then
                If btDelRow.Visible = True Then
                    e.Handled = True
                    btDelRow.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F3 Then
                If btAddDiscount.Visible = True Then
                    e.Handled = True
                    btAddDiscount.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F4 Then
                If btOpenDrawer.Visible = True Then
                    e.Handled = True
                    btOpenDrawer.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                e.Handled = True
                If dgOrder.Rows.Count > 0 Then
                    ' F5 puts the current row's quantity cell into edit mode. The row count check
                    ' keeps CurrentRow from being read on an empty grid.
                    dgOrder.CurrentCell = dgOrder.Rows(dgOrder.CurrentRow.Index).Cells("odrdtlQty")
                    dgOrder.BeginEdit(True)
                End If
            ElseIf e.KeyCode = Keys.F6 Then

                ' Without the price-change permission bit, F6 is silently ignored in this mode.
                ' The custom mode below shows a message instead.
                If (glUsrLevel And enumUsrLevel.LevelCanModifySellingPrice) = 0 Then
                    Exit Sub
                End If

                e.Handled = True
                If dgOrder.Rows.Count > 0 Then
                    dgOrder.CurrentCell = dgOrder.Rows(dgOrder.CurrentRow.Index).Cells("odrdtlPrice")
                    dgOrder.BeginEdit(True)
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If btRpt.Visible = True Then
                    e.Handled = True
                    btRpt.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                If btFind.Visible = True Then
                    e.Handled = True
                    btFind.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F9 Then
                If btOpenItem.Visible = True Then
                    e.Handled = True
                    btOpenItem.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F10 Then
                If btCstList.Visible = True Then
                    e.Handled = True
                    btCstList.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F11 Then
                If btOther.Visible = True Then
                    e.Handled = True
                    btOther.PerformClick()
                End If
            ElseIf e.KeyCode = Keys.F12 Then
                e.Handled = True
                btExit.PerformClick()
            End If
        Else

            Select Case e.KeyCode
                Case Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11
                    For x As Integer = 0 To _lstShortcutKey.Count - 1
                        ' Keys.F3.ToString gives "F3", which matches the szFKey stored in Load.
                        ' Buttons past the ninth carry "", so they can never match.
                        If _lstShortcutKey(x).szFKey = e.KeyCode.ToString Then
                            e.Handled = True
                            _lstShortcutKey(x).btnButton.PerformClick()
                            Exit For
                        End If
                    Next
                Case Keys.F5
                    e.Handled = True
                    If dgOrder.Rows.Count > 0 Then
                        dgOrder.CurrentCell = dgOrder.Rows(dgOrder.CurrentRow.Index).Cells("odrdtlQty")
                        dgOrder.BeginEdit(True)
                    End If
                Case Keys.F6

                    If (glUsrLevel And enumUsrLevel.LevelCanModifySellingPrice) = 0 Then
                        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermissionToModifyPrice", ""), vbOKOnly)
                        Exit Sub
                    End If

                    e.Handled = True
                    If dgOrder.Rows.Count > 0 Then
                        dgOrder.CurrentCell = dgOrder.Rows(dgOrder.CurrentRow.Index).Cells("odrdtlPrice")
                        dgOrder.BeginEdit(True)
                    End If
                Case Keys.F12
                    e.Handled = True
                    btExit.PerformClick()
            End Select
        End If
    End Sub

#End Region

#Region "NotYet"

    Private Sub btFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btFind.Click
        Dim x As New dlgStoItmSch
        If x.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The item picked in the search dialog is added through the same MnItmSel path that
            ' other item selections use, here with blank and zero extra arguments.
            MnItmSel(x._stoitmid, "", False, 0D, 0D, False)
        End If
    End Sub

    Private Sub btOpenItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOpenItem.Click
        DoOpenItem()

    End Sub
    Private Sub tmClock_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmClock.Tick
        ' Each tick refreshes the clock using the seconds format chosen in Load and also runs the
        ' receipt upload, so uploads happen only while this timer is running.
        lbTime.Text = mdGetTime.ToString(gszTimeSecFormat)

        clsMbUploadRcpTrn.Run()
    End Sub
    Public Sub DoCust()
        ' Both checks come first: with no header row there is nowhere to store the customer, and
        ' without the view-customer-list permission bit the picker never opens.
        If _dtOdrHdr.Rows.Count = 0 Then Exit Sub

        If (glUsrLevel And enumUsrLevel.LevelCanViewCustomerList) = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "NoPermission", ""), vbOKOnly)
            Exit Sub
        End If

        Dim x As New dlgCstListSel
        If x.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim szName As String = x._szCstName

            If gModuleType And enumModuleType.CustomerPoint Then
                ' With customer points enabled, a positive balance is added to the display name.
                ' For example, 150 shows as "Bal. : 150" and 7.26 shows as "Bal. : 7.3".
                If x._decBalanceAmt > 0 Then
                    szName &= " - Bal. : " & Format(x._decBalanceAmt, "##0.#")
                End If
            End If


            ' For these two key codes a zero balance only raises a warning. The customer is still
            ' assigned to the order below.
            If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
                If x._decBalanceAmt = 0 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CustomerNoCredit", ""), vbOKOnly)
                End If

            End If
            _dtOdrHdr.Rows(0)("cstid") = x._id
            _dtOdrHdr.Rows(0)("cstDispName") = szName

            If gModuleType And enumModuleType.MemberPromotion Then
                ' A customer counts as a member only with a non-blank card number and an id above
                ' 0. Promotions are then reapplied, even when the flag has just turned off.
                If x._szCardNum.Trim <> "" AndAlso x._id > 0 Then
                    _bIsMember = True
                Else
                    _bIsMember = False
                End If

                DoMemberPromotion()
            End If

            ' The list is refreshed after the header changes so the new customer name appears.
            LVRefresh()
        End If
    End Sub
#End Region

#Region "Button Other Events"

    Private Sub btOther_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOther.Click
        Dim dlg As New dlgRetailOther
        If dlg.ShowDialog(Me) Then

            ' The customer choice has no action here.
            If dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeCustomer Then

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeHoldBill Then
                DoHoldBill()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeReleaseBill Then
                DoReleaseBill()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeFinancial Then
                DoFinance()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeNewDeposit Then
                DoNewDeposit()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeDepositList Then
                DoDepositList()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeClear Then
                DoClear()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeKnockOffInv Then

                DoKnockOffInv()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeCheckBalance Then

                DoCustPointCheckBalance()

            ElseIf dlg._RetailOtherType = dlgRetailOther.enumRetailOtherType.TypeCustomerEyeRecord Then

                DoCustEyeRecord()
            End If
        End If
    End Sub

    Public Sub DoHoldBill()
        Dim ok As Boolean
        Dim ds As DataSet
        Dim f3 As New dlgVoidReasonInput
        f3.lbReason.Text = "Name"
        ' The dialog's reason box is reused to ask for a name under which the bill is held. Cancel
        ' leaves the current order untouched.
        If f3.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Try
            ' The deposit amount is written into the header before copying, so the held bill
            ' carries it.
            _dtOdrHdr.Rows(0)("DepositAmt") = _decDepositAmt

            ' Changes are accepted before copying, so every stored row is marked unchanged rather
            ' than added or modified.
            _dtOdrHdr.AcceptChanges()
            _dtOdrDtl.AcceptChanges()

            ds = New DataSet
            ds.DataSetName = "Order"
            ' The saved set is named "Order" with tables OdrHdr and OdrDtl, and DepositPym is
            ' added only when a deposit table exists. These names are what clsXmlSto receives.
            ds.Tables.Add(_dtOdrHdr.Copy)
            ds.Tables.Add(_dtOdrDtl.Copy)
            ds.Tables(0).TableName = "OdrHdr"
            ds.Tables(1).TableName = "OdrDtl"

            If _dtDepositPym IsNot Nothing Then
                _dtDepositPym.AcceptChanges()
                ds.Tables.Add(_dtDepositPym.Copy)
                ds.Tables(2).TableName = "DepositPym"
            End If

            ok = clsXmlSto.AddHoldBill(f3.txtReason.Text.Trim, ds)
            ' The screen is cleared only when the save reports success. Otherwise the order stays
            ' on screen so nothing is lost.
            If ok = True Then
                DoClear()
            End If
        Catch ex As Exception
            ' Any failure is logged and shown to the user, and the order is left as it was.
            clsCommon.LogException("DoHoldBill.Error : ", ex)
            dlgMsgBox.ShowMsg(Me, ex.Message, vbOKOnly)
        End Try
    End Sub

#End Region

End Class
