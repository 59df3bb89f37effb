Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The purchase report reuses the sales GST form. Because its caption differs, a sales view and
    ''' a purchase view can be open at the same time.
    ''' </summary>
    Private Sub PurchaseSummaryReportByGSTCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurchaseSummaryReportByGSTCodeToolStripMenuItem.Click
        Dim sCaption As String = "Purchase Summary Report By GST Code"
        Dim objFrm As frmSalesSummaryReportByGST

        ' The duplicate check runs before mdWait(True), so leaving early here never switches the
        ' wait state on. The same sCaption is passed to mdActiveExistForm and set as the new
        ' window's Text; keep them the same variable so a second click can find the open window.
        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmSalesSummaryReportByGST
        ' The view type is set before mdMdiShow, so it is already in place when the form is first
        ' shown.
        objFrm._nType = frmSalesSummaryReportByGST.enumViewType.Purchase
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub PromotionSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PromotionSetupToolStripMenuItem.Click
        ' The package check comes first, so a feature the package does not include is refused
        ' before any window lookup or wait state.
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbPromotionSchedule, True) Then Exit Sub

        Dim sCaption As String = "Promotion Setup"
        Dim objFrm As frmPmtSchdSetupList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmPmtSchdSetupList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub PromotionListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PromotionListToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbPromotionSchedule, True) Then Exit Sub

        Dim sCaption As String = "Promotion List"
        Dim objFrm As frmPmtSchd

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmPmtSchd
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub LastSyncDateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastSyncDateToolStripMenuItem.Click
        ' Dialogs open modally with this form as owner. The menu cannot be used again until the
        ' dialog closes, so no duplicate check is needed.
        Dim dlg As New dlgLastSyncDate
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MenuItemsWithStockItemsListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemsWithStockItemsListToolStripMenuItem.Click
        Dim sCaption As String = "Menu Item With Stock Item Listing"
        Dim objFrm As frmRptMnItemMapStoItemList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmRptMnItemMapStoItemList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnCustPointAdjustment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointAdjustment.Click
        Dim dlg As New dlgCustPoint_Adjustment
        dlg.Text = "Customer Point Adjustment"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnCustPointTransHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointTransHistory.Click
        Dim sCaption As String = "Customer Point - Transaction History"

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        ' The key code is read again on every click. Both branches use the same caption, so
        ' whichever form type is already open is the one found by the duplicate check.
        Dim sKeyCode = clsKeyCode.GetKeyCode()
        ' Only an exact match with this one key code opens the summary form. Every other value,
        ' including an empty one, opens the detail form.
        If sKeyCode = "BkJ8" Then
            Dim objFrmSum As New frmCustPoint_TransHistorySum
            objFrmSum.Text = sCaption

            mdUtil.mdMdiShow(objFrmSum)
        Else
            Dim objFrm As New frmCustPoint_TransHistory
            objFrm.Text = sCaption

            mdUtil.mdMdiShow(objFrm)
        End If

        mdUtil.mdWait(False)
    End Sub

    Private Sub MnCustPointBalList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointBalList.Click
        Dim sCaption As String = "Customer Point - Balance Listing"
        Dim objFrm As frmCustPoint_Balance

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustPoint_Balance
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MenuItemPriceAdjustToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sCaption As String = "Menu Item Price Adjust"
        Dim objFrm As frmMnItmPriceAdj

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmMnItmPriceAdj
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub ItemPriceGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPriceGroupToolStripMenuItem.Click
        Dim dlg As New dlgMnPriceGroup
        dlg.Text = "Price Group List"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub SyncMemberOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncMemberOnlyToolStripMenuItem.Click
        Dim dlg As New dlgDBDataSync
        ' The flag is set before ShowDialog, so the dialog has it when it is shown; the rest of
        ' the dialog is the same one used for a full sync.
        dlg._bIsSyncMemberOnly = True
        dlg.Text = "Sync Member Only"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub CustomerInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerInfoToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.CstInfo, True) Then Exit Sub

        Dim sCaption As String = "Customer Info"
        Dim objFrm As frmCustInfo

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustInfo
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub CustomerListToolStripMenuItem_Click_(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerListToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.CstInfo, True) Then Exit Sub

        Dim sCaption As String = "Customer List"
        Dim objFrm As frmCustList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub PointSummaryListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointSummaryListingToolStripMenuItem.Click
        Dim sCaption As String = "Point Summary Listing"
        Dim objFrm As frmCustPoint_PointSummary

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustPoint_PointSummary
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnMainCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainCustomer.Click
        ' When the key code does not match, this menu entry does nothing.
        Dim sKeyCode = clsKeyCode.GetKeyCode

        If sKeyCode = "pKhG54" Then
            ' This caption is the same one Customer Info uses, so both menu entries lead to the
            ' same single window.
            Dim sCaption As String = "Customer Info"
            Dim objFrm As frmCustInfo

            If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

            mdUtil.mdWait(True)

            objFrm = New frmCustInfo
            objFrm.Text = sCaption

            mdUtil.mdMdiShow(objFrm)
            mdUtil.mdWait(False)
        End If
    End Sub

    Private Sub MnMainStockControlStockCommLvl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockCommLvl.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub

        Dim sCaption As String = "Stock Commission Level List"
        Dim objFrm As frmStoCommLvlList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmStoCommLvlList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub SendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem.Click
        Dim dlg As New dlgPostChatSend

        dlg.ShowDialog(Me)
    End Sub

    Private Sub BranchesStockTransactionByDetailsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BranchesStockTransactionByDetailsToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub

        Dim sCaption As String = "Branches Stock Transaction by Details"
        Dim objFrm As frmStoIssDtlList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmStoIssDtlList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub RedeemCheckListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedeemCheckListToolStripMenuItem.Click
        Dim sCaption As String = "Redeem Check List"
        Dim objFrm As frmRedeemCheckList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmRedeemCheckList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub SSTCodeListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SSTCodeListingToolStripMenuItem.Click
        Dim sCaption As String = "SST Code Listing"
        Dim objFrm As frmSSTAccList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmSSTAccList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

