' Turns clicks on the main window's menus into open screens: each handler either builds a child
' form and shows it inside the main window through mdUtil.mdMdiShow, or builds a dialog and runs
' it modally with ShowDialog(Me). Child windows are keyed by their caption.
' mdTools.mdActiveExistForm is asked first with that caption, and only on a False answer do the
' wait state, the new form, its caption and the show follow, in that order, with the wait cleared
' last. Many handlers first gate themselves on clsPkgCtrl.ChkPkg, and two read the key code from
' clsKeyCode. A timer re-runs the clsPendrive check and shows or hides a set of closing and tax
' report items, and DoShowMdi folds the open-by-caption sequence into one call.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the GST summary report class in its Purchase view.
    ''' SalesSummaryByGSTCodeToolStripMenuItem_Click opens the same class in its Sales view under
    ''' another caption, so both views can be open side by side, because the duplicate check looks
    ''' only at the caption string.
    ''' </summary>
    Private Sub PurchaseSummaryReportByGSTCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurchaseSummaryReportByGSTCodeToolStripMenuItem.Click
        ' The caption is both the window title and the only key handed to mdActiveExistForm, so
        ' editing this text changes which open window counts as the same screen.
        Dim sCaption As String = "Purchase Summary Report By GST Code"
        Dim objFrm As frmSalesSummaryReportByGST

        ' The check runs before mdWait(True), so leaving here never sets the wait state and never
        ' needs a matching mdWait(False).
        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmSalesSummaryReportByGST
        ' The view type is set before the form is shown, and it is the only thing that separates
        ' this window from the sales one built from the same class.
        objFrm._nType = frmSalesSummaryReportByGST.enumViewType.Purchase
        objFrm.Text = sCaption

        ' The show comes before the wait is cleared, so the wait state spans both the construction
        ' of the form and its first display.
        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' When ChkPkg returns False for the FnbPromotionSchedule sub-package, the click ends here.
    ''' Because this test comes before the caption check, an already open Promotion Setup window is
    ''' not brought forward either.
    ''' </summary>
    Private Sub PromotionSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PromotionSetupToolStripMenuItem.Click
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

    ''' <summary>
    ''' This handler is gated by the same sub-package as Promotion Setup but opens frmPmtSchd under
    ''' its own caption, so the setup screen and this list can both be open at once.
    ''' </summary>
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

    ''' <summary>
    ''' This dialog is shown modally and this handler sets no caption, so its title is whatever the
    ''' dialog carries. A modal dialog needs no duplicate check, because the menus cannot be clicked
    ''' again until it closes.
    ''' </summary>
    Private Sub LastSyncDateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastSyncDateToolStripMenuItem.Click
        Dim dlg As New dlgLastSyncDate
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' This opens as a child window with no package check in front of it, unlike the stock screens
    ''' below that are gated on InventoryFeature.
    ''' </summary>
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

    ''' <summary>
    ''' The caption is assigned before ShowDialog, because ShowDialog returns only after the dialog
    ''' has closed. Anything set after that call would reach a form that is no longer on screen.
    ''' </summary>
    Private Sub MnCustPointAdjustment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointAdjustment.Click
        Dim dlg As New dlgCustPoint_Adjustment
        dlg.Text = "Customer Point Adjustment"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnCustPointTransHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCustPointTransHistory.Click
        Dim sCaption As String = "Customer Point - Transaction History"

        ' Both possible forms use this one caption, and the check runs before the key code is
        ' read. So whichever of the two is already open is the one found, and no second window is
        ' built.
        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        Dim sKeyCode = clsKeyCode.GetKeyCode()
        ' The key code is compared exactly with a fixed literal. A match opens the summary form,
        ' and any other value, empty included, opens the detailed history form.
        If sKeyCode = "BkJ8" Then
            Dim objFrmSum As New frmCustPoint_TransHistorySum
            objFrmSum.Text = sCaption

            mdUtil.mdMdiShow(objFrmSum)
        Else
            Dim objFrm As New frmCustPoint_TransHistory
            objFrm.Text = sCaption

            mdUtil.mdMdiShow(objFrm)
        End If

        ' This line is reached after both branches, so the wait state is cleared whichever form
        ' was shown.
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

    ''' <summary>
    ''' This opens frmMnItmPriceAdj with no view type assigned, so the form runs in its default
    ''' view. Edit Item Name and Edit Item Price open the same class with an explicit view type and
    ''' their own captions, so up to three of these windows can be open together.
    ''' </summary>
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

    Private Sub BranchCheckDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranchCheckDataToolStripMenuItem.Click
        ' The full sync with HQ: the branch's upload and the master data download.
        Dim dlg As New dlgDBDataSync
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' This uses the same dialog as the branch check-data item. The two items differ only in the
    ''' caption and in _bIsSyncMemberOnly, which is set before the modal call so the dialog has it
    ''' when it runs.
    ''' </summary>
    Private Sub SyncMemberOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncMemberOnlyToolStripMenuItem.Click
        Dim dlg As New dlgDBDataSync
        dlg._bIsSyncMemberOnly = True
        dlg.Text = "Sync Member Only"
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' This handler is gated on the CstInfo sub-package. MnMainCustomer_Click uses the same caption
    ''' and form class, so whichever menu is clicked, one open Customer Info window is the one
    ''' found.
    ''' </summary>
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

    ''' <summary>
    ''' One handler serves two menu items, CustomerListToolStripMenuItem and mnMainCustomerList.
    ''' Both paths share the CstInfo gate and the single Customer List window.
    ''' </summary>
    Private Sub CustomerListToolStripMenuItem_Click_(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerListToolStripMenuItem.Click, mnMainCustomerList.Click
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
        Dim sKeyCode = clsKeyCode.GetKeyCode

        ' The handler does anything only when the key code equals this fixed literal. For any
        ' other key code the click is ignored, with no message and no form.
        If sKeyCode = "pKhG54" Then
            Dim sCaption As String = "Customer Info"
            Dim objFrm As frmCustInfo

            ' Unlike CustomerInfoToolStripMenuItem_Click, no CstInfo package check runs on this
            ' path; the key code is the only gate. After it, the same caption and form class are
            ' used as there.
            If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

            mdUtil.mdWait(True)

            objFrm = New frmCustInfo
            objFrm.Text = sCaption

            mdUtil.mdMdiShow(objFrm)
            ' Both mdWait calls sit inside the If, so a key code that does not match never touches
            ' the wait state.
            mdUtil.mdWait(False)
        End If
    End Sub

    ''' <summary>
    ''' InventoryFeature is the sub-package shared by the stock screens in this class. A False from
    ''' ChkPkg ends the click before any window lookup or wait state.
    ''' </summary>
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

    ''' <summary>
    ''' MnMainStockControlBranchesStockTransaction_Click opens frmStoIssList under the caption
    ''' Branches Stock Transaction. The two captions differ, so this details window and that one can
    ''' be open at the same time.
    ''' </summary>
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
    Private Sub tmAlterRcp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAlterRcp.Tick
        ' The timer is stopped while the pendrive check runs, and the Start at the end restarts
        ' the interval from zero. Checks are therefore spaced one full interval after each
        ' finished check. If CheckPendrive throws, Start is never reached and the polling stops.
        tmAlterRcp.Stop()
        ' The result goes into the global gbAlternateRcp, so the last answer stays readable
        ' outside this handler. gnAlternateRcpCount and gnAlternateRcpSkip are handed to the check
        ' on every tick.
        gbAlternateRcp = clsPendrive.CheckPendrive(gnAlternateRcpCount, gnAlternateRcpSkip)

        ' Ten menu entries, one of them a separator, follow the flag together: all are shown when
        ' the check returns True and all hidden when it returns False. While they are hidden, the
        ' handlers behind them, such as Cashier Status and Closing Report, cannot be reached from
        ' those menu entries.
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

    ''' <summary>
    ''' This is the only handler here gated on the RptCashingCashier sub-package. On a False result
    ''' nothing else runs, not even the caption lookup.
    ''' </summary>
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

    ''' <summary>
    ''' This opens the same frmCustInfo class as Customer Info, switched to the StoDpst view and
    ''' given its own caption. The captions differ, so this window and a Customer Info window can be
    ''' open together. No package check runs here, whereas Customer Info requires CstInfo.
    ''' </summary>
    Private Sub CustomerListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerListingToolStripMenuItem.Click
        Dim sCaption As String = "Customer List For Stock Deposit"
        Dim objFrm As frmCustInfo

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmCustInfo
        objFrm._nViewType = mdConst.enumTCstViewType.StoDpst
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' The three Investor Bonus lists (info, balance and transactions) are separate child forms
    ''' with their own captions. Bonus generation and IB Adjustment, further down, are modal dialogs
    ''' instead.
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

    ''' <summary>
    ''' This is the same dialog that Export Item opens below. Here no caption is assigned, so the
    ''' dialog keeps its own title.
    ''' </summary>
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

    ''' <summary>
    ''' frmSQLQuery is opened under the caption Database Maintenance, with no package check or other
    ''' gate in front of it.
    ''' </summary>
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
    ''' Shows or hides the side navigation bar.
    ''' </summary>
    Private Sub MnMainSubMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainSubMenu.Click
        ' This has the same effect as setting Visible to its own negation: each click flips the
        ' bar from whatever state it is in.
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

    ''' <summary>
    ''' Category sorting and item sorting share frmEOrder_Sorting. _nViewType picks the view, and
    ''' the two captions keep the windows apart for the duplicate check.
    ''' </summary>
    Private Sub MnEOrderSortingCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnEOrderSortingCat.Click
        Dim sCaption As String = "EORDER - Category Sorting"

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub
        ' The form is created by a Dim with New after mdWait(True), which keeps the same order as
        ' the handlers that declare the variable first.
        mdUtil.mdWait(True)
        Dim objFrm As New frmEOrder_Sorting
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
        Dim sCaption As String = "Edit Item Name"
        Dim objFrm As frmMnItmPriceAdj

        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        objFrm = New frmMnItmPriceAdj
        ' frmMnItmPriceAdj is switched to its MenuItem view here and to ItemPrice in the next
        ' handler, each under its own caption, so both can be open at once.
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
        objFrm._nViewType = frmMnItmPriceAdj.enumViewType.ItemPrice
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub ScheduleBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScheduleBackupToolStripMenuItem.Click
        Dim dlg As New dlgScheduleBackup
        dlg.ShowDialog(Me)
    End Sub

#Region "Menu items opening their forms"
    ''' <summary>
    ''' Opens an MDI child the way the handlers above do: a window already open under the same
    ''' caption is brought to the front, otherwise fnNew makes the form and it is shown with that
    ''' caption.
    ''' </summary>
    Private Sub DoShowMdi(ByVal sCaption As String, ByVal fnNew As Func(Of Form))
        ' The order matches the handlers written out above: caption check, wait on, create,
        ' caption, show, wait off. fnNew is called only after the check, so no form is ever built
        ' when a window with this caption is already open.
        If mdTools.mdActiveExistForm(sCaption) Then Exit Sub

        mdUtil.mdWait(True)

        ' The factory runs only now. The With { } initializers in the callers' lambdas set view
        ' types and flags on the new form inside this call, before the caption is assigned and
        ' before the form is shown.
        Dim objFrm As Form = fnNew()
        ' The caption is assigned after construction, so it replaces any title the constructor
        ' set, and the title is the same string that was just looked up.
        objFrm.Text = sCaption

        mdUtil.mdMdiShow(objFrm)
        mdUtil.mdWait(False)
    End Sub

    Private Sub MnMainAdministrationCompanyInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainAdministrationCompanyInformation.Click
        Dim dlg As New dlgCompInfo
        dlg.Text = "Company Information"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub ChangeBranchNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeBranchNameToolStripMenuItem.Click
        Dim dlg As New dlgBranchNameEdit
        dlg.Text = "Change Branch Name"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainUserAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainUserAccounts.Click
        DoShowMdi("User Accounts", Function() New frmUserList)
    End Sub

    Private Sub UserLevelPermissionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserLevelPermissionToolStripMenuItem.Click
        Dim dlg As New dlgUserRptLevel
        dlg.Text = "User Level Permission"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub ChangePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePasswordToolStripMenuItem.Click
        Dim dlg As New dlgChangePassword
        dlg.Text = "Change Password"
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' dlgEditList serves six lists in this class: units, kitchen, menu categories, item
    ''' properties, item price properties and stock categories. _DialogType picks the list, and each
    ''' handler sets its own caption.
    ''' </summary>
    Private Sub MnMainUnitSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainUnitSetup.Click
        Dim dlg As New dlgEditList
        dlg._DialogType = dlgEditList.enumDialogType.TypeUnit
        dlg.Text = "Unit Setup"
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The TypeKitchen list is shown under the caption Department Setup. The caption is independent
    ''' of the dialog type.
    ''' </summary>
    Private Sub MnMainKitchenSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainKitchenSetup.Click
        Dim dlg As New dlgEditList
        dlg._DialogType = dlgEditList.enumDialogType.TypeKitchen
        dlg.Text = "Department Setup"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub PaymentTypeListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaymentTypeListToolStripMenuItem.Click
        Dim dlg As New dlgPymTypeList
        dlg.Text = "Payment Type List"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainAdvanceSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainAdvanceSetting.Click
        Dim dlg As New dlgAdvSetting
        dlg.Text = "Advance Setting"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainLastClosingCash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainLastClosingCash.Click
        Dim dlg As New dlgChrCtrlDelBatch
        dlg.Text = "Last Closing Cash"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub DiscountSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiscountSetupToolStripMenuItem.Click
        Dim dlg As New dlgDiscountInfo
        dlg.Text = "Discount Setup"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub DiscountPermissionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiscountPermissionToolStripMenuItem.Click
        Dim dlg As New dlgDiscountPermission
        dlg.Text = "Discount Permission"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub DiscountOptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiscountOptionToolStripMenuItem.Click
        Dim dlg As New dlgDiscountOption
        dlg.Text = "Discount Option"
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The initializer sets the Sales view inside the factory, so the view is in place before
    ''' DoShowMdi assigns the caption and shows the form.
    ''' </summary>
    Private Sub MnMainSalesReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainSalesReport.Click
        DoShowMdi("Sales Report With Detail", Function() New frmSalesReport With {._nViewType = frmSalesReport.enumViewType.Sales})
    End Sub

    Private Sub DailySalesSummaryReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DailySalesSummaryReportToolStripMenuItem.Click
        DoShowMdi("Daily Sales Summary Report", Function() New frmSalesDailySummaryReport)
    End Sub

    Private Sub mnMainMultidimensionalSales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainMultidimensionalSales.Click
        DoShowMdi("Multidimensional Sales Analysis", Function() New frmRptMultiDiaSales)
    End Sub

    ''' <summary>
    ''' frmSalesTransactionReport opens here in its Sales view. CreditNoteToolStripMenuItem_Click
    ''' opens the same class in its CN view as Credit Note List, which is a separate window because
    ''' its caption differs.
    ''' </summary>
    Private Sub MnMainSalesReport2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainSalesReport2.Click
        DoShowMdi("Sales Transaction Report", Function() New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.Sales})
    End Sub

    Private Sub SalesItemReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesItemReportToolStripMenuItem.Click
        DoShowMdi("Sales Analysis Report", Function() New frmSalesItemReport)
    End Sub

    Private Sub SalesSummaryReportByCustomerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesSummaryReportByCustomerToolStripMenuItem.Click
        DoShowMdi("Sales Summary Report By Customer", Function() New frmSalesSummaryReportByCust)
    End Sub

    Private Sub SalesSummaryByGSTCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesSummaryByGSTCodeToolStripMenuItem.Click
        DoShowMdi("Sales Summary Report By GST Code", Function() New frmSalesSummaryReportByGST With {._nType = frmSalesSummaryReportByGST.enumViewType.Sales})
    End Sub

    Private Sub CashierStatusReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CashierStatusReportToolStripMenuItem.Click
        DoShowMdi("Cashier Status Report", Function() New frmRptCashierStatus)
    End Sub

    Private Sub DailyClosingReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DailyClosingReportToolStripMenuItem.Click
        Dim dlg As New dlgDailyClosingReport
        dlg.Text = "Daily Closing Report"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub SalesClosingReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesClosingReportToolStripMenuItem.Click
        DoShowMdi("Cash Sales Closing Report", Function() New frmSalesClosingReport)
    End Sub

    Private Sub ClosingReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosingReportToolStripMenuItem.Click
        DoShowMdi("Closing Report", Function() New frmRptClosingReport)
    End Sub

    ''' <summary>
    ''' _bEOD is set to True on dlgRptChrBackSel before the modal call. This menu item is one of
    ''' those tmAlterRcp_Tick shows or hides.
    ''' </summary>
    Private Sub mnMainEODReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainEODReport.Click
        Dim dlg As New dlgRptChrBackSel
        dlg._bEOD = True
        dlg.Text = "EOD Report"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub SalesPaymentReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesPaymentReportToolStripMenuItem.Click
        DoShowMdi("Sales Payment Report", Function() New frmSalesPaymentReport)
    End Sub

    ''' <summary>
    ''' This opens the same frmTimeAttList as the Time Attendance item, with no other setting but a
    ''' different caption, so two windows of this list can be open at the same time.
    ''' </summary>
    Private Sub TimeAttByNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeAttByNameToolStripMenuItem.Click
        DoShowMdi("Time Attendance By Name", Function() New frmTimeAttList)
    End Sub

    Private Sub DebtorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebtorToolStripMenuItem.Click
        DoShowMdi("Debtor", Function() New frmDebtorList)
    End Sub

    Private Sub CreateTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateTableToolStripMenuItem.Click
        Dim dlg As New frmOrder_TableCreate
        ' As on the POS, the table plan opens maximised; _bCreate turns on the layout editing.
        dlg._bCreate = True
        dlg.Text = "Create Table"
        clsShare.MaximizedWindow(dlg)
        dlg.ShowDialog(Me)
    End Sub

    Private Sub TimeAttandanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeAttandanceToolStripMenuItem.Click
        DoShowMdi("Time Attendance", Function() New frmTimeAttList)
    End Sub

    Private Sub TimeScheduleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeScheduleToolStripMenuItem.Click
        DoShowMdi("Time Schedule", Function() New frmTmtSchd)
    End Sub

    Private Sub SalesPersonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesPersonToolStripMenuItem.Click
        Dim dlg As New dlgSalesPerson
        dlg.Text = "Sales Person"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainDeposit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainDeposit.Click
        Dim dlg As New dlgDpstInfo
        dlg.Text = "Deposit"
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' frmAxisDpstList opens here with no report type set. Deposit Details opens the same class
    ''' with _XmlStoType set to TypeRptDepositDetails under its own caption.
    ''' </summary>
    Private Sub AxisDepositSummaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxisDepositSummaryToolStripMenuItem.Click
        DoShowMdi("Deposit Summary", Function() New frmAxisDpstList)
    End Sub

    Private Sub SalesTargetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesTargetToolStripMenuItem.Click
        Dim dlg As New dlgSalesTarget
        dlg.Text = "Sales Target"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MemberTransactionHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemberTransactionHistoryToolStripMenuItem.Click
        DoShowMdi("Member Transaction History", Function() New frmMemberTransactionHistory)
    End Sub

    Private Sub BalanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BalanceToolStripMenuItem.Click
        DoShowMdi("Member Balance", Function() New frmMemberBalance)
    End Sub

    Private Sub MnMainMenuItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainMenuItems.Click
        ' This TypeMnItem window is the one cmsUploadRedeemItem_Click looks for as the active
        ' child when it takes the selected menu item.
        DoShowMdi("Menu Items", Function() New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem})
    End Sub

    Private Sub MnMainMenuCategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainMenuCategories.Click
        Dim dlg As New dlgEditList
        dlg._DialogType = dlgEditList.enumDialogType.TypeMnCat
        dlg.Text = "Menu Categories"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainItemProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainItemProperties.Click
        Dim dlg As New dlgEditList
        dlg._DialogType = dlgEditList.enumDialogType.TypeMnProp
        dlg.Text = "Item Properties"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainItemPriceProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainItemPriceProperties.Click
        Dim dlg As New dlgEditList
        dlg._DialogType = dlgEditList.enumDialogType.TypeMnPrice
        dlg.Text = "Item Price Properties"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub OrderListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderListToolStripMenuItem.Click
        ' frmSortOrder serves six sort screens in this class: order, kitchen, receipt and category
        ' here, then kitchen category and stock item sorting further down. Each is told apart by
        ' _FormType and by its caption.
        DoShowMdi("Sorting - Order List", Function() New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnItemSortOrder})
    End Sub

    Private Sub KitchenListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KitchenListToolStripMenuItem.Click
        DoShowMdi("Sorting - Kitchen List", Function() New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnItemSortKtn})
    End Sub

    Private Sub ReceiptListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiptListToolStripMenuItem.Click
        DoShowMdi("Sorting - Receipt List", Function() New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnItemSortRcp})
    End Sub

    Private Sub CategoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryToolStripMenuItem.Click
        DoShowMdi("Sorting - Category", Function() New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnCat})
    End Sub

    Private Sub MnMainKtnCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainKtnCategory.Click
        Dim dlg As New dlgMnKtnDtlCat
        dlg.Text = "Kitchen Item Category"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub ExportItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportItemToolStripMenuItem.Click
        ' The menu items are exported (Export Menu) on the e-order import/export dialog, which reads the file back.
        Dim dlg As New dlgEOrder_ImportMenu
        dlg.Text = "Export Item"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockItems.Click
        ' ChkPkg runs before DoShowMdi, so the gate applies before any caption lookup, as in the
        ' handlers that are written out in full.
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Stock Items", Function() New frmStoItmList)
    End Sub

    Private Sub StockPriceAdjustMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockPriceAdjustMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Stock Price Adjust", Function() New frmStockPriceAdj)
    End Sub

    Private Sub MnMainStockControlStockCategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockCategories.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgEditList
        dlg._DialogType = dlgEditList.enumDialogType.TypeStoItmCat
        dlg.Text = "Stock Categories"
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' One handler serves two menu items, and both go through the same InventoryFeature gate before
    ''' the Stock Type dialog.
    ''' </summary>
    Private Sub MnMainStockControlStockType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockType.Click, StockTypeToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgStockType
        dlg.Text = "Stock Type"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockGroup.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgStockGroup
        dlg.Text = "Stock Group"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockTransfer.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' This is the same list class as Menu Items, set to stock transfer.
        ' cmsUploadRedeemItem_Click ignores this window because its _FormType is not TypeMnItem,
        ' and the same holds for the receive and reorder windows below.
        DoShowMdi("Stock Transfer", Function() New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeStoTranfer})
    End Sub

    Private Sub MnMainStockControlReceiveStockItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlReceiveStockItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Receive Stock Item", Function() New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeRecvStoItem})
    End Sub

    Private Sub MnMainStockControlReorderStockItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlReorderStockItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Reorder Stock Item", Function() New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeReOrderStoItem})
    End Sub

    ''' <summary>
    ''' This handler serves two menu items, so both open the one Sorting Stock Item window through
    ''' the same gate.
    ''' </summary>
    Private Sub MnMainStockControlSortingStockItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlSortingStockItem.Click, StockItemListToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Sorting Stock Item", Function() New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeStoItemSortOrder})
    End Sub

    Private Sub MnMainStockControlSupplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlSupplier.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Supplier", Function() New frmSprList)
    End Sub

    Private Sub MnMainStockControlStockAdjustment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockAdjustment.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgStoAdj
        dlg.Text = "Stock Adjustment"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockAdjustmentByDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockAdjustmentByDetails.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' The adjustments entered line by line (dlgStoAdjInfo), listed with New Adjustment and View.
        DoShowMdi("Stock Adjustment by Details", Function() New frmStoAdjustList)
    End Sub

    Private Sub MnMainStockControlPhysicalStockWorksheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlPhysicalStockWorksheet.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgRptStockPhyWorksheet
        dlg.Text = "Physical Stock Worksheet"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockAdjustmentList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockAdjustmentList.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' The documents of Stock Adjustment (dlgStoAdj), with their lines.
        DoShowMdi("Stock Adjustment List", Function() New frmStoAdjList)
    End Sub

    Private Sub MnMainStockControlSalesInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlSalesInvoice.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub

        ' The type picked first, franchise or customer, decides which invoice the dialog makes.
        Dim dlgSel As New dlgSalesInvTypeSel
        ' Only an OK result goes on. Cancel, or any other result, ends the click with no invoice
        ' dialog.
        If dlgSel.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim dlg As New dlgSalesInvoice
        ' The picked type is read from dlgSel after that dialog has closed. A form shown with
        ' ShowDialog is hidden, not disposed, when it closes, which is what allows this read.
        dlg._nViewType = dlgSel._nType
        dlg._trnhdrid = 0
        dlg.Text = "Sales Invoice"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockTransactionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockTransactionList.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' frmStockTransList is opened with no settings under three captions: Stock Transaction
        ' Enquiry here, then Stock Cards Transaction and Stock Cards Summary Transaction below. Up
        ' to three identical windows can therefore be open at once, told apart only by their
        ' titles.
        DoShowMdi("Stock Transaction Enquiry", Function() New frmStockTransList)
    End Sub

    Private Sub MnMainStockControlPurchaseInOutTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlPurchaseInOutTransaction.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Purchase In/Out Transaction", Function() New frmStoPurchaseInOutTransaction)
    End Sub

    Private Sub MnMainStockControlAxisGenerateLens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlAxisGenerateLens.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgAxisStoLenGen
        dlg.Text = "Generate Stock Lens"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlBranchesStockTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlBranchesStockTransaction.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Branches Stock Transaction", Function() New frmStoIssList)
    End Sub

    ''' <summary>
    ''' The three stock deposit screens have no package check, unlike the InventoryFeature screens
    ''' around them.
    ''' </summary>
    Private Sub MnMainStockDepositList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockDepositList.Click
        DoShowMdi("Stock Deposit", Function() New frmStoDpstList)
    End Sub

    Private Sub MnMainStockDepositBalanceReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockDepositBalanceReport.Click
        DoShowMdi("Stock Deposit Balance Report By Customer", Function() New frmStoDpstBalanceReport)
    End Sub

    Private Sub MnMainStockDepositTransactionReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockDepositTransactionReport.Click
        DoShowMdi("Stock Deposit Transaction History", Function() New frmStoDpstTransactionHistory)
    End Sub

    Private Sub MnMainStockControlImportMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlImportMenu.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgImportMenu
        ' The import type is set to Stock before the modal call. The e-order import and export
        ' items use a different dialog, dlgEOrder_ImportMenu.
        dlg._ImportType = dlgImportMenu.enumImportType.Stock
        dlg.Text = "Import Menu"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainStockControlStockItemReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlStockItemReport.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Stock Item Report", Function() New frmStockItemsReport)
    End Sub

    Private Sub StockItemSalesReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockItemSalesReportToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' frmStockItemsQtyReport opens with _bWithQty set to True inside the factory, so the flag
        ' is in place before the form is shown.
        DoShowMdi("Stock Item With Quantity", Function() New frmStockItemsQtyReport With {._bWithQty = True})
    End Sub

    Private Sub StockBalanceReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockBalanceReportToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Stock Balance Report", Function() New frmStockItemsStoBalance)
    End Sub

    Private Sub StockCardsTransactionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockCardsTransactionToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Stock Cards Transaction", Function() New frmStockTransList)
    End Sub

    Private Sub NegativeStockReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NegativeStockReportToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Negative Stock Report", Function() New frmStockNegativeReport)
    End Sub

    Private Sub PurchaseHistoryReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurchaseHistoryReportToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        DoShowMdi("Purchase History Report", Function() New frmGdRcvList)
    End Sub

    Private Sub StockLensBalanceReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockLensBalanceReportToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        Dim dlg As New dlgStoLensBal
        dlg.Text = "Stock Lens Balance Report"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub CreditNoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreditNoteToolStripMenuItem.Click
        DoShowMdi("Credit Note List", Function() New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.CN})
    End Sub

    Private Sub KnockOffListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnockOffListToolStripMenuItem.Click
        DoShowMdi("Knock Off List", Function() New frmKnockOffList)
    End Sub

    Private Sub StatementReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatementReportToolStripMenuItem.Click
        DoShowMdi("Statement Report", Function() New frmRptStatementReport)
    End Sub

    Private Sub BalanceReportByTransToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BalanceReportByTransToolStripMenuItem.Click
        DoShowMdi("Balance Report by Transaction", Function() New frmInvBalReportByTrans)
    End Sub

    Private Sub mnMainLoyeltyReserveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyeltyReserveList.Click
        DoShowMdi("Reserve List", Function() New frmMbRdmPsvList)
    End Sub

    Private Sub cmsUploadRedeemItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsUploadRedeemItem.Click
        Dim dlg As New dlgMbPutRdmItem
        dlg.Text = "Upload Redeem Item"
        ' The item put up is the one selected in the open Menu Items list: the POS adds its menu item.
        Dim frmList As frmMnItmComList = TryCast(Me.ActiveMdiChild, frmMnItmComList)
        ' TryCast yields Nothing when there is no active child or when it is another form type,
        ' and AndAlso stops at the first failed test. _FormType and dgLV are therefore read only
        ' on a real frmMnItmComList that has a current row. If any test fails, _mnitmid keeps
        ' whatever value the dialog starts with.
        If frmList IsNot Nothing AndAlso frmList._FormType = frmMnItmComList.enumFormType.TypeMnItem AndAlso frmList.dgLV.CurrentRow IsNot Nothing Then
            ' The value is read by column name from the current row's cells and is assigned as an
            ' Object, with no conversion in this handler.
            dlg._mnitmid = frmList.dgLV.CurrentRow.Cells("mnitmid").Value
        End If
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnMainLoyeltyRedeemMenuList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyeltyRedeemMenuList.Click
        DoShowMdi("Redeem Menu List", Function() New frmMbRdmMenuList)
    End Sub

    Private Sub mnMainLoyeltyMemberList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyeltyMemberList.Click
        DoShowMdi("Member List", Function() New frmMbInfoList)
    End Sub

    Private Sub mnMainLoyeltyMemberScanList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyeltyMemberScanList.Click
        DoShowMdi("Member Scan List", Function() New frmMbMbTrnList)
    End Sub

    ''' <summary>
    ''' Sends one message to every member, as Message To All in the member list does: an empty
    ''' member list is what addresses them all.
    ''' </summary>
    Private Sub mnMainLoyaltySendMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyaltySendMsg.Click
        Dim pDialog As New dlgMbPushMsg
        ' Only a Cancel result stops here. Any other result goes on to read the text box of the
        ' closed dialog.
        If pDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim szMsg As String = pDialog.txtMsg.Text.Trim
        ' A message that is blank after trimming, such as only spaces, is never sent and raises no
        ' message.
        If szMsg = "" Then Exit Sub

        Dim objMemb As New MemberWebSvc.Service1
        ' The proxy's built-in URL is passed to mdGetMemberWebSvcURL and replaced by its result
        ' before any request is made.
        objMemb.Url = mdConst.mdGetMemberWebSvcURL(objMemb.Url)
        ' No Try surrounds this call, so an exception from the request is not caught in this
        ' handler, unlike in the activation handler below.
        objMemb.MMMchtSendPushMsg("0.0.0.0", "", "", clsCommon.GetMchtCode(), szMsg)
    End Sub

    ''' <summary>
    ''' Sends the activation request of this copy to the member service, with the keys the program
    ''' keeps for it (this PC's hardware key and value, the saved keys of clsMbCom), and shows the
    ''' answer.
    ''' </summary>
    Private Sub mnMainLoyaltyActivateProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyaltyActivateProduct.Click
        ' Any exception, from building the proxy or from the request, is logged through
        ' clsCommon.LogException and its message is shown. A failed activation therefore ends in a
        ' warning box inside this handler.
        Try
            Dim objMemb As New MemberWebSvc.Service1
            objMemb.Url = mdConst.mdGetMemberWebSvcURL(objMemb.Url)
            ' Seven arguments are sent: a fixed address string, then values read from clsMbCom,
            ' clsCommon and clsHWUniqueCode. The service's reply string is shown to the user
            ' unchanged.
            Dim szRes As String = objMemb.MMActivation("0.0.0.0", clsMbCom.GetCompName(), clsCommon.GetMchtCode(), clsHWUniqueCode.GetHash(), clsMbCom.GetHWKey(), clsCommon.GetHWValue(), clsMbCom.GetRegKey())
            MsgBox(szRes, MsgBoxStyle.Information)
        Catch ex As Exception
            clsCommon.LogException("frmMain.ActivateProduct.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub mnMainLoyaltyReceiptMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainLoyaltyReceiptMessage.Click
        Dim dlg As New dlgMbRcpMsg
        dlg.Text = "Receipt Message"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub CodeUploadListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeUploadListToolStripMenuItem.Click
        DoShowMdi("Code Upload List", Function() New frmMbUploadCodeList)
    End Sub

    Private Sub GSTReturnFormToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GSTReturnFormToolStripMenuItem.Click
        Dim dlg As New dlgRptGSTReturn
        dlg.Text = "GOODS AND SERVICES TAX RETURN"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub GSTAuditFileGAFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GSTAuditFileGAFToolStripMenuItem.Click
        DoShowMdi("GST Audit File (GAF)", Function() New frmAccGAF)
    End Sub

    Private Sub ExportToAutoCountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToAutoCountToolStripMenuItem.Click
        DoShowMdi("Export To Auto Count", Function() New frmPostAutoCount With {._nFormType = frmPostAutoCount.enumFormType.AutoCount})
    End Sub

    Private Sub ExportToSQLAccountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToSQLAccountToolStripMenuItem.Click
        DoShowMdi("Export To SQL Account", Function() New frmPostAutoCount With {._nFormType = frmPostAutoCount.enumFormType.SQLAccount})
    End Sub

    Private Sub ExpensesListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpensesListingToolStripMenuItem.Click
        DoShowMdi("Expenses Listing", Function() New frmStoPurchaseInOutTransaction With {._bIsExpenses = True})
    End Sub

    Private Sub MnMainToolsBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainToolsBackup.Click
        ' The backup runs as its own process, owned by this window, as the -runbackup start does.
        clsSQLBackupRestore.DoBackup(Me.Handle.ToString, "")
    End Sub

    ''' <summary>
    ''' Both language items share this handler and are told apart by sender. The English item stores
    ''' en-US, and any other sender stores zh-CHS.
    ''' </summary>
    Private Sub MnMainLanguageEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainLanguageEnglish.Click, MnMainLanguageChinese.Click
        ' The choice is kept where mdSetCulture reads it; forms opened from now on load in it.
        mdRegistry.mdRegSetString("Language", If(sender Is MnMainLanguageEnglish, "en-US", "zh-CHS"))
        mdTools.mdSetCulture()
    End Sub

    Private Sub MnMainToolsManageDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainToolsManageDB.Click
        Dim dlg As New dlgDBManage
        dlg.Text = "Manage DB"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click, UpdateVersionToolStripMenuItem.Click
        Dim szCmpCode As String = ""
        ' Two menu items share this handler. The company code is fetched into szCmpCode first and
        ' then passed, with False, to CheckUpdateAndInternetConnection.
        clsCommon.GetCompanyCode(szCmpCode)
        dlgDBDataSync.CheckUpdateAndInternetConnection(szCmpCode, False)
    End Sub

    Private Sub ProgramControlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramControlToolStripMenuItem.Click
        Dim dlg As New dlgProgramModule
        dlg.Text = "Program Control"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub ReindexDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReindexDatabaseToolStripMenuItem.Click
        ' The reindex is called straight from the click, with no confirmation, wait state or
        ' exception handling in this handler.
        clsCommon.ReindexDatabase()
    End Sub

    Private Sub PatchTransactionGSTCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatchTransactionGSTCodeToolStripMenuItem.Click
        Dim dlg As New dlgPatchGSTCode
        dlg.Text = "Patch Transaction GST Code"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnMainNewCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainNewCustomer.Click
        Dim dlg As New dlgCstInfo
        dlg.Text = "New Customer"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainCustomerEyeRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainCustomerEyeRecord.Click
        ' The same list the eyewear POS opens for its customer records.
        Dim frm As New frmAxisCustEyeList
        frm.Text = "Customer Prescription Record"
        ' This form is shown modally with ShowDialog and not through mdMdiShow, so it bypasses the
        ' caption check and cannot be opened twice only because the modal window blocks the menus.
        frm.ShowDialog(Me)
    End Sub

    Private Sub mnMainHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMainHelpAbout.Click
        ' The message is gszProjName and the result of mdGetVersion, joined with a single space.
        MsgBox(gszProjName & " " & mdTools.mdGetVersion(), MsgBoxStyle.Information)
    End Sub

    Private Sub CommissionReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommissionReportToolStripMenuItem.Click
        ' The sales analysis carries each line's commission and its total; it prints through the commission layouts.
        DoShowMdi("Commission Report", Function() New frmSalesItemReport With {._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCommission})
    End Sub

    Private Sub MnMainOrderTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainOrderTransaction.Click
        ' The POS's transaction list: reprint, void and edit of the day's receipts.
        Dim dlg As New dlgOrder_RptTransList
        dlg.Text = "Order Transaction"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub AxisDepositDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxisDepositDetailsToolStripMenuItem.Click
        ' _XmlStoType selects the deposit-details report type inside the factory. Deposit Summary
        ' opens the same class without it.
        DoShowMdi("Deposit Details", Function() New frmAxisDpstList With {._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptDepositDetails})
    End Sub

    Private Sub MemberAdjustmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemberAdjustmentToolStripMenuItem.Click
        ' A deposit or payment on a member's account (TCstPym), which Transaction History and Balance read.
        Dim dlg As New dlgCstPym
        dlg.Text = "Member Adjustment"
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MnMainKtnCatSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainKtnCatSorting.Click
        DoShowMdi("Kitchen Category Sorting", Function() New frmSortOrder With {._FormType = frmSortOrder.enumFormType.TypeMnKtnDtlCat})
    End Sub

    Private Sub MnMainStockControlPrintBarcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnMainStockControlPrintBarcode.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' The stock item list, printed through the barcode label layouts.
        DoShowMdi("Print Barcode", Function() New frmStockItemsReport With {._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptBarcode})
    End Sub

    Private Sub StockCardsSummarryTransactionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockCardsSummarryTransactionToolStripMenuItem.Click
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.InventoryFeature, True) Then Exit Sub
        ' Its item list is the summary: brought forward, each kind of move and the balance, per item.
        DoShowMdi("Stock Cards Summary Transaction", Function() New frmStockTransList)
    End Sub

    Private Sub GSTCodeListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GSTCodeListingToolStripMenuItem.Click
        DoShowMdi("GST Code Listing", Function() New frmGSTAccList)
    End Sub

    Private Sub RepaymentListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepaymentListingToolStripMenuItem.Click
        DoShowMdi("Repayment Listing", Function() New frmCustRepaymentList)
    End Sub

    Private Sub DOTransferListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOTransferListingToolStripMenuItem.Click
        DoShowMdi("DO Transfer Listing", Function() New frmDOTrnList)
    End Sub

    ''' <summary>
    ''' The report manager of the Manage Report buttons, over the stored layouts of every report:
    ''' renamed or deleted here as there for one report.
    ''' </summary>
    Private Sub ReportMaintainanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportMaintainanceToolStripMenuItem.Click
        Dim ds As New dsXmlSto
        ' This fills the TXmlSto table of the typed dataset with seven listing columns for every
        ' stored layout, since the query has no filter. Rows are ordered by type and then by name,
        ' so the dialog receives them grouped by type.
        mdSQLFillData(" Select xmlstoName,xmlstoType,xmlstoid,xmlstoCreateByAlias,xmlstoModifyByAlias,xmlstoCreateDate,xmlstoModifyDate from TXmlSto order by xmlstoType, xmlstoName ", ds, "TXmlSto")
        ' The loaded dataset and the Manage action are handed to the dialog through the
        ' initializer, so both are set before the modal call.
        Dim dlg As New dlgRptSelect With {._dsXmlSto = ds, ._Action = dlgRptSelect.enumAction.Manage}
        dlg.Text = "Report Maintenance"
        dlg.ShowDialog(Me)
    End Sub

#End Region

End Class
