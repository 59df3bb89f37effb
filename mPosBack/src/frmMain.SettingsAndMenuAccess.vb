' Turns stored settings and the signed-in user's permission masks into main-form state. One
' routine enables or disables menu items by testing single bits of glUsrLevel and glUsrRptLevel.
' Another sends one batched query to TCommon, TBchInfo, TCompany and TSyncCommon and copies each
' result into g-prefixed variables. A third hides the stock control menu for one key code. Both
' menu routines branch on the string from clsKeyCode.GetKeyCode, so the same user mask can unlock
' different items depending on that code. The values they read and write live in those g-prefixed
' variables and the form's menu items, and the shown code fixes no order in which the three
' routines run.
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Enabled on each permission-controlled menu item from a bitwise AND of a user mask with
    ''' one enum flag. An item is enabled when that flag's bit is present in the mask. The routine
    ''' only sets Enabled and never Visible, so a disabled item still shows in its menu.
    ''' </summary>
    Private Sub DoUserAccessPermission()
        ' Worked example: if the flag were 4 and glUsrLevel were 6, then 6 And 4 = 4, which is not
        ' 0, so the item is enabled; with glUsrLevel 2, 2 And 4 = 0 and it is disabled. Company
        ' information is tested against glUsrLevel, while most items below use glUsrRptLevel, so
        ' the two masks must be kept apart when adding items.
        Me.MnMainAdministrationCompanyInformation.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanChangeCompanySetting) <> 0)
        Me.MnMainUserAccounts.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelUserAccounts) <> 0)
        Me.MnMainUnitSetup.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelUnitSetup) <> 0)
        Me.MnMainKitchenSetup.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelDepartmentSetup) <> 0)
        Me.PaymentTypeListToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPaymentTypeList) <> 0)
        Me.MnMainAdvanceSetting.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelAdvanceSetting) <> 0)

        ' These three customer items share RptLevelCustomerInfo, so granting or removing that one
        ' bit switches all of them together.
        Me.MnMainCustomer.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCustomerInfo) <> 0)
        Me.MnMainCustomerEyeRecord.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCustomerInfo) <> 0)
        Me.CustomerListToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCustomerInfo) <> 0)


        Me.TimeAttandanceToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelTimeAttandance) <> 0)
        Me.PromotionToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPromotion) <> 0)
        Me.SalesTargetToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesTarget) <> 0)
        Me.UserLevelPermissionToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelUserLevelPermission) <> 0)
        ' Closing cash is tested against glUsrLevel rather than glUsrRptLevel, like the other
        ' action-style rights (sales invoice, backup, point adjustment).
        Me.MnMainLastClosingCash.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanClosingCashier) <> 0)

        ' Shares RptLevelTimeAttandance with the time attendance item above, so both always end up
        ' with the same state.
        Me.TimeAttByNameToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelTimeAttandance) <> 0)
        Me.MnMainDiscountSetting.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelDiscountSetting) <> 0)

        Me.MnMainSalesReport.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesReportWithDetail) <> 0)
        Me.MnMainSalesReport2.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesTransactionReport) <> 0)
        Me.SalesItemReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesItemReport) <> 0)
        Me.SalesPaymentReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesPaymentReport) <> 0)


        Me.MnMainAxisDeposit.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelAxisDepositReport) <> 0)

        Me.CommissionReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCommissionReport) <> 0)

        ' When the key code matches this literal, all eleven report items in this branch depend on
        ' the single glUsrLevel flag LevelCanViewSalesReport. A user with that one bit gets every
        ' one of them, whatever their glUsrRptLevel holds.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            Me.ClosingReportToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.DailyClosingReportToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.mnMainEODReport.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.DailySalesSummaryReportToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.SalesSummaryReportByCustomerToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.SalesClosingReportToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.mnMainMultidimensionalSales.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.CashierStatusReportToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.SalesSummaryByGSTCodeToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.PurchaseSummaryReportByGSTCodeToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
            Me.FinancialDetailReportToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) <> 0)
        Else
            ' For any other key code, each of the same eleven items has its own glUsrRptLevel
            ' flag, so they can be granted one at a time.
            Me.ClosingReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelClosingReport) <> 0)
            Me.DailyClosingReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelDailyClosingReport) <> 0)
            Me.mnMainEODReport.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelEODReport) <> 0)
            Me.DailySalesSummaryReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelDailySalesSummaryReport) <> 0)
            Me.SalesSummaryReportByCustomerToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesSummaryReportByCustomer) <> 0)
            Me.SalesClosingReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesClosingReport) <> 0)
            Me.mnMainMultidimensionalSales.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelMultidimensionalSales) <> 0)
            Me.CashierStatusReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCashierStatusReport) <> 0)
            Me.SalesSummaryByGSTCodeToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSalesSummaryByGSTCode) <> 0)
            Me.PurchaseSummaryReportByGSTCodeToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPurchaseSummaryReportByGSTCode) <> 0)
            Me.FinancialDetailReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelFinancialDetailReport) <> 0)
        End If

        Me.MnMainStockControlStockItems.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockItemsInfo) <> 0)
        Me.MnMainStockControlStockCategories.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockCategories) <> 0)
        Me.MnMainStockControlSupplier.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelSupplier) <> 0)
        Me.MnMainStockControlStockAdjustment.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockAdjustment) <> 0)

        ' Adjustment-by-details shares RptLevelStockAdjustment with the plain stock adjustment
        ' item.
        Me.MnMainStockControlStockAdjustmentByDetails.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockAdjustment) <> 0)
        Me.MnMainStockControlPhysicalStockWorksheet.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPhysicalStockWorksheet) <> 0)

        Me.MnMainStockControlStockAdjustmentList.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockAdjustmentList) <> 0)
        Me.MnMainStockControlStockTransactionList.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockTransactionList) <> 0)
        Me.MnMainStockControlPurchaseInOutTransaction.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPurchaseInOutTransaction) <> 0)
        ' Branches purchase in/out reuses RptLevelPurchaseInOutTransaction, so it always follows
        ' the purchase in/out item.
        Me.MnMainStockControlBranchesPurchaseInOut.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPurchaseInOutTransaction) <> 0)
        Me.MnMainStockControlPrintBarcode.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPrintBarcode) <> 0)
        Me.MnMainStockControlImportMenu.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelImportMenu) <> 0)
        Me.MnMainStockControlAxisGenerateLens.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelGenerateLens) <> 0)


        ' Both branch stock transaction items are gated by RptLevelStockIssue.
        Me.MnMainStockControlBranchesStockTransaction.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockIssue) <> 0)

        Me.BranchesStockTransactionByDetailsToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockIssue) <> 0)

        Me.MnMainStockControlStockGroup.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockGroup) <> 0)
        Me.MnMainStockControlStockType.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockType) <> 0)
        Me.StockPriceAdjustMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockPriceAdj) <> 0)
        ' Sales invoice is the one stock-control item tested against glUsrLevel instead of the
        ' report mask.
        Me.MnMainStockControlSalesInvoice.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanDoSalesInvoice) <> 0)
        Me.MnMainStockControlStockItemReport.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockItemReport) <> 0)
        Me.StockItemSalesReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockItemWithQuantity) <> 0)
        Me.StockCardsTransactionToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockCardsTransaction) <> 0)
        ' Detail and summary stock card items share RptLevelStockCardsTransaction.
        Me.StockCardsSummarryTransactionToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockCardsTransaction) <> 0)

        Me.StockBalanceReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockBalanceReport) <> 0)
        ' Lens balance shares RptLevelStockBalanceReport with the general stock balance report.
        Me.StockLensBalanceReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelStockBalanceReport) <> 0)
        Me.NegativeStockReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelNegativeStockReport) <> 0)
        Me.PurchaseHistoryReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelPurchaseHistoryReport) <> 0)

        Me.MnMainToolsBackup.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanBackupAndRestoreDatabase) <> 0)

        ' RptLevelInvocing gates five items: credit note, knock-off list, statement report and
        ' both balance reports.
        Me.CreditNoteToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelInvocing) <> 0)
        Me.KnockOffListToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelInvocing) <> 0)

        Me.StatementReportToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelInvocing) <> 0)

        Me.BalanceReportByTransToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelInvocing) <> 0)
        Me.BalanceReportByCustomerToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelInvocing) <> 0)

        Me.GSTCodeListingToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelGSTCodeListing) <> 0)
        Me.GSTAuditFileGAFToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelGSTAuditFile) <> 0)

        Me.GSTReturnFormToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelGSTTaxReturn) <> 0)

        ' Both accounting export items share RptLevelExportToAccount.
        Me.ExportToAutoCountToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelExportToAccount) <> 0)
        Me.ExportToSQLAccountToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelExportToAccount) <> 0)
        Me.ExpensesListingToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelExpensesListing) <> 0)

        Me.MnCustPointAdjustment.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanDoCustomerPointAdjustment) <> 0)
        ' Enabled for every user, with no mask test.
        Me.BranchCheckDataToolStripMenuItem.Enabled = True

        ' The IB items are only set when the key code matches. For any other code their Enabled
        ' state is left as it already was. Generating bonus needs its own glUsrLevel flag,
        ' separate from LevelCanDoIBInfo.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            Me.IBInfoToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanDoIBInfo) <> 0)
            Me.IBAdjustmentToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanDoIBInfo) <> 0)
            Me.IBGenerateBonusToolStripMenuItem.Enabled = ((glUsrLevel And enumUsrLevel.LevelCanGenerateIBBonus) <> 0)
            Me.IBBalanceListToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanViewIBReport) <> 0)
            Me.IBTransactionListToolStripMenuItem.Enabled = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanViewIBReport) <> 0)

        End If
    End Sub

    ''' <summary>
    ''' Loads settings with one multi-statement query and copies each result into a g-prefixed
    ''' variable.
    ''' </summary>
    Private Sub InitVal()
        Dim LglicFunc As Boolean

        Dim SQL As String
        Dim dsTmp As DataSet

        Dim i As Integer, lnVal As Integer

        dsTmp = New DataSet
        ' Each result is read back by position, so Tables(n) is taken to be the n-th SELECT
        ' counting from zero: comLicFunc is 0, comUseGST 1, through TCompany at 14 and TSyncCommon
        ' at 15. Inserting or reordering a statement shifts every later index and must be matched
        ' in the reads below.
        SQL = " Select comInt32,ISNull(comFloat,0) as comFloat,comString  from TCommon where comid=" & enumCommon.comLicFunc & "; "
        SQL += " Select comInt32 from TCommon where  comid=" & enumCommon.comUseGST & ";"
        SQL += " Select comInt32 from TCommon where  comid=" & enumCommon.comAllowRepayment & ";"
        SQL += " Select comInt32 from TCommon where  comid=" & enumCommon.comCalCostType & ";"
        SQL += " Select comInt32 from TCommon where  comid=" & enumCommon.comUseEmail & ";"
        SQL += " Select comDateTime  from TCommon where comid=" & enumCommon.comTimeDayShift & "; "
        SQL += " Select comInt32 from TCommon where comid=" & enumCommon.comShowCustPhoto & "; "
        SQL += " Select comString from TCommon where comid=" & enumCommon.comCurrencySymbol & "; "
        SQL += " Select comInt32 from TCommon where comid=" & enumCommon.comAllowAccess & "; "
        SQL += " Select distinct bchinfoGroupEditName from TBchInfo ; "
        SQL += " Select comInt32 from TCommon where comid=" & enumCommon.comShowDuplicateCopyOnRcp & "; "
        SQL += " Select comInt32 from TCommon where comid=" & enumCommon.comCombineOrderItem & "; "
        SQL += " select distinct bchinfoPriceGroup from TBchInfo where bchid=" & gnBchid & " AND bchinfoIsBranch=0 ; "
        SQL += " Select comInt32 from TCommon where comid=" & enumCommon.comUseAdvanceSearch & "; "
        SQL += " Select * from TCompany "
        SQL += " Select comInt32 from TSyncCommon where comid=" & enumCommon.comBackupDataBase & "; "

        ' All sixteen SELECTs go in a single call; the code below reads dsTmp.Tables by index.
        Call mdSQLFillData(SQL, dsTmp, Nothing)

        ' No row-count check here, so the routine needs a comLicFunc row in TCommon before it can
        ' get past this line.
        lnVal = dsTmp.Tables(0).Rows(0).Item("comInt32")

        ' Tests only the lowest bit: a stored value of 5 gives 5 And 1 = 1, so True; 4 gives 0, so
        ' False.
        LglicFunc = ((lnVal And 1) = 1)

        ' Unlike the settings that follow, a missing GST row forces gbUseGST to False instead of
        ' leaving its earlier value.
        If dsTmp.Tables(1).Rows.Count = 0 Then
            gbUseGST = False
        Else
            ' The expression is True only when the value is non-null and nonzero: NULL gives
            ' False, 0 gives False, 2 gives True.
            gbUseGST = (dsTmp.Tables(1).Rows(0).Item(0) Is DBNull.Value OrElse dsTmp.Tables(1).Rows(0).Item(0) = 0) = False
        End If

        ' When the row is absent, gbAllowRepayment keeps whatever value it already had; the same
        ' holds for the other settings guarded by a row-count check.
        If dsTmp.Tables(2).Rows.Count > 0 Then
            gbAllowRepayment = (dsTmp.Tables(2).Rows(0).Item(0) Is DBNull.Value OrElse dsTmp.Tables(2).Rows(0).Item(0) = 0) = False
        End If

        If dsTmp.Tables(3).Rows.Count > 0 Then
            gCalCostType = mdVal(dsTmp.Tables(3).Rows(0).Item(0))

        End If


        If dsTmp.Tables(5).Rows.Count > 0 Then
            ' Stored as read; a NULL comDateTime in an existing row is assigned without a DBNull
            ' check.
            gdtTimeDayShift = dsTmp.Tables(5).Rows(0).Item(0)
        End If

        If dsTmp.Tables(7).Rows.Count > 0 Then
            ' A NULL symbol falls back to the literal shown, and the format string is rebuilt only
            ' when the row exists.
            gszCurrencySymbol = If(dsTmp.Tables(7).Rows(0).Item(0) Is DBNull.Value, "RM", dsTmp.Tables(7).Rows(0).Item(0))
            ' The format has a positive and a negative section. With symbol "$", 1234.5 formats as
            ' $1,234.50 and -1234.5 as -$1,234.50, so the minus sign comes before the symbol.
            gszCurrencyFormat = gszCurrencySymbol & "#,##0.00;-" & gszCurrencySymbol & "#,##0.00"
        End If

        ' The query returns distinct group-edit names, so two or more rows mean at least two
        ' different names; one name or none gives False.
        If dsTmp.Tables(9).Rows.Count > 1 Then
            gbHasMultiGroupEdit = True
        Else
            gbHasMultiGroupEdit = False
        End If

        If dsTmp.Tables(10).Rows.Count > 0 Then
            ' A non-null value is assigned as read, without the zero comparison used by the
            ' neighbouring flags.
            gbShowDuplicateCopyOnRcp = If(dsTmp.Tables(10).Rows(0).Item(0) Is DBNull.Value, False, dsTmp.Tables(10).Rows(0).Item(0))
        End If


        If dsTmp.Tables(11).Rows.Count > 0 Then
            gbCombineOrderItem = (dsTmp.Tables(11).Rows(0).Item(0) Is DBNull.Value OrElse dsTmp.Tables(11).Rows(0).Item(0) = 0) = False
        End If

        If dsTmp.Tables(12).Rows.Count > 0 Then
            ' The list is cleared only when price-group rows exist, so an empty result keeps the
            ' previous contents. DISTINCT in the query keeps duplicate groups out of the list.
            glstFranchisePriceGroup.Clear()
            For i = 0 To dsTmp.Tables(12).Rows.Count - 1
                glstFranchisePriceGroup.Add(dsTmp.Tables(12).Rows(i).Item("bchinfoPriceGroup"))
            Next
        End If


        If dsTmp.Tables(13).Rows.Count > 0 Then
            gbUseAdvanceSearch = (dsTmp.Tables(13).Rows(0).Item(0) Is DBNull.Value OrElse dsTmp.Tables(13).Rows(0).Item(0) = 0) = False
        End If


        If dsTmp.Tables(14).Rows.Count > 0 Then
            ' Only the first TCompany row is used; a NULL merchant code or SMS key becomes an
            ' empty string.
            gszEOderMchtCode = If(dsTmp.Tables(14).Rows(0).Item("cmpEOrderMchtCode") Is DBNull.Value, "", dsTmp.Tables(14).Rows(0).Item("cmpEOrderMchtCode"))
            gszSMSKeyCode = If(dsTmp.Tables(14).Rows(0).Item("cmpSmsKey") Is DBNull.Value, "", dsTmp.Tables(14).Rows(0).Item("cmpSmsKey"))
        End If

        If dsTmp.Tables(15).Rows.Count > 0 Then
            ' This value comes from TSyncCommon, not TCommon, and NULL becomes 0.
            gnCustPointType = If(dsTmp.Tables(15).Rows(0).Item(0) Is DBNull.Value, 0, dsTmp.Tables(15).Rows(0).Item(0))
        End If

    End Sub
    ''' <summary>
    ''' For one key code, switches stock handling off entirely by clearing gbUseStock and hiding the
    ''' whole stock control menu.
    ''' </summary>
    Private Sub DoVisibleMenu()
        If clsKeyCode.GetKeyCode = "jAfD6T" Then
            gbUseStock = False
            ' Hiding the parent menu removes all its child items from view, whatever Enabled state
            ' DoUserAccessPermission gave them.
            Me.MnMainStockControl.Visible = False
        End If

    End Sub

End Class