#Region "Pendrive Control"
    ''' <summary>
    ''' Works together with the declarations above. The check result is kept in the shared
    ''' gbAlternateRcp as well as applied to the menu.
    ''' </summary>
    Private Sub tmAlterRcp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAlterRcp.Tick
        ' Stopping the timer first means the next interval is counted only from the end of the
        ' drive check. If CheckPendrive throws, Start below is not reached and the timer stays
        ' stopped.
        tmAlterRcp.Stop()
        gbAlternateRcp = clsPendrive.CheckPendrive(gnAlternateRcpCount, gnAlternateRcpSkip)

        ' Every item gets the same flag, so the whole report group shows or hides together,
        ' including its separator.
        Me.CashierStatusReportToolStripMenuItem.Visible = gbAlternateRcp
        Me.SalesClosingReportToolStripMenuItem.Visible = gbAlternateRcp
        Me.DailyClosingReportToolStripMenuItem.Visible = gbAlternateRcp
        Me.ClosingReportToolStripMenuItem.Visible = gbAlternateRcp
        Me.mnMainEODReport.Visible = gbAlternateRcp
        Me.ToolStripSeparator13.Visible = gbAlternateRcp
        Me.SalesSummaryByGSTCodeToolStripMenuItem.Visible = gbAlternateRcp
        Me.PurchaseSummaryReportByGSTCodeToolStripMenuItem.Visible = gbAlternateRcp
        Me.SalesSummaryReportByCustomerToolStripMenuItem.Visible = gbAlternateRcp
        Me.StockCardsTransactionToolStripMenuItem.Visible = gbAlternateRcp

        ' Restarting here begins a full new interval after the menu has been updated.
        tmAlterRcp.Start()
    End Sub
