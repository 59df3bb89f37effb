Imports System.Reflection
Imports Xunit

' The HQ jobs through the HQ web service stand-in that build-and-test.sh starts (stubs/HQWebSvc on
' 127.0.0.1:8100, its HQ database mPosBackHqOffice): a head office and a branch of it, each made as a user
' makes them (a new database, its merchant and branch ids in Company Info, the program's start), then the
' sync dialogs and classes as the menus and the start run them.
Public Class HqSyncTests
    Implements IDisposable

    Private Const HQDB As String = "mPosBackHqOffice"
    Private Const BranchDB As String = "mPosBackHqBranch"
    Private Const Company As String = "HQTEST"
    Private Const BranchId As Integer = 1
    Private Const Branch2DB As String = "mPosBackHqBranch2"

    ''' <summary>The other tests' shops are of no branch, as each new start of the program reads it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        gnBchid = 0
        gszSyncMchtCode = ""
    End Sub

    ''' <summary>
    ''' Uses the shop's database, made once per run: a new database whose program start has stamped its
    ''' version, made part of the company with its branch id in Company Info. Then the start's own steps:
    ''' the settings read, TSyncCtrl moved to the branch id, and the log-in screen, where the shop's
    ''' user (admin, 1234) logs in, at a head office too.
    ''' </summary>
    Private Shared Sub UseShop(ByVal szDBName As String, ByVal nBchid As Integer)
        Static made As New HashSet(Of String)
        Dim tpMain As Type = GetType(frmMain).Assembly.GetType("mPosBack.mdMain")
        If made.Add(szDBName) Then
            UseNewDatabase(szDBName)
            ' As in a new start of the program: no branch yet.
            gnBchid = 0
            gszSyncMchtCode = ""
            clsPkgCtrl.SetModuleStartupType()
            tpMain.GetMethod("CheckVersion", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
            Assert.Equal(0, SaveCompanyInfo(szDBName, Company, nBchid))
        Else
            mdConst.gszDBName = szDBName
        End If
        clsPkgCtrl.SetModuleStartupType()
        tpMain.GetMethod("CheckSyncCtrl", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Assert.Equal(nBchid, gnBchid)
        ' frmMain's InitVal read of the branch groups, which an earlier test's shop may have left set.
        gbHasMultiGroupEdit = Query(" Select distinct bchinfoGroupEditName from TBchInfo ; ").Rows.Count > 1
        glUsrName = ""
        ShowAndAnswer(New dlgLogin, Sub(dlg)
                                        dlg.txtPassword.Text = "1234"
                                        dlg.OK_Button.PerformClick()
                                    End Sub)
        Assert.Equal("admin", glUsrName)
    End Sub

    ''' <summary>HQ with branches 1 and 2 listed, each by its first Sync; HQ's database is the one in use.</summary>
    Private Shared Sub UseHQWithTwoBranches()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(Branch2DB, 2)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
    End Sub

    ''' <summary>Presses the sync dialog's button and waits for its work to end; returns the status shown.</summary>
    Private Shared Function RunSync(ByVal dlg As dlgDBDataSync, ByVal bt As Button) As String
        bt.PerformClick()
        Do While dlg.bgwkSync.IsBusy OrElse Not dlg.lbStatus.Visible
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return dlg.lbStatus.Text & ": " & dlg.lblMsg.Text
    End Function

    ''' <summary>
    ''' A stock item HQ keeps for its branches, in category Drinks (added first as Stock Category adds it),
    ''' as Stock Items saves one (with its code, if given).
    ''' </summary>
    Private Shared Function NewHQItem(ByVal szName As String, Optional ByVal szCode As String = "") As Integer
        If Query("SELECT * FROM TStoItmCat WHERE stoitmCatName=N'Drinks'").Rows.Count = 0 Then
            ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeStoItmCat}, Sub(dlg)
                                                                                                              dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("stoitmCatName").Selected = True
                                                                                                              WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                                                                                                           dlgCat.txtName.Text = "Drinks"
                                                                                                                                           dlgCat.OK_Button.PerformClick()
                                                                                                                                       End Sub, Sub() dlg.btEdit.PerformClick())
                                                                                                              dlg.OK_Button.PerformClick()
                                                                                                          End Sub)
        End If
        Return StockTests.NewStockItem(szName, 5D, szCode:=szCode)
    End Function

    <Fact>
    Public Sub BranchCheckDataTakesHQItemsAndGivesTheBranchSales()
        UseShop(HQDB, 9999)
        ' The branch's first sync makes it known to HQ, whose item list then offers its group.
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
        Dim nItem As Integer = NewHQItem("Kopi HQ")
        UseShop(BranchDB, BranchId)
        Dim nSale As Integer = 0
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg)
                                             Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload))
                                             ' The item is the branch's now, and sold there.
                                             Assert.Equal("Kopi HQ", CStr(Query("SELECT stoitmName FROM TStoItmAcc WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0)))
                                             ' Sold at the branch from the Sales Invoice screen, paid in cash.
                                             StockTests.SellByInvoice("Kopi", nItem)
                                             nSale = CInt(Query("SELECT MAX(trnhdrid) FROM TTrnDtl WHERE stoitmid=@p0", nItem).Rows(0)(0))
                                             Assert.StartsWith("Completed", RunSync(dlg, dlg.btUpload))
                                         End Sub)
        UseShop(HQDB, 9999)
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TTrnDtl WHERE trnhdrid=@p0 AND bchid=@p1 AND stoitmid=@p2", nSale, BranchId, nItem).Rows(0)(0)))
        ' Sync > Last Sync Date at HQ lists the branch with both dates.
        ShowAndAnswer(New dlgLastSyncDate, Sub(dlg)
                                               Dim row As DataGridViewRow = dlg.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("bchinfoid").Value) = BranchId)
                                               Assert.Equal(Today, CDate(row.Cells("bchinfoLastDownloadDate").Value).Date)
                                               Assert.Equal(Today, CDate(row.Cells("bchinfoLastUploadDate").Value).Date)
                                           End Sub)
    End Sub

    <Fact>
    Public Sub BranchSaleAfterDownloadHasEachLineOnceOnItsReceipt()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Teh Tarik HQ")
        UseShop(BranchDB, BranchId)
        ' Download brings HQ's list of its shops, each under the branch's own id.
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        StockTests.SellByInvoice("Teh Tarik", nItem, "20", {"1", "2"})
        Dim nSale As Integer = CInt(Query("SELECT MAX(trnhdrid) FROM TTrnDtl WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0))
        ' The receipt's read of the sale (clsPrintShare.subPrintRcp, as the Sales Invoice's Print runs it):
        ' each line once, with the branch's code.
        Dim dt As DataTable = clsPrintShare.subPrintRcp(nSale, "", "admin", "", False, enumReceiptPaperType.A4PaperShowPreview, BranchId).Tables("VTrnFull")
        Assert.Equal({"1 1", "1 2"}, dt.AsEnumerable().Select(Function(r) r("bchinfoCode") & " " & CDec(r("trndtlQty")).ToString("0")))
    End Sub

    <Fact>
    Public Sub BranchUploadTakesTheReceiptsPaymentsToHQsPaymentReport()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Nescafe HQ")
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' A receipt of 7.00 at the branch: 4.00 by credit card (its number asked), split off, the rest in cash.
        StockTests.SellByInvoice("Nescafe", nItem, "3", acSplit:=Sub(dlgPay)
                                                                     dlgPay.pnlPymType.Controls.Cast(Of CButtonLib.CButton).First(Function(bt) bt.Text = "Credit Card").PerformClick()
                                                                     dlgPay.txtPaymentAmt.Text = "4"
                                                                     WhenShown(Of dlgOrder_PymCardNum)(Sub(dlgCard)
                                                                                                           dlgCard.txtNum.Text = "4111"
                                                                                                           dlgCard.btOK.PerformClick()
                                                                                                       End Sub, Sub() dlgPay.btSplit.PerformClick())
                                                                     dlgPay.pnlPymType.Controls.Cast(Of CButtonLib.CButton).First(Function(bt) bt.Text = "Cash").PerformClick()
                                                                 End Sub)
        Dim nSale As Integer = CInt(Query("SELECT MAX(trnhdrid) FROM TTrnDtl WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0))
        For i As Integer = 1 To 2
            UseShop(BranchDB, BranchId)
            ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btUpload)))
            ' HQ's Sales Payment Report for the branch: both payments of the receipt, once (the card's as other than cash).
            UseShop(HQDB, 9999)
            Using frm As New frmSalesPaymentReport
                frm.Show()
                frm.sluBch.EditValue = BranchId
                Assert.Equal(0, AnswerMessages(Sub() frm.btSch.PerformClick(), DialogResult.OK))
                Dim aPym = Enumerable.Range(0, frm.gvList.DataRowCount).Select(Function(r) frm.gvList.GetDataRow(r)).Where(Function(r) Convert.ToString(r("trnhdrid")) = CStr(nSale))
                Assert.Equal({"4111 4.00", "cash 3.00"}, aPym.Select(Function(r) If(IsDBNull(r("cashAmt")), r("trnpymNo") & " " & CDec(r("otherAmt")).ToString("0.00"), "cash " & CDec(r("cashAmt")).ToString("0.00"))).OrderBy(Function(sz) sz))
                ' Each named by its payment type and the branch's code, as the branch's own report names them.
                Assert.Equal({"1 Cash", "1 Credit Card"}, aPym.Select(Function(r) r("bchinfoCode") & " " & r("pymtypeName")).OrderBy(Function(sz) sz))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub HQSalesTransactionReportOpensAndSearchesWithBranchesListed()
        UseHQWithTwoBranches()
        Using frm As New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.Sales}
            OpenAndSearchBranch(frm, frm.sluBch, frm.btSch)
        End Using
    End Sub

    ' An HQ report opened and searched for the branch, with no message. HQ's branch picker groups the listed shops by kind
    ' and company name: its branches, and HQ.
    Private Sub OpenAndSearchBranch(frm As Form, sluBch As DevExpress.XtraEditors.SearchLookUpEdit, btSch As Button)
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    sluBch.EditValue = BranchId
                                    btSch.PerformClick()
                                End Sub))
        Assert.Contains("All Branch", CType(sluBch.Properties.DataSource, DataTable).AsEnumerable().Select(Function(r) CStr(r("bchinfoCode"))))
    End Sub

    <Fact>
    Public Sub HQSalesSummaryByTaxCodeOpensAndSearchesABranchsSales()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Ribena HQ")
        ' HQ's Sales Summary Report By Tax Code, which offers the branch groups, searched for the branch: today's line amounts by tax code.
        Dim branchSales = Function()
                              Using frm As New frmSalesSummaryReportByGST With {._nType = frmSalesSummaryReportByGST.enumViewType.Sales}
                                  OpenAndSearchBranch(frm, frm.sluBch, frm.btSch)
                                  Return Enumerable.Range(0, frm.gvList.DataRowCount).Select(Function(r) frm.gvList.GetDataRow(r)).Where(Function(r) CDate(r("trnhdrDateTrans")).Date = Today).ToDictionary(Function(r) Convert.ToString(r("trndtlGSTCode")), Function(r) CDec(r("trndtlLineAmt")))
                              End Using
                          End Function
        Dim before As Dictionary(Of String, Decimal) = branchSales()
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        StockTests.SellByInvoice("Ribena", nItem)
        Dim szCode As String = Convert.ToString(Query("SELECT MAX(trndtlGSTCode) FROM TTrnDtl WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0))
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btUpload)))
        UseShop(HQDB, 9999)
        ' The sale's 2 at 3.50 added under its tax code.
        Dim after As Dictionary(Of String, Decimal) = branchSales()
        Assert.Equal(If(before.ContainsKey(szCode), before(szCode), 0D) + 7D, after(szCode))
    End Sub

    <Fact>
    Public Sub BranchUploadTakesTheNamesOfItsSalesToHQsSalesReport()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Milo HQ")
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        StockTests.SellByInvoice("Milo", nItem)
        Dim nSale As Integer = CInt(Query("SELECT MAX(trnhdrid) FROM TTrnDtl WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0))
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btUpload)))
        ' HQ's Sales Report With Detail for the branch: the sale's cashier, and its receipt previewed (HQ's receipt
        ' printer set in Advance Setting, which asks for the document prefixes) with the item's name.
        UseShop(HQDB, 9999)
        Assert.Equal(0, ShowAndAnswer(New dlgAdvSetting, Sub(dlg)
                                                              dlg.txtDocPrefixRcp.Text = "R"
                                                              dlg.txtDocPrefixDeposit.Text = "D"
                                                              dlg.txtDocPrefixReturnSales.Text = "RS"
                                                              AddGridRow(dlg.dgRcpPnt, Environment.MachineName, "PDF", "")
                                                              dlg.OK_Button.PerformClick()
                                                          End Sub))
        Using frm As New frmSalesReport With {._nViewType = frmSalesReport.enumViewType.Sales}
            frm.Show()
            frm.sluBch.EditValue = BranchId
            Assert.Equal(0, AnswerMessages(Sub() frm.btSch.PerformClick(), DialogResult.OK))
            Dim dt As DataTable = CType(frm.gcList.DataSource, DataTable)
            Dim row As DataRow = dt.AsEnumerable().Single(Function(r) CInt(r("trnhdrid")) = nSale)
            Assert.Equal("admin", Convert.ToString(row("Creator")))
            frm.gvList.FocusedRowHandle = dt.Rows.IndexOf(row)
            Dim ds As DataSet = Nothing
            Assert.Empty(MessagesOf(Sub() frm.btPrintRcp.PerformClick(), Sub(f)
                                                                             ds = AccountTests.PreviewData(f)
                                                                             f.Close()
                                                                         End Sub))
            Assert.Equal({"Milo HQ"}, ds.Tables("VTrnFull").AsEnumerable().Select(Function(r) Convert.ToString(r("trndtlDesp1"))))
        End Using
    End Sub

    <Fact>
    Public Sub BranchUploadTakesItsStockAndMovingAverageToHQsStockBalance()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Horlicks HQ", "HRL-1")
        Dim nSpr As Integer = NewHQSupplier("Horlicks Sdn Bhd")
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' The branch receives 10 at 20.00 from HQ's supplier, its item's moving average now, and sells 2: 8 left.
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(Sub(main) ReportGridTests.ReceiveFrom(main, nSpr, "Horlicks", nItem, "20")))
        StockTests.SellByInvoice("Horlicks", nItem, "50")
        For i As Integer = 1 To 2
            UseShop(BranchDB, BranchId)
            ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btUpload)))
            ' HQ's Stock Balance Report for the branch: the branch's 8, once, costed at the branch's moving average.
            UseShop(HQDB, 9999)
            Using frm As New frmStockItemsStoBalance
                frm.Show()
                frm.sluBch.EditValue = BranchId
                frm.cbView.SelectedIndex = 2 ' Show All
                Assert.Equal(0, AnswerMessages(Sub() frm.btSch.PerformClick(), DialogResult.OK))
                Dim row As DataRow = Enumerable.Range(0, frm.gvList.DataRowCount).Select(Function(r) frm.gvList.GetDataRow(r)).Single(Function(r) CStr(r("stoitmCode")) = "HRL-1")
                Assert.Equal(8D, CDec(row("BL")))
                Assert.Equal(20D, CDec(row("stoitmMvAvg")))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub HQSalesInvoiceIsSavedOnceTheStandInServesTheHQDatabase()
        UseShop(HQDB, 9999)
        ' A branch's call has the stand-in serve the HQ database.
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
        ' HQ's next start takes that number as up to date: no update asked for, which would move the branches' rows to HQ's.
        Assert.Equal(0, AnswerMessageBoxes(Sub()
                                               Using oUpdateSQL As New clsUpdateSQL
                                                   Assert.True(oUpdateSQL.Run())
                                               End Using
                                           End Sub))
        Dim nItem As Integer = NewHQItem("Susu HQ")
        ' HQ's own Sales Invoice: two lines, paid in cash.
        StockTests.SellByInvoice("Susu", nItem, "20", {"2", "1"})
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TTrnHdr h WHERE h.bchid=9999 AND EXISTS(SELECT * FROM TTrnDtl d WHERE d.trnhdrid=h.trnhdrid AND d.stoitmid=@p0)", nItem).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub HQStockItemWithQuantityShowsTheBranchPickedItsOwnQuantity()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Kickapoo HQ", "KCK-1")
        ' HQ's Stock Adjustment: HQ counts 3 of the item.
        Assert.Equal(0, ShowAndAnswer(New dlgStoAdj, Sub(dlg)
                                                         Dim row As DataGridViewRow = dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nItem)
                                                         EditCell(dlg.dgLV, row.Index, "QtyNew", "3")
                                                         dlg.btOK.PerformClick()
                                                     End Sub))
        ' Stock Item With Quantity for branch 1, which has none of it.
        Using frm As New frmStockItemsQtyReport With {._bWithQty = True}
            frm.Show()
            frm.sluBch.EditValue = BranchId
            Assert.Equal(0, AnswerMessages(Sub() frm.btSch.PerformClick(), DialogResult.OK))
            Dim row As DataRow = Enumerable.Range(0, frm.gvList.DataRowCount).Select(Function(r) frm.gvList.GetDataRow(r)).Single(Function(r) CStr(r("stoitmCode")) = "KCK-1")
            Assert.Equal(0D, CDec(row("QtyStock")))
        End Using
    End Sub

    <Fact>
    Public Sub BranchDeleteKeyLeavesTheStockItemHQGaveIt()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
        Dim nItem As Integer = NewHQItem("Cincau HQ")
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' The branch's Stock Items has no Delete button; its Delete key, answered Yes, deletes nothing either.
        Using frm As New frmStoItmList
            frm.Show()
            frm.txtSearch.Text = "Cincau HQ"
            frm.btSearch.PerformClick()
            SetupListTests.ClickCell(frm.dgLV, 0, "stoitmName")
            AnswerMessages(Sub() SetupListTests.PressKey(frm.dgLV, Keys.Delete), DialogResult.Yes)
        End Using
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TStoItmAcc WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub HQListsEachStockItemOnceWithAGSTCodeKeptForItsBranches()
        UseHQWithTwoBranches()
        ' Account > GST Code Listing > Add at HQ: the code is kept for HQ and each branch.
        If Query("SELECT * FROM TGSTAcc WHERE gstaccCode=N'SR'").Rows.Count = 0 Then
            ShowAndAnswer(New dlgGSTAccInfo, Sub(dlg)
                                                 dlg.txtCode.Text = "SR"
                                                 dlg.txtPercentage.Text = "6"
                                                 dlg.btOK.PerformClick()
                                             End Sub)
        End If
        NewHQItem("Soya HQ")
        Using frm As New frmStoItmList
            frm.Show()
            frm.txtSearch.Text = "Soya HQ"
            frm.btSearch.PerformClick()
            Assert.Equal({"Soya HQ"}, frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("stoitmName").Value)))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadBringsTheUnitsAndDepartmentsHQKeepsForTheBranch()
        UseShop(HQDB, 9999)
        ' Branch 2, whose own department no other test needs: its first Download puts HQ's in its place.
        UseShop(Branch2DB, 2)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
        ' HQ's Unit and Department Setup, for all its branches.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeUnit}, Sub(dlg)
                                                                                                     AddGridRow(dlg.dgLV, Nothing, Nothing, "Carton")
                                                                                                     dlg.OK_Button.PerformClick()
                                                                                                 End Sub)
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen}, Sub(dlg)
                                                                                                        AddGridRow(dlg.dgLV, Nothing, Nothing, "Bakery", "")
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        UseShop(Branch2DB, 2)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TUnit WHERE unitName=N'Carton' AND bchid=2").Rows(0)(0)))
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TKitchen WHERE ktnName=N'Bakery' AND bchid=2").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DownloadBringsHQsMenuItemWithItsCategoryAndPrices()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        UseShop(HQDB, 9999)
        ' HQ's menu category and two prices, kept for each listed branch.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat}, Sub(dlg)
                                                                                                      CateringMenuTests.EditNewRow(Of dlgCatInfo)(dlg, Sub(dlgCat)
                                                                                                                                                           dlgCat.txtName.Text = "Noodles HQ"
                                                                                                                                                           dlgCat.OK_Button.PerformClick()
                                                                                                                                                       End Sub)
                                                                                                      dlg.OK_Button.PerformClick()
                                                                                                  End Sub)
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnPrice}, Sub(dlg)
                                                                                                        ShowBoundRows(dlg.dgLV)
                                                                                                        Dim dt As DataTable = CType(dlg.dgLV.DataSource, DataView).Table
                                                                                                        For Each szPrice As String In {"Small HQ", "Large HQ"}
                                                                                                            dt.Rows.Add(dt.NewRow())
                                                                                                            For Each szCol As String In {"mnPriceName", "mnPriceDespKtn", "mnPriceDespRcp"}
                                                                                                                dt.Rows(dt.Rows.Count - 1)(szCol) = szPrice
                                                                                                            Next
                                                                                                        Next
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        ' The menu item, for the branches of group ALL: HQ's Menu Items list hands its item screen no
        ' group (HQ's alone), so the screen is opened with one, as Stock Items hands its own.
        ShowAndAnswer(New dlgMnItmInfo With {._nId = 0, ._nKtnId = 1, ._szGrpEditName = "ALL"}, Sub(dlg)
                                                                                                  dlg.txtName.Text = "Mee HQ"
                                                                                                  WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                                                                               dlgMap.lcdtList.Select("mncatHierachyName='Noodles HQ'")(0)("Active") = True
                                                                                                                               dlgMap.OK_Button.PerformClick()
                                                                                                                           End Sub, Sub() dlg.btAddMnCat.PerformClick())
                                                                                                  WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                                                                               For Each dr As DataRow In dlgMap.lcdtList.Select("mnPriceName LIKE '* HQ'")
                                                                                                                                   dr("Active") = True
                                                                                                                               Next
                                                                                                                               dlgMap.OK_Button.PerformClick()
                                                                                                                           End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                                                                                  EditCell(dlg.dgLVItmPrice, 0, "mapItmPricePrice", "6")
                                                                                                  EditCell(dlg.dgLVItmPrice, 1, "mapItmPricePrice", "8")
                                                                                                  dlg.OK_Button.PerformClick()
                                                                                              End Sub)
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' The F&B order screen's own reads (001's frmOrder_Main_1 InitItem and MnCatClick, and
        ' dlgOrder_Prop): the category's button, the item under it, and its two prices to choose from.
        Dim nCat As Integer = CInt(Query(" Select * from VMnCatOrder where mncatActive<>0 Order by mncatIndex; ").Select("mncatName='Noodles HQ'").Single()("mncatid"))
        Dim drItm As DataRow = Query(" Select * from VMapCatItmOrder where mncatid=@p0 and mnitmActive<>0 and mnitmHide=0 Order by mnitmSortOrder; ", nCat).Select("mnitmName='Mee HQ'").Single()
        Assert.Equal({"Large HQ 8", "Small HQ 6"}, Query(" Select * from VMapItmPrice where mnitmid=@p0 Order by mnPriceName ", drItm("mnitmid")).AsEnumerable().Select(Function(r) r("mnPriceName") & " " & CDec(r("mapItmPricePrice")).ToString("0")))
    End Sub

    <Fact>
    Public Sub HQListsItsMenuItemsByDepartment()
        UseHQWithTwoBranches()
        ' HQ's Department Setup keeps Minuman for each listed branch (sorting after Kitchen, which stays
        ' first in Stock Items, where NewHQItem adds); a menu item of it for the branches of group ALL, its
        ' price asked at the POS.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen}, Sub(dlg)
                                                                                                        AddGridRow(dlg.dgLV, Nothing, Nothing, "Minuman", "")
                                                                                                        dlg.OK_Button.PerformClick()
                                                                                                    End Sub)
        Dim nKtn As Integer = CInt(Query("SELECT ktnid FROM TKitchen WHERE ktnName=N'Minuman' AND bchid=9999").Rows(0)(0))
        ShowAndAnswer(New dlgMnItmInfo With {._nId = 0, ._nKtnId = nKtn, ._szGrpEditName = "ALL"}, Sub(dlg)
                                                                                                     dlg.txtName.Text = "Kopi O HQ"
                                                                                                     dlg.cbPriceType.SelectedIndex = 2
                                                                                                     dlg.OK_Button.PerformClick()
                                                                                                 End Sub)
        ' Catering > Menu Items, department Minuman: the item, with no message.
        MenuJobTests.OnMain(Sub(main)
                                Dim frm As frmMnItmComList = Nothing
                                Assert.Empty(MessagesOf(Sub()
                                                            frm = MenuJobTests.Opened(Of frmMnItmComList)(main, main.MnMainMenuItems)
                                                            frm.cbKitchen.SelectedItem = "Minuman"
                                                        End Sub))
                                Assert.Contains(frm.dgLV.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("mnitmName").Value) = "Kopi O HQ")
                            End Sub)
    End Sub

    ''' <summary>
    ''' Administration > Promotion > Promotion List's Add at HQ: a schedule of the dialog's defaults (from today, all day,
    ''' Item Price) for all branches, with a line of Fix Price 2.00 for each item.
    ''' </summary>
    Private Shared Sub AddHQSchedule(ByVal frm As frmPmtSchd, ByVal szName As String, ByVal ParamArray aItem() As Integer)
        WhenShown(Of dlgPmtSchdInfo)(Sub(dlg)
                                         dlg.txtName.Text = szName
                                         For Each nItem As Integer In aItem
                                             WhenShown(Of dlgPmtSchdDtl)(Sub(dlgDtl)
                                                                             dlgDtl.sluStoitm.EditValue = nItem
                                                                             dlgDtl.cbSinglePriceType.Text = "Fix Price(RM)"
                                                                             dlgDtl.txtSinglePrice.Text = "2.00"
                                                                             dlgDtl.OK_Button.PerformClick()
                                                                         End Sub, Sub() dlg.btAdd.PerformClick())
                                         Next
                                         dlg.OK_Button.PerformClick()
                                     End Sub, Sub() frm.btAdd.PerformClick())
    End Sub

    ''' <summary>The Promotion List's rows of the schedule: each one's branch id and the branch name shown.</summary>
    Private Shared Function ListedBranches(ByVal frm As frmPmtSchd, ByVal szName As String) As String()
        Return frm.dgLV.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("pmtschdhdrName").Value) = szName).Select(Function(r) CStr(r.Cells("bchid").Value & " " & r.Cells("BranchName").Value)).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub HQPromotionListNamesEachBranchsRow()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Kopi Peng HQ")
        Using frm As New frmPmtSchd
            frm.Show()
            AddHQSchedule(frm, "Kopi Peng", nItem)
            Assert.Equal({"1 1", "2 2", "9999 HQ"}, ListedBranches(frm, "Kopi Peng"))
        End Using
    End Sub

    <Fact>
    Public Sub ScheduleDeletedAtHQAndLineRemovedLeaveTheBranch()
        UseHQWithTwoBranches()
        Dim nKopi As Integer = NewHQItem("Kopi Tin HQ"), nTeh As Integer = NewHQItem("Teh Tin HQ")
        Using frm As New frmPmtSchd
            frm.Show()
            AddHQSchedule(frm, "Kopi Tin", nKopi)
            AddHQSchedule(frm, "Tin Pair", nKopi, nTeh)
        End Using
        ' The POS's read of the promotions (001's frmMainRetail InitVal): the lines of the two items.
        Dim fnPosLines As Func(Of String()) = Function() Query(" Select * from VPmtSchdDtl  where pmtschdhdrActive=1 and pmtschdhdrDateFrom<Getdate() ;").Select("stoitmid IN (" & nKopi & "," & nTeh & ")", "pmtschdhdrName, pmtschddtlid").Select(Function(r) CStr(r("pmtschdhdrName") & " " & r("stoitmid"))).ToArray()
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        Assert.Equal({"Kopi Tin " & nKopi, "Tin Pair " & nKopi, "Tin Pair " & nTeh}, fnPosLines())
        ' HQ deletes Kopi Tin, and removes Tin Pair's Kopi line: its Save writes the Teh line again as line 1.
        UseShop(HQDB, 9999)
        Using frm As New frmPmtSchd
            frm.Show()
            Dim fnSelect As Action(Of String) = Sub(szName)
                                                   frm.dgLV.ClearSelection()
                                                   frm.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("pmtschdhdrName").Value) = szName).Selected = True
                                               End Sub
            fnSelect("Kopi Tin")
            Assert.Equal(1, AnswerMessages(Sub() frm.btDel.PerformClick(), DialogResult.Yes))
            fnSelect("Tin Pair")
            WhenShown(Of dlgPmtSchdInfo)(Sub(dlg)
                                             dlg.dgLV.CurrentCell = dlg.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("stoitmid").Value) = nKopi).Cells("DispName")
                                             dlg.btDel.PerformClick()
                                             dlg.OK_Button.PerformClick()
                                         End Sub, Sub() frm.btEdit.PerformClick())
        End Using
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' The branch holds neither the schedule nor a doubled line; its POS sells Kopi at its list price.
        Assert.Equal(0, CInt(Query("SELECT COUNT(*) FROM TPmtSchdHdr WHERE pmtschdhdrName=N'Kopi Tin'").Rows(0)(0)))
        Assert.Equal({"Tin Pair " & nTeh}, fnPosLines())
    End Sub

    <Fact>
    Public Sub BranchStockRequestIsSavedAtHQAndListed()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
        Dim aItem As Integer() = {NewHQItem("Sugar HQ"), NewHQItem("Flour HQ")}
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' Stock Control > Stock Request (offered to a retail shop), New Request: the two items, 3 of the second; no print.
        Dim aShown As String() = Nothing
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(
            Sub(main)
                Dim frm As frmStoRequestList = MenuJobTests.Opened(Of frmStoRequestList)(main, main.MnMainStockControlStockRequest)
                Assert.Equal(1, WhenShown(Of dlgStoRequestInfo)(Sub(dlg)
                                                                    StockTests.PickItem(dlg.btItmAdd, "Sugar", aItem(0))
                                                                    StockTests.PickItem(dlg.btItmAdd, "Flour", aItem(1))
                                                                    EditCell(dlg.dgLV, 1, "storeqdtlOrderQty", "3")
                                                                    dlg.OK_Button.PerformClick()
                                                                End Sub, Sub() frm.btAdd.PerformClick(), DialogResult.No))
                frm.btSch.PerformClick()
                aShown = ShownTexts(frm.gcList, "Doc No")
            End Sub))
        ' Saved at HQ, for the branch.
        UseShop(HQDB, 9999)
        Dim dt As DataTable = Query("SELECT h.storeqhdrDocNo, d.stoitmid, d.storeqdtlOrderQty FROM TStoReqHdr h JOIN TStoReqDtl d ON d.storeqhdrid=h.storeqhdrid WHERE h.bchid=@p0 ORDER BY d.storeqdtlIndex", BranchId)
        Assert.Equal({aItem(0) & " 1", aItem(1) & " 3"}, dt.AsEnumerable().Select(Function(r) r("stoitmid") & " " & CDec(r("storeqdtlOrderQty")).ToString("0")))
        Assert.Equal({CStr(dt.Rows(0)("storeqhdrDocNo"))}, aShown)
    End Sub

    ''' <summary>The item codes a document's grid shows, one a line.</summary>
    Private Shared Function ShownCodes(ByVal dg As DataGridView) As String()
        Return dg.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("stoitmCode").FormattedValue)).ToArray()
    End Function

    <Fact>
    Public Sub SavedRequestPurchaseAndAdjustmentShowTheirItemCodes()
        ' Branch 2's request, so branch 1's requests stay those BranchStockRequestIsSavedAtHQAndListed lists.
        UseHQWithTwoBranches()
        Dim aItem As Integer() = {NewHQItem("Garam HQ", "GRM-1"), NewHQItem("Cuka HQ", "CKA-1")}
        Dim aName As String() = {"Garam", "Cuka"}
        Dim aCode As String() = {"GRM-1", "CKA-1"}
        Dim aShown As New List(Of String())
        ' HQ's Purchase In/Out Transaction: a receive of both, then its View.
        Dim nSpr As Integer = NewHQSupplier("Ajinomoto")
        Using frm As New frmStoPurchaseInOutTransaction
            frm.Show()
            Dim nRcv As Integer = 0
            WhenShown(Of dlgGdRcvInfo)(Sub(dlg)
                                           dlg.sluSpr.EditValue = nSpr
                                           dlg.txtInvNo.Text = "AJI-1"
                                           For i As Integer = 0 To 1
                                               StockTests.PickItem(dlg.btItmAdd, aName(i), aItem(i))
                                               EditCell(dlg.dgLV, i, "gdRcvdtlQty", "5")
                                               EditCell(dlg.dgLV, i, "gdRcvdtlUnitAmt", "1")
                                           Next
                                           dlg.OK_Button.PerformClick()
                                           nRcv = dlg._gdRcvHdrid
                                       End Sub, Sub() frm.btAddRecv.PerformClick())
            Assert.Equal(0, ViewListed(Of dlgGdRcvInfo)(frm.gcList, frm.gvList, frm.btView, "gdRcvhdrid", nRcv, Sub(dlg) aShown.Add(ShownCodes(dlg.dgLV))))
        End Using
        ' HQ's Stock Adjustment: one less of each, then its View.
        Using frm As New frmStoAdjustList
            frm.Show()
            Dim szAdj As String = ""
            WhenShown(Of dlgStoAdjInfo)(Sub(dlg)
                                            For i As Integer = 0 To 1
                                                StockTests.PickItem(dlg.btItmAdd, aName(i), aItem(i))
                                                EditCell(dlg.dgLV, i, "stoadtdtlQty", "-1")
                                            Next
                                            dlg.OK_Button.PerformClick()
                                            szAdj = dlg._stoadthdrRefDocNo
                                        End Sub, Sub() frm.btAddRecv.PerformClick())
            Assert.Equal(0, ViewListed(Of dlgStoAdjInfo)(frm.gcList, frm.gvList, frm.btView, "stoadthdrRefDocNo", szAdj, Sub(dlg) aShown.Add(ShownCodes(dlg.dgLV))))
        End Using
        UseShop(Branch2DB, 2)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' The branch's Stock Request: New Request of both, then its View/Edit.
        MenuJobTests.AsRetailShop(Sub() MenuJobTests.OnMain(
            Sub(main)
                Dim frm As frmStoRequestList = MenuJobTests.Opened(Of frmStoRequestList)(main, main.MnMainStockControlStockRequest)
                Dim nReq As Integer = 0
                WhenShown(Of dlgStoRequestInfo)(Sub(dlg)
                                                    For i As Integer = 0 To 1
                                                        StockTests.PickItem(dlg.btItmAdd, aName(i), aItem(i))
                                                    Next
                                                    aShown.Add(ShownCodes(dlg.dgLV))
                                                    dlg.OK_Button.PerformClick()
                                                    nReq = dlg._nId
                                                End Sub, Sub() frm.btAdd.PerformClick(), DialogResult.No)
                Assert.Equal(0, ViewListed(Of dlgStoRequestInfo)(frm.gcList, frm.gvList, frm.btView, "storeqhdrid", nReq, Sub(dlg) aShown.Add(ShownCodes(dlg.dgLV))))
            End Sub))
        ' HQ's New Delivery for the branch lists the request's open lines.
        UseShop(HQDB, 9999)
        Using frm As New frmStoRequestList
            frm.Show()
            WhenShown(Of dlgStoRequestIssue)(Sub(dlg)
                                                 dlg.sluBch.EditValue = 2
                                                 aShown.Add(dlg.dgLV.Rows.Cast(Of DataGridViewRow).Where(Function(r) aItem.Contains(CInt(r.Cells("stoitmid").Value))).Select(Function(r) CStr(r.Cells("stoitmCode").FormattedValue)).ToArray())
                                             End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        ' Purchase, adjustment, the new request, its View/Edit, HQ's delivery.
        Assert.Equal({aCode, aCode, aCode, aCode, aCode}, aShown.ToArray())
    End Sub

    <Fact>
    Public Sub IssueToABranchShowsAndPrintsItsItemsCodesNamesAndUnits()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.True(dlg.btDownload.Enabled))
        UseShop(HQDB, 9999)
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        Dim aItem As Integer() = {NewHQItem("Kicap HQ", "KCP-1"), NewHQItem("Sos HQ", "SOS-1")}
        Dim szUnit As String = CStr(Query("SELECT u.unitName FROM TStoItmAcc s JOIN TUnit u ON u.unitID=s.stoitmUnitID AND u.bchid=s.bchid WHERE s.stoitmid=@p0 AND s.bchid=9999", aItem(0)).Rows(0)(0))
        Dim aLine As String() = {"KCP-1|Kicap HQ|" & szUnit, "SOS-1|Sos HQ|" & szUnit}
        Dim aShown As String() = Nothing
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        ' Stock Control > Branches Stock Transaction: New Issue of both to the branch, saved with Print
        ' (its preview's Print), then its View.
        Using frm As New frmStoIssList
            frm.Show()
            Dim szDoc As String = ""
            WhenShown(Of dlgStoBchStockTrans)(Sub(dlg)
                                                  dlg.sluBch.EditValue = BranchId
                                                  StockTests.PickItem(dlg.btItmAdd, "Kicap", aItem(0))
                                                  StockTests.PickItem(dlg.btItmAdd, "Sos", aItem(1))
                                                  EditCell(dlg.dgLV, 0, "stoissdtlQty", "2")
                                                  EditCell(dlg.dgLV, 1, "stoissdtlQty", "3")
                                                  dlg.btPrint.PerformClick()
                                                  szDoc = dlg._stoisshdrRefDocNo
                                              End Sub, Sub() frm.btAddIssue.PerformClick())
            PrintShownPreview()
            Assert.Equal(0, ViewListed(Of dlgStoBchStockTrans)(frm.gcList, frm.gvList, frm.btView, "stoisshdrRefDocNo", szDoc,
                                                              Sub(dlg) aShown = dlg.dgLV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("stoitmCode").FormattedValue & "|" & r.Cells("stoissdtlItemName").FormattedValue & "|" & r.Cells("unitName").FormattedValue)).ToArray()))
        End Using
        Assert.Equal(aLine, aShown)
        ' The printed issue: each line's code, item and unit with its quantity.
        Dim szPrinted As String = PrintedTexts(dtFrom, 1, "Stock Issue").Single()
        Assert.Contains(vbLf & "KCP-1 | Kicap HQ | 2 | " & szUnit & " |", szPrinted)
        Assert.Contains(vbLf & "SOS-1 | Sos HQ | 3 | " & szUnit & " |", szPrinted)
    End Sub

    ''' <summary>A supplier HQ keeps for each listed branch, as Supplier's New adds one.</summary>
    Private Shared Function NewHQSupplier(ByVal szName As String) As Integer
        Using frm As New frmSprList
            frm.Show()
            WhenShown(Of dlgSprInfo)(Sub(dlg)
                                         dlg.txtName.Text = szName
                                         dlg.btOK.PerformClick()
                                     End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        Return CInt(Query("SELECT cstsprid FROM TCstSpr WHERE cstsprName=@p0 AND bchid=9999", szName).Rows(0)(0))
    End Function

    <Fact>
    Public Sub PurchasesAndTransferOrdersGoToTheBranchesThroughHQ()
        UseHQWithTwoBranches()
        Dim nItem As Integer = NewHQItem("Milo HQ")
        Dim nSpr As Integer = NewHQSupplier("Nestle")
        ' Stock Control > Branches Purchase In/Out: HQ receives 10 for the branch.
        Using frm As New frmStoBranchesPurchaseInOut
            frm.Show()
            WhenShown(Of dlgGdRcvInfo)(Sub(dlg)
                                           dlg.sluBch.EditValue = BranchId
                                           dlg.sluSpr.EditValue = nSpr
                                           dlg.txtInvNo.Text = "HQ-INV-1"
                                           StockTests.PickItem(dlg.btItmAdd, "Milo", nItem)
                                           EditCell(dlg.dgLV, 0, "gdRcvdtlQty", "10")
                                           EditCell(dlg.dgLV, 0, "gdRcvdtlUnitAmt", "4")
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAddRecv.PerformClick())
        End Using
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TGRBuffHdr WHERE bchid=@p0", BranchId).Rows(0)(0)))
        ' Stock Control > Branches Stock Transaction: HQ issues 3 to the branch, a transfer order.
        Using frm As New frmStoIssList
            frm.Show()
            WhenShown(Of dlgStoBchStockTrans)(Sub(dlg)
                                                  dlg.sluBch.EditValue = BranchId
                                                  StockTests.PickItem(dlg.btItmAdd, "Milo", nItem)
                                                  EditCell(dlg.dgLV, 0, "stoissdtlQty", "3")
                                                  dlg.OK_Button.PerformClick()
                                              End Sub, Sub() frm.btAddIssue.PerformClick())
        End Using
        Dim szDO As String = CStr(Query("SELECT h.dotrnhdrRefDocNo FROM TDOTrnHdr h WHERE h.bchid=@p0 AND h.dotrnhdrType=1 AND EXISTS(SELECT * FROM TDOTrnDtl d WHERE d.dotrnhdrRefDocNo=h.dotrnhdrRefDocNo AND d.bchid=h.bchid AND d.stoitmid=@p1)", BranchId, nItem).Rows(0)(0))
        UseShop(BranchDB, BranchId)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' The purchase is the branch's goods received, in its stock.
        Assert.Equal(10D, CDec(Query("SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0)))
        ' Sync > DO Transfer Listing shows HQ's order; its View, with the supplier HQ keeps for the
        ' branch come down, takes the 3 in.
        Using frm As New frmDOTrnList
            frm.Show()
            frm.dgLV.CurrentCell = frm.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("dotrnhdrRefDocNo").Value) = szDO).Cells(0)
            Assert.Empty(MessagesOf(Sub() frm.btView.PerformClick(), Sub(dlg) CType(dlg, dlgGdRcvInfo).OK_Button.PerformClick()))
        End Using
        Assert.Equal(13D, CDec(Query("SELECT SUM(StoTransQty) FROM TStoTrans WHERE stoitmid=@p0 AND bchid=@p1", nItem, BranchId).Rows(0)(0)))
        ' The branch passes 4 on to branch 2 (its branch list came down from HQ); Upload sends the order.
        Using frm As New frmStoIssList
            frm.Show()
            WhenShown(Of dlgStoBchStockTrans)(Sub(dlg)
                                                  dlg.sluBch.EditValue = 2
                                                  StockTests.PickItem(dlg.btItmAdd, "Milo", nItem)
                                                  EditCell(dlg.dgLV, 0, "stoissdtlQty", "4")
                                                  dlg.OK_Button.PerformClick()
                                              End Sub, Sub() frm.btAddIssue.PerformClick())
        End Using
        Dim szBchDO As String = CStr(Query("SELECT dotrnhdrRefDocNo FROM TDOTrnHdr WHERE bchid=2 AND dotrnhdrType=5").Rows(0)(0))
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btUpload)))
        UseShop(Branch2DB, 2)
        ShowAndAnswer(New dlgDBDataSync, Sub(dlg) Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload)))
        ' Branch 2's main window, with HQ's branch list, opens (no message but the closing question) its
        ' Sync > DO Transfer Listing: branch 1's order.
        Assert.Equal("Are you sure to close?", String.Join("|", MessagesOf(Sub() MenuJobTests.OnMain(Sub(main)
                                                                     Dim frm As frmDOTrnList = MenuJobTests.Opened(Of frmDOTrnList)(main, main.DOTransferListingToolStripMenuItem)
                                                                     Dim row As DataGridViewRow = frm.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("dotrnhdrRefDocNo").Value) = szBchDO)
                                                                     Assert.Equal(BranchId, CInt(row.Cells("dotrnhdrBchid").Value))
                                                                 End Sub))))
        UseShop(HQDB, 9999)
        Assert.Equal(0, CInt(Query("SELECT COUNT(*) FROM TGRBuffHdr WHERE bchid=@p0", BranchId).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub HQStockAdjustmentWithBranchesListedSavesOnceAtTheMovingAverage()
        UseHQWithTwoBranches()
        ' HQ's Category and Stock Item screens keep a row of each for HQ and both branches.
        Dim nItem As Integer = NewHQItem("Ovaltine HQ")
        Assert.Equal(3, CInt(Query("SELECT COUNT(*) FROM TStoItmMvg WHERE stoitmid=@p0", nItem).Rows(0)(0)))
        ' Stock Control > Stock Adjustment: three more counted than in stock, no message.
        Assert.Equal(0, ShowAndAnswer(New dlgStoAdj, Sub(dlg)
                                                         Dim row As DataGridViewRow = dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("stoitmid").Value) = nItem)
                                                         EditCell(dlg.dgLV, row.Index, "QtyNew", (CDec(row.Cells("QtyStock").Value) + 3D).ToString)
                                                         dlg.btOK.PerformClick()
                                                     End Sub))
        Dim dr As DataRow = Assert.Single(Query("SELECT t.StoTransQty, t.StoTransCost, a.stoadjAmtDiff FROM TStoTrans t JOIN TStoAdj a ON a.stoadjid=t.stoadjid WHERE t.stoitmid=@p0 AND t.bchid=9999 AND a.bchid=9999", nItem).Rows.Cast(Of DataRow))
        Dim decMvAvg As Decimal = CDec(Query("SELECT stoitmMvAvg FROM TStoItmMvg WHERE stoitmid=@p0 AND bchid=9999", nItem).Rows(0)(0))
        Assert.Equal({3D, decMvAvg, 3D * decMvAvg}, {CDec(dr(0)), CDec(dr(1)), CDec(dr(2))})
    End Sub

    <Fact>
    Public Sub SyncMemberOnlyMergesMembersOnlyForCentralCustomers()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        ' Sync > Sync Member Only: only the download, through HQ.
        ShowAndAnswer(New dlgDBDataSync With {._bIsSyncMemberOnly = True}, Sub(dlg)
                                                                              Assert.False(dlg.btUpload.Visible)
                                                                              Assert.StartsWith("Completed", RunSync(dlg, dlg.btDownload))
                                                                          End Sub)
        ' Members come down only where the licence holds central customers (the start then makes TCst a
        ' download table); this unregistered copy keeps its members its own.
        Assert.Equal(0, CInt(Query("SELECT COUNT(*) FROM TSyncCtrl WHERE syncTblName='TCst' AND syncType=1").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub BranchIdTakesTheCashCustomerSoTheFirstCustomerIsNumbered2()
        ' Company Info's branch id took the new database's CASH customer (id 1) with it: Customer Info's first is 2.
        UseShop(BranchDB, BranchId)
        Assert.Equal(2, MenuJobTests.AddCustomer("Kedai Runcit Sri Muar"))
        Assert.Equal("CASH", CStr(ExecSQL(" SELECT cstName FROM TCst WHERE cstid=1 AND bchid=@p0 ", BranchId)))
    End Sub

    ''' <summary>
    ''' Starts the back office as a command line does (mPosBack ARGS), on the shop's database as the
    ''' start reads it (the DBName setting), and waits for it to end.
    ''' </summary>
    Private Shared Sub RunBackOffice(ByVal szDBName As String, ByVal szArgs As String)
        Dim szExe As String = GetType(frmMain).Assembly.Location
        Dim szPrevDB As String = mdRegistry.mdRegGetLocalMachineString("DBName", "mPos")
        mdRegistry.mdRegSetLocalMachineString("DBName", szDBName)
        Try
            Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & szExe & """ " & szArgs) With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(szExe)})
                If Not p.WaitForExit(300000) Then
                    p.Kill()
                    Assert.Fail("mPosBack " & szArgs & " did not end")
                End If
            End Using
        Finally
            mdRegistry.mdRegSetLocalMachineString("DBName", szPrevDB)
        End Try
    End Sub

    <Fact>
    Public Sub UploadDbToCloudRestoresTheDatabaseAtHQ()
        UseShop(HQDB, 9999)
        Dim szLog As String = clsCommon.GetTmpFolder() & "LogUploadCloud.txt"
        For Each szArg As String In {"-uploaddbtocloud:", "-bguploaddbtocloud:"}
            If IO.File.Exists(szLog) Then IO.File.Delete(szLog)
            ' The backup goes up to the cloud server's upload page, through the web proxy, and HQ restores it.
            RunBackOffice(HQDB, szArg & Company)
            Assert.Contains("DoUploadDbToCloud.Completed", IO.File.ReadAllText(szLog))
        Next
        Assert.Equal(9999, CInt(Query("SELECT bchid FROM TCompany").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ScheduleBackupZipsTheBackupWithTheLogs()
        UseShop(BranchDB, BranchId)
        Dim szPattern As String = "mPos_*_" & Company & "_" & BranchId & ".zip"
        For Each szOld As String In IO.Directory.GetFiles(clsCommon.GetTmpFolder(), szPattern)
            IO.File.Delete(szOld)
        Next
        ' The zip is made; its FTP send goes to a fixed host no setting points here (README).
        RunBackOffice(BranchDB, "-schedulebackup")
        Using zip As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(Assert.Single(IO.Directory.GetFiles(clsCommon.GetTmpFolder(), szPattern)))
            Assert.Contains(zip.Entries, Function(en) en.Name.EndsWith(".rbak"))
        End Using
    End Sub

    <Fact>
    Public Sub StartChecksTheVersionHQHolds()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        Dim fnStartCheck As Func(Of Boolean) = Function() CBool(GetType(frmMain).Assembly.GetType("mPosBack.mdMain").GetMethod("CheckVersion", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing))
        ' The first start of a newer program on the branch's database (which an older one stamped) stamps
        ' its version and asks HQ for the one it holds: the same, so the start goes on.
        ExecSQL(" UPDATE TCommon SET comString=N'0.9.0.0' WHERE comid=10 ")
        Assert.Equal(0, AnswerMessages(Sub() Assert.True(fnStartCheck()), DialogResult.OK))
        Assert.Equal(mdTools.mdGetVersion(), CStr(ExecSQL(" SELECT comString FROM TCommon WHERE comid=10 ")))
        Assert.False(dlgDBDataSync.CheckUpdateAndInternetConnection("NOSUCH", True))
        ' HQ holds a newer version: the start stops with its message, and the hidden check (the auto sync's) flags it.
        UseShop(HQDB, 9999)
        ExecSQL(" UPDATE TCommon SET comString=N'9.9.9.9' WHERE comid=10 ")
        UseShop(BranchDB, BranchId)
        Try
            ExecSQL(" UPDATE TCommon SET comString=N'0.9.0.0' WHERE comid=10 ")
            Assert.Equal(1, AnswerMessages(Sub() Assert.False(fnStartCheck()), DialogResult.OK))
            Assert.False(dlgDBDataSync.CheckUpdateAndInternetConnection(Company, True))
            Assert.Equal(1, CInt(ExecSQL(" SELECT comInt32 FROM TCommon WHERE comid=129 ")))
        Finally
            UseShop(HQDB, 9999)
            ExecSQL(" UPDATE TCommon SET comString=@p0 WHERE comid=10 ", mdTools.mdGetVersion())
        End Try
    End Sub

    <Fact>
    Public Sub CentralDepositsAndPointsAreKeptAtHQ()
        UseShop(HQDB, 9999)
        UseShop(BranchDB, BranchId)
        Assert.True(clsTopic.TestConnection())
        Assert.True(clsCustPoint.TestConnection())
        ' A deposit payment of the branch's customer 55 is written, and read back, at HQ.
        Dim nId As Integer, decBalance As Decimal
        Assert.True(clsTopic.InsertCstPymRecord(55, 4D, nId, decBalance))
        Dim decHQBalance As Decimal
        Assert.True(clsTopic.CheckBalanceAmount(55, decHQBalance))
        Assert.Equal(0, CInt(ExecSQL(" SELECT COUNT(*) FROM TCstPym ")))
        UseShop(HQDB, 9999)
        Assert.Equal(4D, CDec(ExecSQL(" SELECT cstpymPay FROM TCstPym WHERE cstpymid=@p0 AND cstid=55 AND bchid=@p1 ", nId, BranchId)))
    End Sub

End Class
