' Prepares the advanced-settings dialog when it loads. It applies the culture and date formats,
' then styles and binds three device grids (drawer, receipt printer and kitchen printer), each
' through a DataView over a class-level DataTable. Unless hidden settings are to be shown, it
' removes tab pages and hides or disables controls according to the startup type, the module flag
' bits in gModuleType, the key code and the branch id gnBchid. It then fills the fixed combo lists
' before calling DesplayDetail and four CheckedChanged handlers. The grid event handlers draw a
' red frame around the current row and hand edit commits to clsLV.
Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

#Region "Detail"

    ''' <summary>
    ''' Steps run in a fixed order: grids are styled before they are bound, visibility is set before
    ''' any data is shown, and combo lists are filled before DesplayDetail and the CheckedChanged
    ''' handlers run.
    ''' </summary>
    Private Sub dlgAdvSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(dlgAdvSetting))

        ' The three time pickers share the global time format, while the transaction lock date
        ' always shows day/month/year.
        dpDayShiftedTime.Format = DateTimePickerFormat.Custom
        dpDayShiftedTime.CustomFormat = gszTimeFormat
        dpTimeIn.Format = DateTimePickerFormat.Custom
        dpTimeIn.CustomFormat = gszTimeFormat
        dpTimeOut.Format = DateTimePickerFormat.Custom
        dpTimeOut.CustomFormat = gszTimeFormat
        dpTransDateLock.Format = DateTimePickerFormat.Custom
        dpTransDateLock.CustomFormat = "dd/MM/yyyy"

        ' Each grid goes through InitListStyle before its InitListItem_ call binds it. That call
        ' creates the grid's window handle, so reversing the order would bind the grid before its
        ' window exists.
        InitListStyle(dgDrw)
        InitListStyle(dgRcpPnt)
        InitListStyle(dgPCKtnPnt)
        InitListItem_Drw()
        InitListItem_RcpPnt()
        InitListItem_PCKtn()
        InitRetailButtonName()
        InitTableButtonName()

        ' Inside this block, later assignments override earlier ones. For example, lbImgExpandSize
        ' is hidden a few lines down and shown again for the retail barcode startup types, so for
        ' POS_Eyewear it ends up visible.
        If _bShowHiddenSetting = False Then
            TabMain.TabPages.Remove(tpHidden)
            TabMain.TabPages.Remove(tbPCKtn)
            TabMain.TabPages.Remove(tpWhatsApp)
            TabMain.TabPages.Remove(tbLoyalty)

            lbReceiptFormat.Visible = False
            cbReceiptFormat.Visible = False
            Label1.Visible = False
            txtGovTax.Visible = False
            Label31.Visible = False
            txtGovTaxDisplay.Visible = False

            lbHeaderProp.Visible = False
            txtHeaderProp.Visible = False
            lblTblSort.Visible = False
            cbTblSort.Visible = False
            ckBchStoTransShowCost.Visible = False
            ckPurInOutShowCost.Visible = False
            lbQueueNoType.Visible = False
            cbQueueNoType.Visible = False
            ckAllowScanBarcode.Visible = False
            ckMustEnterTblRefNo.Visible = False
            ckMenuStockQtyNotAllowNegativeOnRcp.Visible = False
            ckMenuStockQtyNotAllowNegativeOnOrder.Visible = False
            ckTableShowTotal.Visible = False
            lbImgExpandSize.Visible = False
            txtImgExpandSize.Visible = False

            ' The daily amount field appears only when the key code equals one of these two fixed
            ' values.
            If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
                lbDailyAmt.Visible = True
                txtDailyAmt.Visible = True
            End If

            ' The Postchat receipt group is shown for any branch id other than 0 and 9999.
            If gnBchid = 0 Or gnBchid = 9999 Then
                gbxPostchatRcp.Visible = False
            Else
                gbxPostchatRcp.Visible = True
            End If

            ' This is a three-way split by startup type. The barcode, no-inventory and eyewear
            ' types lose the department and menu button pages. The touch-screen types lose the
            ' department and retail button pages. All other types lose only the retail button page
            ' and show the two menu stock checks hidden above again.
            If gStartUpType = enumStartUpType.POS_RetailBarcode _
            OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory _
            OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                ckTakeAwayNoTax.Visible = False
                ckMustEnterPax.Visible = False
                ckRetail.Visible = False
                TabMain.TabPages.Remove(tbDept)
                TabMain.TabPages.Remove(tbMenuBtn)
                lbNegativeItemAmt.Visible = False
                cbNegativeItemAmt.Visible = False
                ckShowWeightOnReceipt.Visible = False
                ckShowZeroAmtPropOnRcp.Visible = False
                gbxKtnList.Visible = False
                lbImgExpandSize.Visible = True
                txtImgExpandSize.Visible = True

            ElseIf gStartUpType = enumStartUpType.POS_RetailTouchScreen _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                ckTakeAwayNoTax.Visible = False
                ckMustEnterPax.Visible = False
                TabMain.TabPages.Remove(tbDept)
                TabMain.TabPages.Remove(tpRtlBtn)
                lbNegativeItemAmt.Visible = False
                cbNegativeItemAmt.Visible = False
                ckShowWeightOnReceipt.Visible = False
                ckShowZeroAmtPropOnRcp.Visible = False
                gbxKtnList.Visible = False
            Else
                TabMain.TabPages.Remove(tpRtlBtn)
                lbTrnDtlDesp2.Visible = False
                cbTrnDtlDesp2.Visible = False
                ckCombineItemAfterCash.Visible = False

                ckMenuStockQtyNotAllowNegativeOnRcp.Visible = True
                ckMenuStockQtyNotAllowNegativeOnOrder.Visible = True
            End If

            ' Only POS_Rtl_PLU and POS_Barcode keep the table control page, and they show the
            ' header property, table sort and table ref-no controls hidden earlier.
            If gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode Then
                ckUIShowCstDlg.Visible = False
                lbHeaderProp.Visible = True
                txtHeaderProp.Visible = True
                lblTblSort.Visible = True
                cbTblSort.Visible = True
                ckMustEnterTblRefNo.Visible = True
            Else
                TabMain.TabPages.Remove(tpTblCtrl)
            End If
            ' gModuleType is a bit set, and a page is removed when its flag bit is clear, as
            ' tested by And against the enum value.
            If (gModuleType And enumModuleType.MultiPricing) = 0 Then
                TabMain.TabPages.Remove(tpMultiPricing)
            End If
            ' Queue number controls are shown for these four startup types. The "Manual key in no"
            ' choice is added further down for only two of them, so the other two get a two-item
            ' list.
            If gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode _
            OrElse gStartUpType = enumStartUpType.POS_Retail OrElse gStartUpType = enumStartUpType.POS_WithProp Then
                lbQueueNoType.Visible = True
                cbQueueNoType.Visible = True
            End If
            If gStartUpType = enumStartUpType.POS_WithProp Then
                ckAllowScanBarcode.Visible = True
            End If
            If (gModuleType And enumModuleType.CustomerPoint) = 0 Then
                TabMain.TabPages.Remove(tpCstPoint)
            End If
            If (gModuleType And enumModuleType.StockDeposit) = 0 Then
                TabMain.TabPages.Remove(tpStkDpst)
            End If
            ' The deposit top-up page stays if either bit is set. With DepositPoint clear but
            ' DebitCard set, the second test is non-zero and nothing is removed.
            If (gModuleType And enumModuleType.DepositPoint) = 0 AndAlso (gModuleType And enumModuleType.DebitCard) = 0 Then
                TabMain.TabPages.Remove(tpDpstTopup)
            End If

            ' For this one key code most optional pages and cost, cash and drawer controls are
            ' stripped. Any other key code takes the Else path, which removes the time attendance
            ' page for all but POS_Eyewear and adjusts the document prefix fields by branch id.
            If clsKeyCode.GetKeyCode() = "pKhG54" Then
                TabMain.TabPages.Remove(tpDocPrefix)
                TabMain.TabPages.Remove(tpWeighingScale)
                TabMain.TabPages.Remove(tpWhatsApp)
                TabMain.TabPages.Remove(tbPrinter)
                TabMain.TabPages.Remove(tbDrawer)
                TabMain.TabPages.Remove(tbEmail)
                TabMain.TabPages.Remove(tbLoyalty)
                TabMain.TabPages.Remove(tbPCKtn)
                TabMain.TabPages.Remove(tbReport)
                TabMain.TabPages.Remove(tbMenuBtn)
                TabMain.TabPages.Remove(tpMultiPricing)
                TabMain.TabPages.Remove(tpRtlBtn)

                ckBchStoTransShowCost.Visible = False
                ckAllowRepayment.Visible = False
                ckMustOpenCash.Visible = False
                ckUIShowCstDlg.Visible = False
                lbPriceSelection.Visible = False
                cbPriceSel.Visible = False
                lbNegaTtlAmt.Visible = False
                cbNegativeTtlAmt.Visible = False
                ckPurInOutShowCost.Visible = False
                ckFindShowComm.Visible = False
                ckOpenDrawerNeedPermission.Visible = False
                lbCurrencySymbol.Visible = False
                txtCurrencySymbol.Visible = False
                lbAutoLogout.Visible = False
                lbAutoLogoutMsg.Visible = False
                txtAutoLogout.Visible = False
                lbNegativeItemAmt.Visible = False
                cbNegativeItemAmt.Visible = False
                ckShowWeightOnReceipt.Visible = False
                ckCalCostStockAdj.Visible = False
                ckCombineItemAfterCash.Visible = False
                lbRcpRefundType.Visible = False
                cbRcpRefundType.Visible = False
                ckShowZeroAmtPropOnRcp.Visible = False
            Else
                If gStartUpType <> enumStartUpType.POS_Eyewear Then
                    TabMain.TabPages.Remove(tpTimeAtt)
                End If
                TabMain.TabPages.Remove(tbPCKtn)
                TabMain.TabPages.Remove(tpWhatsApp)

                ' Branch id 0 hides all four branch-issue and branch-receive prefix fields. Id
                ' 9999 hides the two branch-to-branch fields and the repayment check. Any other id
                ' hides the two HQ fields, the multi-pricing page, the repayment check and the
                ' time attendance prompt check.
                If gnBchid = 0 Then
                    lbDocPrefixBchIssBch.Visible = False
                    lbDocPrefixBchIssHQ.Visible = False
                    lbDocPrefixBchRcvBch.Visible = False
                    lbDocPrefixBchRcvHQ.Visible = False
                    txtDocPrefixBchIssBch.Visible = False
                    txtDocPrefixBchIssHQ.Visible = False
                    txtDocPrefixBchRcvBch.Visible = False
                    txtDocPrefixBchRcvHQ.Visible = False
                ElseIf gnBchid = 9999 Then
                    ckAllowRepayment.Visible = False
                    lbDocPrefixBchIssBch.Visible = False
                    lbDocPrefixBchRcvBch.Visible = False
                    txtDocPrefixBchIssBch.Visible = False
                    txtDocPrefixBchRcvBch.Visible = False
                Else
                    TabMain.TabPages.Remove(tpMultiPricing)
                    ckAllowRepayment.Visible = False
                    lbDocPrefixBchIssHQ.Visible = False
                    lbDocPrefixBchRcvHQ.Visible = False
                    txtDocPrefixBchIssHQ.Visible = False
                    txtDocPrefixBchRcvHQ.Visible = False
                    ckTimeAttPromptInputBox.Visible = False
                End If

                ' Document prefix fields are hidden per module bit: a clear GSTReturnO3 bit hides
                ' the expense prefix, and a clear Invoicing bit hides the invoice, credit note and
                ' knock-off prefixes.
                If (gModuleType And enumModuleType.GSTReturnO3) = 0 Then
                    lbDocPrefixExpenses.Visible = False
                    txtDocPrefixExpenses.Visible = False
                End If
                If (gModuleType And enumModuleType.Invoicing) = 0 Then
                    lbDocPrefixInvoice.Visible = False
                    txtDocPrefixInvoice.Visible = False
                    lbDocPrefixCN.Visible = False
                    txtDocPrefixCN.Visible = False
                    lbDocPrefixKnockOff.Visible = False
                    txtDocPrefixKnockOff.Visible = False
                End If

            End If

            ' Both branches show the same tax display controls, either when the SST bit is set or
            ' when gbUseGST is true. Otherwise they stay hidden from the start of this block.
            If (gModuleType And enumModuleType.SST) <> 0 Then
                Label31.Visible = True
                txtGovTaxDisplay.Visible = True
            ElseIf gbUseGST Then
                Label31.Visible = True
                txtGovTaxDisplay.Visible = True
            End If

            ' For branch ids other than 0 and 9999, the price group and customer point settings
            ' are disabled rather than hidden, so their values can still be read but not changed.
            If gnBchid <> 0 AndAlso gnBchid <> 9999 Then
                txtPriceGroup1.Enabled = False
                txtPriceGroup2.Enabled = False
                txtPriceGroup3.Enabled = False
                txtPriceGroup4.Enabled = False
                txtPriceGroup5.Enabled = False
                btAdd.Enabled = False
                btDel.Enabled = False
                cbCustPointType.Enabled = False
                txtCstRedeemRate.Enabled = False
                txtMinRedeemPoint.Enabled = False
                ckRedeemGivenPoint.Enabled = False
                txtPointEarnWording.Enabled = False
                txtPointRedeemWording.Enabled = False
                txtPointBalanceWording.Enabled = False

                GroupBox3.Visible = False
            End If
            ' ChkPkg is given False as its third argument. A False result only disables the
            ' control and leaves it on screen.
            If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbWaiterOrCashierCommission, False) Then
                cbMustEnterSalePerson.Enabled = False
            End If
            If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, False) Then
                ckMustOpenCash.Enabled = False
            End If
        End If

        ' The registry value, defaulting to 1 ("24 hours"), is used directly as the index. It must
        ' be 0 or 1, because ComboBox.SelectedIndex throws ArgumentOutOfRangeException for a value
        ' outside its items.
        cbTimeFormat.Items.Add("12 hours")
        cbTimeFormat.Items.Add("24 hours")
        cbTimeFormat.SelectedIndex = CInt(mdRegGetValue("TimeFormat", 1L))

        ' Each list is built in a fixed order, so an item's position is its index. Inserting an
        ' item in the middle of a list shifts the index of every item after it.
        cbMustEnterSalePerson.Items.Add("Non")
        cbMustEnterSalePerson.Items.Add("Using Password/Magnetic Card")
        cbMustEnterSalePerson.Items.Add("Using Selection")
        cbMustEnterSalePerson.Items.Add("Using User ID")
        cbMustEnterSalePerson.Items.Add("Using Card Number")

        cbRptCloseCash.Items.Add("Report 1")
        cbRptCloseCash.Items.Add("Report 2")
        cbRptCloseCash.Items.Add("Report 3")
        cbRptCloseCash.Items.Add("Report 4")
        cbRptCloseCash.Items.Add("Report 5")
        cbRptCloseCash.Items.Add("Report 6")
        cbRptCloseCash.Items.Add("Report 7")
        cbRptCloseCash.Items.Add("Report 8")

        cbRptEOD.Items.Add("Report 1")
        cbRptEOD.Items.Add("Report 2")
        cbRptEOD.Items.Add("Report 3")
        cbRptEOD.Items.Add("Report 4")
        cbRptEOD.Items.Add("Report 5")
        cbRptEOD.Items.Add("Report 6")
        cbRptEOD.Items.Add("Report 7")
        cbRptEOD.Items.Add("Report 8")

        cbRoundAmtType.Items.Add("Type 0")
        cbRoundAmtType.Items.Add("Type 1")
        cbRoundAmtType.Items.Add("Type 2")
        cbRoundAmtType.Items.Add("Type 3")
        cbRoundAmtType.Items.Add("Type 4")
        cbRoundAmtType.Items.Add("Type 5")
        cbRoundAmtType.Items.Add("Type 6")
        cbRoundAmtType.Items.Add("Type 7")
        cbRoundAmtType.Items.Add("Type 8")
        cbRoundAmtType.Items.Add("Type 9")
        cbRoundAmtType.Items.Add("Type 10")
        cbRoundAmtType.Items.Add("Type 11")

        cbRcpPaperType.Items.Add("3 Inch Paper")
        cbRcpPaperType.Items.Add("A4 Paper Direct Print")
        cbRcpPaperType.Items.Add("A4 Paper Show Preview")

        cbCostType.Items.Add("Moving Average")
        cbCostType.Items.Add("Simple Cost")
        cbCostType.Items.Add("Last Cost")

        cbPriceSel.Items.Add("Item Master")
        cbPriceSel.Items.Add("Customer Last Purchase")

        cbNegativeTtlAmt.Items.Add("Allow")
        cbNegativeTtlAmt.Items.Add("Prompt Warning")
        cbNegativeTtlAmt.Items.Add("Not Allow")

        cbReceiptFormat.Items.Add("Default")

        cbTrnDtlDesp2.Items.Add("Item Code")
        cbTrnDtlDesp2.Items.Add("Discount")
        cbTrnDtlDesp2.Items.Add("Empty")

        cbNegativeItemAmt.Items.Add("Not Allow")
        cbNegativeItemAmt.Items.Add("Allow")

        cbKitchenStyle.Items.Add("Style A")
        cbKitchenStyle.Items.Add("Style B")
        cbKitchenStyle.Items.Add("Style C")
        cbKitchenStyle.Items.Add("Style D")

        cbKitchenPriceStyle.Items.Add("No Price")
        cbKitchenPriceStyle.Items.Add("Single Item Price")
        cbKitchenPriceStyle.Items.Add("Total Item Price")
        cbKitchenPriceStyle.Items.Add("Single Item + Property")
        cbKitchenPriceStyle.Items.Add("Total Item + Property")

        cbPropListType.Items.Add("Comma")
        cbPropListType.Items.Add("New Line")

        cbRcpRefundType.Items.Add("Follow Receipt")
        cbRcpRefundType.Items.Add("Refund Cash")

        cbOrderListType.Items.Add("Receipt Name")
        cbOrderListType.Items.Add("Kitchen Name")
        cbOrderListType.Items.Add("Item Name")

        cbTblSort.Items.Add("Order Time")
        cbTblSort.Items.Add("Order No")

        cbCustDlgSchType.Items.Add("Use like")
        cbCustDlgSchType.Items.Add("Use equal")

        cbCustPointType.Items.Add("No Expired")
        cbCustPointType.Items.Add("1 Year Expired")

        cbQueueNoType.Items.Add("Non")
        cbQueueNoType.Items.Add("Auto generate no")
        ' For startup types other than POS_Retail and POS_WithProp this list has only two items,
        ' indexes 0 and 1.
        If gStartUpType = enumStartUpType.POS_Retail OrElse gStartUpType = enumStartUpType.POS_WithProp Then
            cbQueueNoType.Items.Add("Manual key in no")
        End If

        cbMultiCashierType.Items.Add("Machine Name")
        cbMultiCashierType.Items.Add("User Name")

        cbPntRcp.Items.Add("Print")
        cbPntRcp.Items.Add("Ask Before Print")
        cbPntRcp.Items.Add("No Print")

        cbKitchenHeaderStyle.Items.Add("Table No On Right Side")
        cbKitchenHeaderStyle.Items.Add("Table No On Left Side")

        ' The Postchat lists begin with "No Send", so here "Report 1" is index 1, one more than in
        ' cbRptCloseCash, where "Report 1" is index 0.
        cbRptCloseCashPostchat.Items.Add("No Send")
        cbRptCloseCashPostchat.Items.Add("Report 1")
        cbRptCloseCashPostchat.Items.Add("Report 2")
        cbRptCloseCashPostchat.Items.Add("Report 3")
        cbRptCloseCashPostchat.Items.Add("Report 4")
        cbRptCloseCashPostchat.Items.Add("Report 5")
        cbRptCloseCashPostchat.Items.Add("Report 6")
        cbRptCloseCashPostchat.Items.Add("Report 7")
        cbRptCloseCashPostchat.Items.Add("Report 8")

        cbRptEODPostchat.Items.Add("No Send")
        cbRptEODPostchat.Items.Add("Report 1")
        cbRptEODPostchat.Items.Add("Report 2")
        cbRptEODPostchat.Items.Add("Report 3")
        cbRptEODPostchat.Items.Add("Report 4")
        cbRptEODPostchat.Items.Add("Report 5")
        cbRptEODPostchat.Items.Add("Report 6")
        cbRptEODPostchat.Items.Add("Report 7")
        cbRptEODPostchat.Items.Add("Report 8")

        cbKtnListNameType.Items.Add("Receipt Name")
        cbKtnListNameType.Items.Add("Kitchen Name")
        cbKtnListNameType.Items.Add("Item Name")

        cbTopupPymMth.Items.Add("Non")
        cbTopupPymMth.Items.Add("By SMS")

        ' DesplayDetail runs only after every combo list above has been filled.
        Call DesplayDetail()

        ' The handlers are called directly with Nothing for both arguments, so that dependent
        ' controls take the state of the values just loaded. They must therefore not use sender or
        ' e.
        Call ckLoyaltyActive_CheckedChanged(Nothing, Nothing)
        Call ckPrintTableReceipt_CheckedChanged(Nothing, Nothing)
        Call ckRedeemGivenPoint_CheckedChanged(Nothing, Nothing)
        Call ckMultiCashier_CheckedChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' All three grids get the same settings: one cell selected at a time, cells editable on a
    ''' keystroke or F2, user add and delete allowed, and no row headers. AllowUserToAddRows gives
    ''' the trailing new row that the clsLV edit handlers below deal with.
    ''' </summary>
    Private Sub InitListStyle(ByVal dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = True
        dgLV.ReadOnly = False
        ' Mono's grid binds again when its window is made, which drops the columns it made from the
        ' data while its tab was hidden; so the window is made here, before the grid is bound.
        Dim hWnd As IntPtr = dgLV.Handle
    End Sub

    ''' <summary>
    ''' The DataView is made before the columns exist, and a DataView follows its table's schema, so
    ''' the grid still sees all four columns once bound. Columns.Add would throw on a name already
    ''' present, so this may run only once for each dialog instance.
    ''' </summary>
    Private Sub InitListItem_Drw()

        Dim dv As DataView
        dv = New DataView(_dtDrw)

        _dtDrw.Columns.Add("piPCName", Type.GetType("System.String"))
        _dtDrw.Columns.Add("piDevName", Type.GetType("System.String"))
        _dtDrw.Columns.Add("piCmd", Type.GetType("System.String"))
        _dtDrw.Columns.Add("piOPOS", Type.GetType("System.Boolean"))

        ' Binding generates one column per DataColumn, each named after it, which is what lets the
        ' Columns("...") lookups below find them. The Boolean piOPOS column is generated as a
        ' check box column. Turning AutoGenerateColumns off after binding keeps these columns in
        ' place.
        dgDrw.DataSource = dv
        dgDrw.AutoGenerateColumns = False

        dgDrw.Columns("piPCName").HeaderText = mdGetLangString(Name, "ComputerName", "")
        dgDrw.Columns("piPCName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDrw.Columns("piDevName").HeaderText = mdGetLangString(Name, "DrawerPort", "")
        dgDrw.Columns("piDevName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDrw.Columns("piCmd").HeaderText = mdGetLangString(Name, "Command", "")
        dgDrw.Columns("piCmd").SortMode = DataGridViewColumnSortMode.NotSortable
        dgDrw.Columns("piOPOS").HeaderText = mdGetLangString(Name, "Port", "")
        dgDrw.Columns("piOPOS").SortMode = DataGridViewColumnSortMode.NotSortable

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the drawer grid, with three string columns: computer name,
    ''' printer name and card machine port.
    ''' </summary>
    Private Sub InitListItem_RcpPnt()

        Dim dv As DataView
        dv = New DataView(_dtRcpPnt)

        _dtRcpPnt.Columns.Add("piPCName", Type.GetType("System.String"))
        _dtRcpPnt.Columns.Add("piDevName", Type.GetType("System.String"))
        _dtRcpPnt.Columns.Add("piCCPort", Type.GetType("System.String"))

        dgRcpPnt.DataSource = dv
        dgRcpPnt.AutoGenerateColumns = False

        dgRcpPnt.Columns("piPCName").HeaderText = mdGetLangString(Name, "ComputerName", "")
        dgRcpPnt.Columns("piPCName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgRcpPnt.Columns("piDevName").HeaderText = mdGetLangString(Name, "PrinterName", "")
        dgRcpPnt.Columns("piDevName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgRcpPnt.Columns("piCCPort").HeaderText = mdGetLangString(Name, "CreditCardMachinePort", "")
        dgRcpPnt.Columns("piCCPort").SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub
    ''' <summary>
    ''' Follows the same pattern with two string columns. This grid receives the edit handlers below
    ''' but not the red frame handlers, which are attached to dgRcpPnt and dgDrw only.
    ''' </summary>
    Private Sub InitListItem_PCKtn()

        Dim dv As DataView
        dv = New DataView(_dtPCKtn)

        _dtPCKtn.Columns.Add("piPCName", Type.GetType("System.String"))
        _dtPCKtn.Columns.Add("piDevName", Type.GetType("System.String"))

        dgPCKtnPnt.DataSource = dv
        dgPCKtnPnt.AutoGenerateColumns = False

        dgPCKtnPnt.Columns("piPCName").HeaderText = mdGetLangString(Name, "ComputerName", "")
        dgPCKtnPnt.Columns("piPCName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgPCKtnPnt.Columns("piDevName").HeaderText = mdGetLangString(Name, "PrinterName", "")
        dgPCKtnPnt.Columns("piDevName").SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

#End Region

#Region "Control"

    ''' <summary>
    ''' The frame is drawn after the row paints and only around the row holding the current cell.
    ''' sender is Object, so the calls on it are late-bound.
    ''' </summary>
    Private Sub dgLV_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgRcpPnt.RowPostPaint, dgDrw.RowPostPaint
        If sender.CurrentCellAddress.Y = e.RowIndex Then
            ' The width is the sum of visible column widths minus the horizontal scroll, plus 1.
            ' For example, columns of 120, 150 and 80 scrolled by 50 give 351 - 50 = 301, starting
            ' at x = 1.
            Dim t_Rectangle As New Rectangle(1, e.RowBounds.Top, _
                                             sender.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) - _
                                             sender.HorizontalScrollingOffset + 1, e.RowBounds.Height)
            Dim t_Pen As New Pen(Brushes.Red, 1)
            ' The height is reduced by 2 so the bottom edge falls inside this row and is not
            ' painted over by the next row.
            t_Rectangle.Height = t_Rectangle.Height - 2
            e.Graphics.DrawRectangle(t_Pen, t_Rectangle)
            t_Pen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Invalidating the whole grid erases the frame from the previously current row and redraws it
    ''' around the new one.
    ''' </summary>
    Private Sub dgLV_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgRcpPnt.SelectionChanged, dgDrw.SelectionChanged
        sender.Invalidate()
    End Sub

    ''' <summary>
    ''' Mono's grid, moving from its last row into its new row (Enter, Tab), cancels the list's current edit: the
    ''' value just typed into a listed row is lost, and a row typed into the new row is lost at a click in another
    ''' row. The row is committed as its cell's edit ends, and the grid's rows are put right after, as in
    ''' dlgEditList (clsLV.LVEndEdit).
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRcpPnt.CellEndEdit, dgDrw.CellEndEdit, dgPCKtnPnt.CellEndEdit
        clsLV.LVEndRowEdit(sender, e.RowIndex)
    End Sub

    ''' <summary>
    ''' The new row clsLV.LVEndEdit begins after Enter in the last row is still pending: a click or a key that moves
    ''' the current cell would make Mono's grid cancel it on the way. It is committed first, as in dlgEditList.
    ''' </summary>
    Private Sub dgLV_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgRcpPnt.MouseDown, dgRcpPnt.PreviewKeyDown, dgDrw.MouseDown, dgDrw.PreviewKeyDown, dgPCKtnPnt.MouseDown, dgPCKtnPnt.PreviewKeyDown
        ' One handler serves both MouseDown and PreviewKeyDown, so e is typed as EventArgs, the
        ' base both argument types share.
        clsLV.LVEndNewRow(sender)
    End Sub

#End Region

End Class