#End Region

    Private Sub RecalculateMovingAverageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecalculateMovingAverageToolStripMenuItem.Click
        Dim objDlg As New dlgCostRecalculate
        objDlg.ShowDialog(Me)
    End Sub

    Private Sub LogListingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogListingToolStripMenuItem.Click
        Dim sCaption As String = "Log Listing"
        Dim objFrm As frmRptLogList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmRptLogList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub SSTReturnFormToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTReturnFormToolStripMenuItem.Click
        Dim dlg As New dlgRptSSTReturn
        dlg.Text = "SALES AND SERVICES TAX RETURN"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub FinancialDetailReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinancialDetailReportToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.RptCashingCashier, True) Then Exit Sub

        Dim sCaption As String = "Financial Detail Report"
        Dim objFrm As frmRptFinancialDetail

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmRptFinancialDetail
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub CustomerListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerListingToolStripMenuItem.Click
        ' Opens the same form as Customer Info, but in the stock deposit view. The caption is
        ' different, so this window and the Customer Info window can both be open.
        Dim sCaption As String = "Customer List For Stock Deposit"
        Dim objFrm As frmCustInfo

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustInfo
        ' The view type is set before the form is shown, like the other view switches.
        objFrm._nViewType = mdConst.enumTCstViewType.StoDpst
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' The handler name does not match the menu item; the Handles clause is what binds it to
    ''' IBInfoToolStripMenuItem.
    ''' </summary>
    Private Sub InvestorBonusInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IBInfoToolStripMenuItem.Click
        Dim sCaption As String = "Investor Bonus Info List"
        Dim objFrm As frmC2B_IbInfoList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmC2B_IbInfoList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub IBBalanceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IBBalanceListToolStripMenuItem.Click
        Dim sCaption As String = "Investor Bonus Balance List"
        Dim objFrm As frmC2B_IbBalanceList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmC2B_IbBalanceList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub IBTransactionListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IBTransactionListToolStripMenuItem.Click
        Dim sCaption As String = "Investor Bonus Transaction List"
        Dim objFrm As frmC2B_IbTransList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmC2B_IbTransList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub IBGenerateBonusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IBGenerateBonusToolStripMenuItem.Click
        Dim dlg As New dlgC2B_IbGenBonus
        dlg.ShowDialog(Me)
    End Sub

    Private Sub ImportExportItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportExportItemToolStripMenuItem.Click
        Dim dlg As New dlgEOrder_ImportMenu
        dlg.ShowDialog(Me)
    End Sub

    Private Sub ItemAddImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemAddImageToolStripMenuItem.Click
        Dim sCaption As String = "Web Item Image"
        Dim objFrm As frmEOrder_ItemList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmEOrder_ItemList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnMainStockControlBranchesPurchaseInOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlBranchesPurchaseInOut.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub

        Dim sCaption As String = "Branches Purchase In/Out"
        Dim objFrm As frmStoBranchesPurchaseInOut

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmStoBranchesPurchaseInOut
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub SendLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendLogFileToolStripMenuItem.Click
        Dim dlg As New dlgSendLogFile
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnCustPointCommissionListing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointCommissionListing.Click
        Dim sCaption As String = "Commission Listing"
        Dim objFrm As frmCustPoint_Commission

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustPoint_Commission
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub DatabaseMaintananceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseMaintananceToolStripMenuItem.Click
        Dim sCaption As String = "Database Maintenance"
        Dim objFrm As frmSQLQuery

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmSQLQuery
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub BalanceReportByCustomerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BalanceReportByCustomerToolStripMenuItem.Click
        Dim sCaption As String = "Balance Report by Customer"
        Dim objFrm As frmInvBalReportByCust

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmInvBalReportByCust
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub IBAdjustmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IBAdjustmentToolStripMenuItem.Click
        Dim dlg As New dlgC2B_IBAdjustment
        dlg.Text = "IB Adjustment"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockRequest.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub

        Dim sCaption As String = "Stock Request"
        Dim objFrm As frmStoRequestList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmStoRequestList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' The name does not match the item; the Handles clause binds this toggle of the side
    ''' navigation bar to MnMainSubMenu.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainSubMenu.Click
        If NavBarCtrl.Visible Then
            NavBarCtrl.Visible = False
        Else
            NavBarCtrl.Visible = True
        End If
    End Sub

    Private Sub MonthlyHQBranchPointAmountListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonthlyHQBranchPointAmountListToolStripMenuItem.Click
        Dim sCaption As String = "Monthly HQ-Branch Point Amount List"
        Dim objFrm As frmC2B_MonthlyPointAmtList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmC2B_MonthlyPointAmtList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub ResetPasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetPasswordToolStripMenuItem.Click
        Dim dlg As New dlgCstResetPwd

        dlg.ShowDialog(Me)
    End Sub

    Private Sub TimeSessionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeSessionToolStripMenuItem.Click
        Dim sCaption As String = "EORDER - Time Session"
        Dim objFrm As frmEOrder_TimeSsn

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmEOrder_TimeSsn
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub TableQRCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableQRCodeToolStripMenuItem.Click
        Dim sCaption As String = "EORDER - Table QRCode List"
        Dim objFrm As frmEOrder_TableQRList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmEOrder_TableQRList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnEOrderSortingCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnEOrderSortingCat.Click
        Dim sCaption As String = "EORDER - Category Sorting"

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub
        mdUtil.mdWait(True)
        Dim objFrm As New frmEOrder_Sorting
        ' Category and item sorting share one form class, and the two captions keep them as
        ' separate windows. The view type must be set before mdMdiShow.
        objFrm._nViewType = frmEOrder_Sorting.enumViewType.Category
        objFrm.Text = sCaption
        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnEOrderSortingItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnEOrderSortingItem.Click
        Dim sCaption As String = "EORDER - Item Sorting"

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub
        mdUtil.mdWait(True)
        Dim objFrm As New frmEOrder_Sorting
        objFrm._nViewType = frmEOrder_Sorting.enumViewType.Item
        objFrm.Text = sCaption
        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnMainEOrderSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainEOrderSetting.Click
        Dim dlg As New dlgEOrder_Setting
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnCustPointTransfer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointTransfer.Click
        Dim dlg As New dlgCustPoint_ArenaPointTransfer
        dlg.ShowDialog(Me)
    End Sub

    Private Sub SMSListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMSListingToolStripMenuItem.Click
        Dim sCaption As String = "SMS Listing"
        Dim objFrm As frmSmsList

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmSmsList
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub PreOrderListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreOrderListingToolStripMenuItem.Click
        Dim sCaption As String = "Pre Order Listing"
        Dim objFrm As frmEOrder_OrderListing

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmEOrder_OrderListing
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub OrderSummaryListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderSummaryListingToolStripMenuItem.Click
        Dim sCaption As String = "Order Summary Listing"
        Dim objFrm As frmEOrder_SummaryListing

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmEOrder_SummaryListing
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub SpecialDayURLGeneratorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecialDayURLGeneratorToolStripMenuItem.Click
        Dim dlg As New dlgEOrder_SpecialDayGenerator
        dlg.ShowDialog(Me)
    End Sub

    Private Sub TableGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableGroupToolStripMenuItem.Click
        Dim sCaption As String = "Table Grouping"
        Dim objFrm As frmTableGroup

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmTableGroup
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub ItemNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemNameToolStripMenuItem.Click
        ' This window and Edit Item Price use the same form class. The different captions let both
        ' be open at once, and _nViewType chooses what each one edits.
        Dim sCaption As String = "Edit Item Name"
        Dim objFrm As frmMnItmPriceAdj

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmMnItmPriceAdj
        objFrm._nViewType = frmMnItmPriceAdj.enumViewType.MenuItem
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub ItemPriceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPriceToolStripMenuItem.Click
        Dim sCaption As String = "Edit Item Price"
        Dim objFrm As frmMnItmPriceAdj

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmMnItmPriceAdj
        ' Must differ from the MenuItem view set by Edit Item Name. The caption alone does not
        ' change what the form edits.
        objFrm._nViewType = frmMnItmPriceAdj.enumViewType.ItemPrice
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub ScheduleBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScheduleBackupToolStripMenuItem.Click
        Dim dlg As New dlgScheduleBackup
        dlg.ShowDialog(Me)
    End Sub

End Class
