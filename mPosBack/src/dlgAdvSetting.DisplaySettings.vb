' Loads the dialog's saved settings from the database and shows each one in its matching control.
' Nine SELECT statements go to the database in one batch, and the resulting DataSet is kept in
' _dsPrev. Every row of the general settings table (table 6) and every row of this branch's sync
' settings table (table 8) is matched on comid to one or more controls. The tax, service charge
' and day-shift fields then come from tables 0 to 2. Every loaded row is marked unchanged, and the
' printer and drawer lists are merged into the form's grid tables before their columns are laid
' out.
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Newtonsoft.Json
Imports DevExpress.XtraReports.UI
Imports RockeyMyKad

Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once every control and grid is filled; the method has no path that returns
    ''' False, so any exception from the query or from a value conversion reaches the caller
    ''' instead.
    ''' </summary>
    Private Function DesplayDetail() As Boolean
        Dim dr As DataRow
        Dim ds As New DataSet
        Dim sqlSelect As String
        ' The order of these statements fixes the table indexes used below: 0 is comid 2, 1 is
        ' comid 3, 2 is the comDateTime of comid 4, 3 is comid 0, 4 is piType 1, 5 is piType 2, 6
        ' is every TCommon row, 7 is piType 3 and 8 is the branch's TSyncCommon rows. Inserting or
        ' reordering a statement shifts every later index.
        sqlSelect = " Select comFloat,comString  from TCommon where comid=" & 2 & "; "
        sqlSelect = sqlSelect & " Select comFloat,comString  from TCommon where comid=" & 3 & "; "
        sqlSelect = sqlSelect & " Select comDateTime  from TCommon where comid=" & 4 & "; "
        sqlSelect = sqlSelect & " Select ISNULL(comString,'')  from TCommon where comid=" & 0 & "; "
        ' Ordering the printer rows by pidbid keeps each grid in the order the rows were stored.
        sqlSelect = sqlSelect & " Select piPCName,piDevName, piCCPort  from TPntInfo where piType=" & 1 & " order by pidbid; "
        sqlSelect = sqlSelect & " Select piPCName,piDevName,piCmd, piOPOS  from TPntInfo where piType=" & 2 & " order by pidbid; "
        sqlSelect = sqlSelect & " Select *  from TCommon; "
        sqlSelect = sqlSelect & " Select piPCName,piDevName,piCmd, piOPOS  from TPntInfo where piType=" & 3 & " order by pidbid; "
        ' gnBchid limits the sync settings to the current branch, so table 8 holds only that
        ' branch's rows.
        sqlSelect = sqlSelect & " Select *  from TSyncCommon where bchid=" & gnBchid & "; "

        ' Each SELECT becomes its own DataTable in ds, in the order it was written, and the fixed
        ' indexes below depend on that.
        Call mdSqlComm.mdSQLFillData(sqlSelect, ds, Nothing)
        ' _dsPrev refers to the same DataSet object, not a copy. The blank-string writes and
        ' AcceptChanges calls made further down therefore show up in it too.
        _dsPrev = ds
        Dim dtDBComm As DataTable
        Dim dtSyncComm As DataTable
        ' Table 6 holds the full TCommon table. Its rows are read through the comid switch below
        ' rather than by position.
        dtDBComm = ds.Tables(6)
        dtSyncComm = ds.Tables(8)

        Dim i As Integer
        Dim j As Integer
        ' Each TCommon row is routed by its comid. Rows whose comid has no case here are skipped,
        ' and a setting with no row leaves its control at whatever value it had before. Which
        ' column is read depends on the setting: comInt32 for flags and list positions, comString
        ' for text, comMoney and comFloat for amounts, and comDateTime for times.
        For i = 0 To dtDBComm.Rows.Count - 1
            dr = dtDBComm.Rows(i)
            Select Case dr("comid")
                Case mdConst.enumTCommon.MobileMenuGotoRootAfterOrder
                    ' The Integer in comInt32 converts to Boolean, so any non-zero value checks
                    ' the box and zero clears it. The many similar checkbox lines below follow the
                    ' same rule.
                    ckMobileMenuGotoRootAfterOrder.Checked = dr("comInt32")

                Case mdConst.enumTCommon.PrintKtnStyle
                    ' The four bit tests run one after another, so when several bits are set the
                    ' last match wins. For example, a value with both FontSizeDtlBig1 and StyleD
                    ' set ends at index 3. A value with none of these bits set leaves the
                    ' selection unchanged.
                    If (dr("comInt32") And mdConst.enumPrintKtnStyle.FontSizeDtlBig1) = mdConst.enumPrintKtnStyle.FontSizeDtlBig1 Then
                        cbKitchenStyle.SelectedIndex = 0
                    End If
                    If (dr("comInt32") And mdConst.enumPrintKtnStyle.FontSizeDtlSml1) = mdConst.enumPrintKtnStyle.FontSizeDtlSml1 Then
                        cbKitchenStyle.SelectedIndex = 1
                    End If
                    If (dr("comInt32") And mdConst.enumPrintKtnStyle.FontSizeDtlBig2) = mdConst.enumPrintKtnStyle.FontSizeDtlBig2 Then
                        cbKitchenStyle.SelectedIndex = 2
                    End If
                    If (dr("comInt32") And mdConst.enumPrintKtnStyle.StyleD) = mdConst.enumPrintKtnStyle.StyleD Then
                        cbKitchenStyle.SelectedIndex = 3
                    End If
                Case mdConst.enumTCommon.PrintKtnShowItemPriceStyle
                    ' The stored number is used directly as the combo position, so it has to lie
                    ' within the combo's item count.
                    cbKitchenPriceStyle.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.SwapMenu
                    ckSwapMenu.Checked = dr("comInt32")
                Case mdConst.enumTCommon.DepositTopUpFreePercent
                    ' The minimum amount uses "#,##0.00;-#,##0.00", so 1234.5 shows as "1,234.50"
                    ' and -3 shows as "-3.00". The percent uses "##0.#", so 12.5 shows as "12.5"
                    ' and 10 shows as "10".
                    txtTopupMinAmt.Text = Format(mdUtil.mdVal(dr("comMoney")), "#,##0.00;-#,##0.00")
                    txtTopupFreePercent.Text = Format(mdUtil.mdVal(dr("comFloat")), "##0.#")

                Case mdConst.enumTCommon.MenuCatColNum
                    ' A stored zero counts as unset. The column count then falls back to the
                    ' machine registry value CatGridDiv, with 5 passed as its default. The next
                    ' five menu settings follow the same pattern, each with its own registry name
                    ' and default.
                    If dr("comInt32") = 0 Then
                        updnCatColNum.Text = mdRegistry.mdRegGetLocalMachineString("CatGridDiv", 5)
                    Else
                        updnCatColNum.Text = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.MenuCatRowNum
                    If dr("comInt32") = 0 Then
                        updnCatRowNum.Text = mdRegistry.mdRegGetLocalMachineString("CatRowCount", 2)
                    Else
                        updnCatRowNum.Text = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.MenuMnColNum
                    If dr("comInt32") = 0 Then
                        updnMnColNum.Text = mdRegistry.mdRegGetLocalMachineString("MnGridDiv", 5)
                    Else
                        updnMnColNum.Text = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.MenuRowHeight
                    If dr("comInt32") = 0 Then
                        updnRowHeight.Text = mdRegistry.mdRegGetLocalMachineString("MnGridHeight", 60)
                    Else
                        updnRowHeight.Text = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.MenuFontSize
                    If dr("comInt32") = 0 Then
                        updnMnFontSize.Text = mdRegistry.mdRegGetLocalMachineString("FontSizeMnItm", 12)
                    Else
                        updnMnFontSize.Text = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.PropFontSize
                    If dr("comInt32") = 0 Then
                        updnPropFontSize.Text = mdRegistry.mdRegGetLocalMachineString("FontSizeProp", 12)
                    Else
                        updnPropFontSize.Text = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.TakeAwayNoTax
                    ckTakeAwayNoTax.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CloseCashPntRptType
                    ' The stored report type counts from 1 while the combo counts from 0, so a
                    ' stored 1 selects index 0. A stored 0 gives index -1, which leaves the combo
                    ' with no selection. The EOD report type below uses the same offset.
                    cbRptCloseCash.SelectedIndex = dr("comInt32") - 1
                Case mdConst.enumTCommon.EODPntRptType
                    cbRptEOD.SelectedIndex = dr("comInt32") - 1
                Case mdConst.enumTCommon.ReceiptEndOfReceipt
                    txtEndOfReceipt.Text = dr("comString")
                Case mdConst.enumTCommon.PrintTableReceipt
                    ckPrintTableReceipt.Checked = dr("comInt32")
                Case mdConst.enumTCommon.VoidAndDeleteOrder
                    ckRetail.Checked = dr("comInt32")
                Case mdConst.enumTCommon.RoundAmtType
                    cbRoundAmtType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.PrintSendOnly
                    ckPrintSendOnly.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PrintOutVoidAudit
                    ckPrintOutVoidAudit.Checked = dr("comInt32")
                Case mdConst.enumTCommon.UseMultiCashier
                    ckMultiCashier.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PrintOutDeleteItemAfterSendAudit
                    ckPrintOutDeleteItemAfterSendAudit.Checked = dr("comInt32")
                Case mdConst.enumTCommon.EmailRptMachineServer
                    txtEmailMachine.Text = dr("comString")
                Case mdConst.enumTCommon.EmailRptPOP3Server
                    txtPOP3Server.Text = dr("comString")
                    ' Each mail server row carries its host name in comString and its port number
                    ' in comInt32. The port is shown as text.
                    txtPOP3Port.Text = dr("comInt32")
                Case mdConst.enumTCommon.EmailRptSMTPServer
                    txtSMTPServer.Text = dr("comString")
                    txtSMTPPort.Text = dr("comInt32")
                Case mdConst.enumTCommon.EmailRptUserName
                    txtEmailUserName.Text = dr("comString")
                Case mdConst.enumTCommon.EmailRptPassword
                    txtEmailPassword.Text = dr("comString")
                    ' The stored password goes into both the password field and the confirmation
                    ' field, so the two match until the user edits one of them.
                    txtEmailVerPassword.Text = dr("comString")
                Case mdConst.enumTCommon.ShowPrintPax
                    ckKtnPntPax.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowPrintKtnName
                    ckKtnPntKtnName.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MustSendKitchen
                    ckMustSendKitchen.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MustOpenCash
                    ckMustOpenCash.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MerchantCode
                    ' The whole loyalty bitmask is kept in _nLoyaltyStyle. Bit 1 checks Active,
                    ' bit 2 checks web registration and bit 4 checks SMS; a value of 5 checks
                    ' Active and SMS. A clear bit leaves its box as it was instead of unchecking
                    ' it.
                    _nLoyaltyStyle = dr("comInt32")
                    If (_nLoyaltyStyle And 1) = 1 Then
                        ckLoyaltyActive.Checked = True
                    End If
                    If (_nLoyaltyStyle And 2) = 2 Then
                        ckLoyaltyAllowWebRegister.Checked = True
                    End If
                    If (_nLoyaltyStyle And 4) = 4 Then
                        ckLoyaltyAllowSMS.Checked = True
                    End If
                    txtLoyaltyMerchantCode.Text = dr("comString")
                    ' The same row carries the merchant code in comString and the conversion rate
                    ' in comFloat.
                    txtLoyaltyConvRate.Text = dr("comFloat")
                Case mdConst.enumTCommon.ScaleWeight
                    ' OrElse is needed here because comparing DBNull with "" would throw. A null
                    ' or empty value clears every scale field and sets _xmlScaleWeight to "".
                    If dr("comString") Is DBNull.Value OrElse dr("comString") = "" Then
                        ckScaleActive.Checked = False
                        txtScaleFlagDigit.Text = ""
                        txtScaleItemCodeStart.Value = 0
                        txtScaleItemCodeLen.Value = 0
                        txtScalePriceStart.Value = 0
                        txtScalePriceLen.Value = 0
                        txtScalePriceDecimal.Value = 0
                        txtScaleQtyStart.Value = 0
                        txtScaleQtyLen.Value = 0
                        txtScaleQtyDecimal.Value = 0
                        _xmlScaleWeight = ""
                    Else
                        ' _xmlScaleWeight keeps the raw XML exactly as stored. It is then loaded
                        ' into a typed ScaleTbl table, and only its first row is read, so the XML
                        ' must produce at least one row.
                        _xmlScaleWeight = dr("comString")
                        Dim dtScaleTbl As New dsCom.ScaleTblDataTable
                        Call clsUtil.SetDataTableXML(dtScaleTbl, _xmlScaleWeight)
                        Dim scaleTblRow As dsCom.ScaleTblRow = dtScaleTbl.Rows(0)
                        ' When ItemCodeLen is null, none of the scale controls are touched, and
                        ' they keep their previous values. Otherwise each start, length and
                        ' decimal position is copied into its numeric box.
                        If scaleTblRow.IsItemCodeLenNull = False Then
                            ckScaleActive.Checked = scaleTblRow.bActive
                            txtScaleFlagDigit.Text = scaleTblRow.FlagDigit

                            txtScaleItemCodeStart.Value = scaleTblRow.ItemCodeStart
                            txtScaleItemCodeLen.Value = scaleTblRow.ItemCodeLen

                            txtScalePriceStart.Value = scaleTblRow.PriceStart
                            txtScalePriceLen.Value = scaleTblRow.PriceLen
                            txtScalePriceDecimal.Value = scaleTblRow.PriceDecimal

                            txtScaleQtyStart.Value = scaleTblRow.QtyStart
                            txtScaleQtyLen.Value = scaleTblRow.QtyLen
                            txtScaleQtyDecimal.Value = scaleTblRow.QtyDecimal
                        End If

                    End If
                Case mdConst.enumTCommon.PrintRcpStyle
                    _nPrintRcpStyle = dr("comInt32")
                    ' Bits are tested from the highest down, so the highest set bit chooses the
                    ' style. A value of 6 (4 + 2) selects index 2, and a value with none of the
                    ' bits 8, 4 or 2 selects index 0. The full mask stays in _nPrintRcpStyle.
                    If (_nPrintRcpStyle And 8) = 8 Then
                        cbRcpStyle.SelectedIndex = 3
                    ElseIf (_nPrintRcpStyle And 4) = 4 Then
                        cbRcpStyle.SelectedIndex = 2
                    ElseIf (_nPrintRcpStyle And 2) = 2 Then
                        cbRcpStyle.SelectedIndex = 1
                    Else
                        cbRcpStyle.SelectedIndex = 0
                    End If
                Case mdConst.enumTCommon.MustEnterPax
                    ckMustEnterPax.Checked = dr("comInt32")
                Case mdConst.enumTCommon.RcpCompAddrFontSize
                    ' Any stored size below 5, including 0, shows as "9". For example, a stored 3
                    ' shows "9" and a stored 10 shows "10".
                    If CInt(dr("comInt32")) < 5 Then
                        txtRcpAddrFontSize.Text = "9"
                    Else
                        txtRcpAddrFontSize.Text = CInt(dr("comInt32")).ToString
                    End If
                Case mdConst.enumTCommon.PCKtnFlag
                    ' Bit 1 checks the weight box and bit 2 checks the department box, so a value
                    ' of 3 checks both. Clear bits leave the boxes unchanged.
                    If (dr("comInt32") And 1) = 1 Then
                        ckPCKtnShowWeight.Checked = True
                    End If
                    If (dr("comInt32") And 2) = 2 Then
                        ckPCKtnShowDept.Checked = True
                    End If
                Case mdConst.enumTCommon.PropDlgDefaultOpen
                    ckPropDlgDefaultOpen.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MustEnterCaptain
                    cbMustEnterSalePerson.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.AllowChrPendingClose
                    ckAllowChrPendingClose.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CombineOrderItem
                    ckCombineOrderItem.Checked = dr("comInt32")
                Case mdConst.enumTCommon.WhatsApp
                    ' A null flag is treated as 0. The bits 1, 2, 4 and 8 map to Active, EOD, cash
                    ' close and transactions, so a value of 5 checks Active and cash close.
                    _nWhatsAppStyle = If(IsDBNull(dr("comInt32")), 0, dr("comInt32"))
                    If (_nWhatsAppStyle And 1) = 1 Then
                        ckWhatsAppActive.Checked = True
                    End If
                    If (_nWhatsAppStyle And 2) = 2 Then
                        ckWhatsAppEOD.Checked = True
                    End If
                    If (_nWhatsAppStyle And 4) = 4 Then
                        ckWhatsAppChrClose.Checked = True
                    End If
                    If (_nWhatsAppStyle And 8) = 8 Then
                        ckWhatsAppTrans.Checked = True
                    End If
                    txtWhatsAppPhoneNumber.Text = dr("comString")

                Case mdConst.enumTCommon.DocPrefixReceipt
                    txtDocPrefixRcp.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixVoidReceipt
                    txtDocPrefixReturnSales.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixDeposit
                    txtDocPrefixDeposit.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixDepositRefund
                    txtDocPrefixRefundDpst.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixSupplierGoodReceive
                    txtDocPrefixSprDO.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixSupplierGoodReturn
                    txtDocPrefixSprCN.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixStockAdjustment
                    txtDocPrefixStoAdj.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixSupplierExpenses
                    txtDocPrefixExpenses.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixStockHQIssue
                    txtDocPrefixBchIssHQ.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixStockHQRecv
                    txtDocPrefixBchRcvHQ.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixStockBchIssue
                    txtDocPrefixBchIssBch.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixStockBchRecv
                    txtDocPrefixBchRcvBch.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixInvoice
                    txtDocPrefixInvoice.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixCreditNote
                    txtDocPrefixCN.Text = dr("comString")
                Case mdConst.enumTCommon.DocPrefixKnockOffInv
                    txtDocPrefixKnockOff.Text = dr("comString")
                Case mdConst.enumTCommon.GSTTaxCode
                    txtGSTTaxCode.Text = dr("comString")
                    ' A null comInt32 leaves GST unchecked. Otherwise any non-zero value checks
                    ' it.
                    ckUseGST.Checked = If(IsDBNull(dr("comInt32")), False, dr("comInt32"))
                Case mdConst.enumTCommon.GSTNonTaxCode
                    txtGSTNonTaxCode.Text = dr("comString")
                Case mdConst.enumTCommon.AttendanceTimeIn
                    ' Both attendance times come from comDateTime and are assigned directly to the
                    ' pickers.
                    dpTimeIn.Value = dr("comDateTime")
                Case mdConst.enumTCommon.AttendanceTimeOut
                    dpTimeOut.Value = dr("comDateTime")
                Case mdConst.enumTCommon.DisplayTotalCashSalesInClosingCash
                    ckDisplayTotalCashSales.Checked = dr("comInt32")
                Case mdConst.enumTCommon.BranchesStockTransactionShowCost
                    ckBchStoTransShowCost.Checked = dr("comInt32")
                Case mdConst.enumTCommon.AllowRepayment
                    ckAllowRepayment.Checked = dr("comInt32")
                Case mdConst.enumTCommon.TaxInclusive
                    ckGSTInclusive.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ReceiptPaperType
                    cbRcpPaperType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.TableCodeEnable
                    ckMobileShowTableCode.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CalculateCostType
                    cbCostType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.UIShowCustDlg
                    ckUIShowCstDlg.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ItemMenuPriceType
                    cbPriceSel.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.NegativTotalAmount
                    cbNegativeTtlAmt.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.PurchaseInOutShowCost
                    ckPurInOutShowCost.Checked = dr("comInt32")
                Case mdConst.enumTCommon.FindShowCommissionField
                    ckFindShowComm.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ReceiptFormat
                    cbReceiptFormat.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.TrnDtlDesp2Format
                    cbTrnDtlDesp2.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.CurrencySymbol
                    txtCurrencySymbol.Text = dr("comString")
                Case mdConst.enumTCommon.AutoLogoutInterval
                    ' mdVal turns the stored integer into a number before it is shown as text.
                    ' Report max roll and image size below are handled the same way.
                    txtAutoLogout.Text = mdUtil.mdVal(dr("comInt32"))
                Case mdConst.enumTCommon.ShowClockOnLoginUI
                    ckShowClockOnLogin.Checked = dr("comInt32")
                Case mdConst.enumTCommon.NegativeItemAmount
                    cbNegativeItemAmt.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.ReportMaxRoll
                    txtReportMaxRoll.Text = mdUtil.mdVal(dr("comInt32"))
                Case mdConst.enumTCommon.ShowDuplicateCopyOnReceipt
                    ckDuplicateCopyOnRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowWeightOnReceipt
                    ckShowWeightOnReceipt.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CalculateCostOnStockAdjustment
                    ckCalCostStockAdj.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CombineItemAfterCash
                    ckCombineItemAfterCash.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowPaxOnReceipt
                    ckShowPaxOnRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowPropOnOrderList
                    ckShowPropOnOrderList.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PropListType
                    cbPropListType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.ReceiptRefundPaymentType
                    cbRcpRefundType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.TableProperty
                    txtHeaderProp.Text = dr("comString")
                Case mdConst.enumTCommon.RcpItemHideIfLineAmountZero
                    ckRcpItemHideIfLineAmtZero.Checked = dr("comInt32")
                Case mdConst.enumTCommon.RcpItemCombine
                    ckRcpItemCombine.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowICNoOnRcp
                    ckShowICNoOnRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.TransDateLock
                    dpTransDateLock.Value = dr("comDateTime")
                Case mdConst.enumTCommon.OrderListNameType
                    cbOrderListType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.MobileDirtyTableSorting
                    cbTblSort.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.DeptPrintModifyItem
                    ckPrintModifyItem.Checked = dr("comInt32")
                Case mdConst.enumTCommon.DeptPrintDeleteItem
                    ckPrintDeleteItem.Checked = dr("comInt32")
                Case mdConst.enumTCommon.DeptPrintMoveTable
                    ckPrintMoveTable.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PrintDuplicateReceipt
                    ckPrintDuplicateRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PCMenuGotoRootAfterOrder
                    ckPCMenuGotoRootAfterOrder.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowTakeAwayOnRcp
                    ckShowTakeAwayOnRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.DailyAmountGiveForAutoGenCustPoint
                    ' This amount is formatted without mdVal, so a stored 1500 shows as
                    ' "1,500.00".
                    txtDailyAmt.Text = Format(dr("comMoney"), "#,##0.00;-#,##0.00")
                Case mdConst.enumTCommon.TimeAttReportShowAllDate
                    ckTimeAttShowAllDate.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CustomerDialogSearchType
                    cbCustDlgSchType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.AdvanceSearch
                    ckUseAdvanceSch.Checked = dr("comInt32")
                Case mdConst.enumTCommon.OpenDrawerNeedPermission
                    ckOpenDrawerNeedPermission.Checked = dr("comInt32")
                Case mdConst.enumTCommon.ShowZeroAmtPropOnReceipt
                    ckShowZeroAmtPropOnRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.AllowStockOutWhenNegativeBalance
                    ckAllowStockOutWhenNegativeBal.Checked = dr("comInt32")
                Case mdConst.enumTCommon.QueueNoType
                    ' In the retail PLU and barcode startup modes, a stored Manual queue type is
                    ' shown as index 1. In every other mode, and for every other value, the stored
                    ' number is used as the index directly.
                    If gStartUpType = enumStartUpType.POS_Rtl_PLU OrElse gStartUpType = enumStartUpType.POS_Barcode Then
                        'to prevent confusion - barcode is currently not counted in
                        If dr("comInt32") = enumQueueNoType.Manual Then
                            cbQueueNoType.SelectedIndex = 1
                        Else
                            cbQueueNoType.SelectedIndex = dr("comInt32")
                        End If
                    Else
                        cbQueueNoType.SelectedIndex = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.AllowScanBarcodeOnNoTableWithProp
                    ckAllowScanBarcode.Checked = dr("comInt32")
                Case mdConst.enumTCommon.CombineUICategory
                    ckCombineUICategory.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MustEnterTableRefNo
                    ckMustEnterTblRefNo.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PostchatChatAccHdrTokenForEOD
                    txtChatAccTokenEOD.Text = dr("comString")
                Case mdConst.enumTCommon.PostchatSenderTokenForEOD
                    txtSenderTokenEOD.Text = dr("comString")
                Case mdConst.enumTCommon.PostchatTokenForRcp
                    ' The receipt token row stores two values joined by "|". Splitting "A|B" puts
                    ' "A" in the account token box and "B" in the sender token box, and any text
                    ' after a second "|" is ignored. Without a "|" both boxes are cleared.
                    If dr("comString").ToString.Contains("|") Then
                        Dim strToken() As String
                        Dim MyChar As Char() = {"|"c}

                        strToken = dr("comString").ToString.Split(MyChar)
                        txtChatAccTokenRcp.Text = strToken(0)
                        txtSenderTokenRcp.Text = strToken(1)
                    Else
                        txtChatAccTokenRcp.Text = ""
                        txtSenderTokenRcp.Text = ""
                    End If
                Case mdConst.enumTCommon.MobileDontShowTrans
                    ckMobileDontShowTrans.Checked = dr("comInt32")
                Case mdConst.enumTCommon.QtyDlgDefaultOpen
                    ckQtyDlgDefaultOpen.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MultiCashierType
                    cbMultiCashierType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.DefaultItemLoyaltyPoint
                    ' The format "##0.####" shows 2.5 as "2.5" and 2 as "2". A comString of
                    ' exactly "%" selects the percent choice at index 0, and any other value
                    ' selects index 1.
                    txtPointPrice.Text = Format(dr("comMoney"), "##0.####")
                    If dr("comString") = "%" Then
                        cbTypePointPricePercent.SelectedIndex = 0
                    Else
                        cbTypePointPricePercent.SelectedIndex = 1
                    End If
                Case mdConst.enumTCommon.PrintKtnFormat
                    ' The full kitchen format mask is kept in _nPrintKtnFormat. Each
                    ' enumPrintKtnFormat flag that is present checks its own box, and flags that
                    ' are absent leave their boxes unchanged.
                    _nPrintKtnFormat = dr("comInt32")
                    If CBool(dr("comInt32") And mdConst.enumPrintKtnFormat.ShowTotalPrice) Then
                        ckPrintTotalAmount.Checked = True
                    End If
                    If CBool(dr("comInt32") And mdConst.enumPrintKtnFormat.RowNoLine) Then
                        ckItemRowNoLine.Checked = True
                    End If
                    If CBool(dr("comInt32") And mdConst.enumPrintKtnFormat.HideAtt) Then
                        ckHideAtt.Checked = True
                    End If
                    If CBool(dr("comInt32") And mdConst.enumPrintKtnFormat.RowOneRow) Then
                        ckItemRowOneLine.Checked = True
                    End If
                    If CBool(dr("comInt32") And mdConst.enumPrintKtnFormat.TakeAwayNoSplit) Then
                        ckTakeAwayNoSplit.Checked = True
                    End If
                Case mdConst.enumTCommon.OrderListShowLineAmt
                    ckOrderListShowLineAmt.Checked = dr("comInt32")
                Case mdConst.enumTCommon.MenuStockQtyNotAllowNegativeOnRcp
                    ckMenuStockQtyNotAllowNegativeOnRcp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.AskPrintReceipt
                    cbPntRcp.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.CashSendToKtn
                    ckSendToDeptAfterPayment.Checked = dr("comInt32")
                Case mdConst.enumTCommon.PrintKtnHeaderStyle
                    cbKitchenHeaderStyle.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.EODPntRptTypeForPostchat
                    cbRptEODPostchat.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.CloseCashPntRptTypeForPostchat
                    cbRptCloseCashPostchat.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.KitchenListPrinterName
                    txtKtnListPntName.Text = dr("comString")
                Case mdConst.enumTCommon.KitchenListDeptName
                    txtKtnListDeptName.Text = dr("comString")
                Case mdConst.enumTCommon.KitchenListNameType
                    cbKtnListNameType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTCommon.KitchenListShowProp
                    ckKtnListShowProp.Checked = dr("comInt32")
                Case mdConst.enumTCommon.KitchenListFontSizePoint
                    ' CInt turns the stored value into an integer before it becomes the up-down
                    ' text. The stock deposit expiry days below are handled the same way.
                    updnKtnListFontSize.Text = CInt(dr("comInt32"))
                Case mdConst.enumTCommon.StockDepositDefaultDayOfExpired
                    updnStkDpstDayOfExp.Text = CInt(dr("comInt32"))
                Case mdConst.enumTCommon.TableButtonDisplayInfo
                    ' The table button row holds three values: comInt32 drives the total checkbox,
                    ' comString lists the button fields, and comInt64 holds the font size.
                    ckTableShowTotal.Checked = dr("comInt32")
                    ' An empty or null field list is rebuilt as "TableNo|OrderTime", with
                    ' "|TotalAmount" added when comInt32 is 1. The resulting string is then handed
                    ' to DisplayTableButtonName just like a stored one.
                    If dr("comString") Is DBNull.Value OrElse dr("comString") = "" Then ' set default
                        Dim def As String

                        def = "TableNo|OrderTime"
                        If dr("comInt32") = 1 Then
                            def = def & "|TotalAmount"
                        End If
                        Call DisplayTableButtonName(def)
                    Else
                        Call DisplayTableButtonName(dr("comString"))
                    End If

                    ' A null comInt64 shows the default table font size of 11.
                    If dr("comInt64") Is DBNull.Value Then ' set default
                        updnTblFontSize.Value = 11
                    Else
                        updnTblFontSize.Value = dr("comInt64")
                    End If
                Case mdConst.enumTCommon.DepositTopUpPaymentVerify
                    ' A null payment-verify value selects the first entry instead of being used as
                    ' an index.
                    If dr("comInt32") Is DBNull.Value Then
                        cbTopupPymMth.SelectedIndex = 0
                    Else
                        cbTopupPymMth.SelectedIndex = dr("comInt32")
                    End If
                Case mdConst.enumTCommon.MenuStockQtyNotAllowNegativeOnOrder
                    ckMenuStockQtyNotAllowNegativeOnOrder.Checked = dr("comInt32")
                Case mdConst.enumTCommon.RetailImageSize
                    txtImgExpandSize.Text = mdUtil.mdVal(dr("comInt32"))
                Case mdConst.enumTCommon.CanUseNewLineInMenuItem
                    ckCanUseNewLineInItemName.Checked = dr("comInt32")
            End Select
        Next


        ' The branch sync settings are routed the same way by comid. The pricing group and retail
        ' button names go as their stored strings to display helpers that fill the matching lists.
        For j = 0 To dtSyncComm.Rows.Count - 1
            dr = dtSyncComm.Rows(j)
            Select Case dr("comid")
                Case mdConst.enumTSyncCommon.MultiPricingGroup
                    Call DisplayPricingGroupName(dr("comString"))
                Case mdConst.enumTSyncCommon.RetailMenuButton
                    Call DisplayRetailButtonName(dr("comString"))
                Case mdConst.enumTSyncCommon.TimeAttPromptInputBox
                    ckTimeAttPromptInputBox.Checked = dr("comInt32")
                Case mdConst.enumTSyncCommon.CutomerPointRedeemRate
                    ' Up to seven decimals are kept, so 0.0125 shows as "0.0125" and 2 shows as
                    ' "2.00".
                    txtCstRedeemRate.Text = Format(dr("comMoney"), "#,##0.00#####;-#,##0.00#####")
                Case mdConst.enumTSyncCommon.MinRedeemPoint
                    txtMinRedeemPoint.Text = dr("comInt32")
                Case mdConst.enumTSyncCommon.RedeemGivenPoint
                    ckRedeemGivenPoint.Checked = dr("comInt32")
                Case mdConst.enumTSyncCommon.CustomerPointType
                    cbCustPointType.SelectedIndex = dr("comInt32")
                Case mdConst.enumTSyncCommon.CustomerPointEarnWording
                    txtPointEarnWording.Text = dr("comString")
                Case mdConst.enumTSyncCommon.CustomerPointRedeemWording
                    txtPointRedeemWording.Text = dr("comString")
                Case mdConst.enumTSyncCommon.CustomerPointBalanceWording
                    txtPointBalanceWording.Text = dr("comString")
            End Select
        Next


        ' Tables 0 and 1 must each have a row, because their comFloat values are read from row 0
        ' without a check.
        txtGovTax.Text = ds.Tables(0)(0)("comFloat")
        txtSvcChg.Text = ds.Tables(1)(0)("comFloat")

        ' A null label is replaced with "" inside the DataSet itself, so the comparisons below
        ' never meet DBNull. Because _dsPrev is the same object, it sees "" as well.
        If ds.Tables(0)(0)("comString") Is DBNull.Value Then
            ds.Tables(0)(0)("comString") = ""
        End If

        If ds.Tables(1)(0)("comString") Is DBNull.Value Then
            ds.Tables(1)(0)("comString") = ""
        End If

        ' A blank label falls back to "Gov Tax" or "Service Chg", so the user always sees some
        ' caption.
        txtGovTaxDisplay.Text = If(ds.Tables(0)(0)("comString") = "", "Gov Tax", ds.Tables(0)(0)("comString"))
        txtSvcChgDisplay.Text = If(ds.Tables(1)(0)("comString") = "", "Service Chg", ds.Tables(1)(0)("comString"))


        ' Table 2 has a single column, the comDateTime of comid 4, and its first row supplies the
        ' day-shift time.
        dpDayShiftedTime.Value = ds.Tables(2)(0)(0)

        ' Every row of every table is marked Unchanged, including the two label cells just set to
        ' "". After this, RowState reports only edits the user makes after loading.
        For i = 0 To ds.Tables.Count - 1
            For j = 0 To ds.Tables(i).Rows.Count - 1
                ds.Tables(i).Rows(j).AcceptChanges()
            Next
        Next
        ' Table 5 holds piType 2 rows, table 4 piType 1 rows, and table 7 piType 3 rows. Merge
        ' adds them to the form's grid tables; if a target table has no primary key, loading a
        ' second time appends duplicate rows. Mono's grid shows no row that comes into its list while
        ' its new-row placeholder is there (see clsLV.LVEndEdit): the placeholder is off meanwhile.
        For Each dg As DataGridView In {dgDrw, dgRcpPnt, dgPCKtnPnt}
            dg.AllowUserToAddRows = False
        Next
        _dtDrw.Merge(ds.Tables(5))
        _dtRcpPnt.Merge(ds.Tables(4))
        _dtPCKtn.Merge(ds.Tables(7))
        For Each dg As DataGridView In {dgDrw, dgRcpPnt, dgPCKtnPnt}
            dg.AllowUserToAddRows = True
        Next

        ' Accepting changes on every row of the three grid tables leaves them all Unchanged. This
        ' covers any rows those tables held before the merge as well as the merged ones.
        For i = 0 To _dtDrw.Rows.Count - 1
            _dtDrw.Rows(i).AcceptChanges()
        Next
        For i = 0 To _dtRcpPnt.Rows.Count - 1
            _dtRcpPnt.Rows(i).AcceptChanges()
        Next
        For i = 0 To _dtPCKtn.Rows.Count - 1
            _dtPCKtn.Rows(i).AcceptChanges()
        Next
        ' The columns of the three grids are handled only after all rows are in place, so the call
        ' works on the loaded data.
        Call clsLV.LVAutoColumn(dgRcpPnt)
        Call clsLV.LVAutoColumn(dgDrw)
        Call clsLV.LVAutoColumn(dgPCKtnPnt)
        ' Reached only after every step above has finished without an exception.
        Return True

    End Function

End Class
