' Builds a month's sales through the POS's own paths, then checks each sales report form against
' totals worked out by hand. The constructor creates the database once: two items, a customer, a
' cashier open of 100, four sales (the last one voided), a close of 116.96, and an end of day.
' Search shows a form, applies its filters, clicks Search and copies the grid rows out, all inside
' MessagesOf, so any message box makes the test fail. The expected totals come from sales 1–3:
' 6+10+30 = 46 before tax, 0.36+0.6 = 0.96 tax, 46.96 in all, of which 16.96 is cash and 30 is
' card.
Imports Xunit
Imports mPosBack

' The sales reports of Administration > Reports: each form as its menu item opens it, searched over the
' current month (the forms' default), on sales saved as the POS saves them.
Public Class SalesReportTests

    Private Const DBName As String = "mPosBackSalesReportTest"
    Private Shared _bMade As Boolean

    ''' <summary>
    ''' The flag is shared, so the first test instance builds the data and later instances only
    ''' point the program at this database.
    ''' </summary>
    Public Sub New()
        If _bMade Then
            mdConst.gszDBName = DBName
            Return
        End If
        UseNewDatabase(DBName)
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        AddStoItem(2, "RICE", "Rice", 10D, 6D)
        ExecSQL(" INSERT INTO TCst(cstid,cstName,cstDispName,cstActive,bchid) VALUES(2,N'Alice',N'Alice',1,0) ")
        Dim dtDay As Date = Today.AddHours(10)
        ' The cashier opens with 100, makes two cash sales, one card sale to Alice and a sale that is
        ' voided, closes with the 116.96 the drawer should hold, and ends the day.
        Dim cChr As New clsChrCtrl
        cChr.LoadInfo(clsCommon.GetCashierMachineName())
        Assert.True(cChr.SaveOpen(Nothing, 100D, "", Nothing, mdConst.enumChrType.TypeOpen))
        ' Line amounts are quantity times price: sale 1 is 2×3 = 6 plus 0.36 tax, and sale 2 is
        ' 1×10 = 10 plus 0.6 tax, both paid by payment type 1. Sale 3 is Alice's 3×10 = 30 at zero
        ' rate, paid by type 2.
        AddSale(1, 1, dtDay, 1, 1, 2D, 3D, 1D, "SR", 0.36D, 0.5D, 1)
        AddSale(2, 1, dtDay.AddMinutes(5), 1, 2, 1D, 10D, 6D, "SR", 0.6D, 1D, 1)
        AddSale(3, 1, dtDay.AddMinutes(40), 2, 2, 3D, 10D, 6D, "ZR", 0D, 2D, 2)
        AddSale(4, 1, dtDay.AddMinutes(45), 1, 1, 1D, 3D, 1D, "SR", 0.18D, 0D, 1)
        ' The void adds a reversing receipt, so the reports must leave out or net both sale 4 and
        ' its reversal.
        VoidSale(4)
        Assert.Empty(MessagesOf(Sub()
                                    ' 100 opening plus 16.96 cash (6.36+10.6) gives the 116.96
                                    ' close, so the closing report should find no difference.
                                    Assert.True(cChr.SaveCloseChr(Nothing, 116.96D, "", Nothing, mdConst.enumChrType.TypeClose, False))
                                    Assert.True(clsChrCtrl.SaveCloseEOD(Nothing))
                                End Sub))
        _bMade = True
    End Sub

    ' Opens the form as its menu item does, sets the filters, clicks Search; returns the rows shown.
    Private Shared Function Search(ByVal frm As Form, ByVal btSch As Button, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, Optional ByVal setFilter As Action = Nothing) As DataTable
        ' The table stays without columns until a row is read, so an empty grid gives a table with
        ' no rows.
        Dim dt As New DataTable
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    If setFilter IsNot Nothing Then setFilter()
                                    btSch.PerformClick()
                                    For i As Integer = 0 To gv.DataRowCount - 1
                                        ' The schema is cloned from the first grid row's table so
                                        ' ImportRow keeps every column.
                                        If dt.Columns.Count = 0 Then dt = gv.GetDataRow(i).Table.Clone()
                                        dt.ImportRow(gv.GetDataRow(i))
                                    Next
                                    ' The rows are copied out before Close, because the grid is
                                    ' read while the form is still open.
                                    frm.Close()
                                End Sub))
        Return dt
    End Function

    <Fact>
    Public Sub SalesReportWithDetailListsTheNonVoidSalesOfTheMonth()
        Dim frm As New frmSalesReport With {._nViewType = frmSalesReport.enumViewType.Sales}
        ' Non-Void leaves out sale 4 and its reversal, so only the receipts of sales 1–3 appear,
        ' in the order the grid shows them.
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList, Sub() frm.cbView.Text = "Non-Void")
        Assert.Equal({"R00003", "R00002", "R00001"}, dt.AsEnumerable().Select(Function(r) CStr(r("trnhdrRcpStr"))))
        Assert.Equal(6D + 10D + 30D, dt.AsEnumerable().Sum(Function(r) CDec(r("TotalAmtNoGST"))))
    End Sub

    <Fact>
    Public Sub DailySalesSummaryNetsTheVoidOnItsDay()
        Dim frm As New frmSalesDailySummaryReport
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList).Rows.Cast(Of DataRow))
        Assert.Equal(Today, CDate(r("trnhdrDateTrans")))
        ' The void nets its sale within the same day, so one day row holds 6.36+10.6+30 = 46.96,
        ' with tax 0.36+0.6 = 0.96.
        Assert.Equal(6.36D + 10.6D + 30D, CDec(r("trnhdrTotalAmt")))
        Assert.Equal(0.96D, CDec(r("trnhdrTaxFee")))
    End Sub

    <Fact>
    Public Sub SalesTransactionReportFindsTheCustomersReceiptFullyPaid()
        Dim frm As New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.Sales}
        ' Alice bought only sale 3, which was paid 30 in full by card.
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList, Sub() frm.txtSch.Text = "Alice").Rows.Cast(Of DataRow))
        Assert.Equal("R00003", r("trnhdrRcpStr"))
        Assert.Equal(30D, CDec(r("TotalPaidAmt")))
        Assert.Equal("Full", r("PymStatus"))
    End Sub

    <Fact>
    Public Sub SalesAnalysisReportListsTheLinesOfAnItemWithTheirCommission()
        Dim frm As New frmSalesItemReport
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList, Sub()
                                                                   frm.cbView.Text = "Non-Void"
                                                                   frm.cbSch.EditValue = "RICE"
                                                               End Sub)
        ' Rice appears in sale 2 (quantity 1, commission 1) and sale 3 (quantity 3, commission 2),
        ' so the commission totals 3.
        Assert.Equal({1D, 3D}, dt.AsEnumerable().Select(Function(r) CDec(r("trndtlQty"))).OrderBy(Function(d) d))
        Assert.Equal(3D, dt.AsEnumerable().Sum(Function(r) CDec(r("ToTalCommission"))))
    End Sub

    <Fact>
    Public Sub SalesSummaryByCustomerTotalsEachCustomer()
        Dim frm As New frmSalesSummaryReportByCust
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList)
        ' Customer 1 holds sales 1 and 2: 46.96 minus Alice's 30 gives 16.96.
        Assert.Equal(46.96D - 30D, CDec(dt.Select("cstid=1")(0)("trnhdrTotalAmt")))
        Dim rAlice As DataRow = dt.Select("cstid=2")(0)
        Assert.Equal("Alice", rAlice("cstDispName"))
        Assert.Equal(30D, CDec(rAlice("trnhdrTotalAmt")))
    End Sub

    <Fact>
    Public Sub SalesSummaryByTaxCodeSumsEachCode()
        Dim frm As New frmSalesSummaryReportByGST With {._nType = frmSalesSummaryReportByGST.enumViewType.Sales}
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList)
        Dim rSR As DataRow = dt.Select("trndtlGSTCode='SR'")(0)
        ' SR covers the line amounts 6 and 10 (16 in all) with tax 0.36+0.6. ZR covers Alice's 30.
        Assert.Equal(0.96D, CDec(rSR("trndtlGSTAmt")))
        Assert.Equal(16D, CDec(rSR("trndtlLineAmt")))
        Assert.Equal(30D, CDec(dt.Select("trndtlGSTCode='ZR'")(0)("trndtlLineAmt")))
    End Sub

    <Fact>
    Public Sub MultidimensionalAnalysisBucketsTheLinesByHalfHour()
        Dim frm As New frmRptMultiDiaSales
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.cbView.Text = "Non-Void"
                                    frm.btSch.PerformClick()
                                End Sub))
        ' The pivot grid's source table is read directly, before Close, instead of through Search.
        Dim dt As DataTable = CType(frm.PivotGridControl1.DataSource, DataTable)
        frm.Close()
        ' The commissions are 0.5+1+2 = 3.5.
        Assert.Equal(46D, dt.AsEnumerable().Sum(Function(r) CDec(r("trndtlRcpLineAmt"))))
        Assert.Equal(3.5D, dt.AsEnumerable().Sum(Function(r) CDec(r("trndtlCommission"))))
        ' The sales at 10:00 and 10:05 fall in bucket 10, and the one at 10:40 falls in bucket
        ' 10.3.
        Assert.Equal({10D, 10D, 10.3D}, dt.AsEnumerable().Select(Function(r) CDec(r("Order30min"))).OrderBy(Function(d) d))
        ' Sales 1 and 2 were paid by type 1, which the report shows as Cash.
        Assert.Equal(2, dt.Select("trnhdrPymTypeStr='Cash'").Length)
    End Sub

    <Fact>
    Public Sub SalesPaymentReportSplitsCashFromOtherPayments()
        Dim frm As New frmSalesPaymentReport
        Dim dt As DataTable = Search(frm, frm.btSch, frm.gvList)
        ' Each row puts its amount in either cashAmt or otherAmt and leaves the other null, so
        ' nulls count as zero.
        Assert.Equal(16.96D, dt.AsEnumerable().Sum(Function(r) If(IsDBNull(r("cashAmt")), 0D, CDec(r("cashAmt")))))
        Assert.Equal(30D, dt.AsEnumerable().Sum(Function(r) If(IsDBNull(r("otherAmt")), 0D, CDec(r("otherAmt")))))
    End Sub

    <Fact>
    Public Sub CashierStatusPairsTheOpeningWithItsClosing()
        ' It opens on the cashiers still open, which none is after the close.
        Dim frm As New frmRptCashierStatus
        Assert.Empty(Search(frm, frm.btSch, frm.gvList).Rows)
        ' The first form was closed by Search, so a new one is needed to search again with the
        ' filter cleared.
        frm = New frmRptCashierStatus
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList, Sub() frm.ckCurStatus.Checked = False).Rows.Cast(Of DataRow))
        Assert.Equal(100D, CDec(r("chrtrnOpeningAmount")))
        ' One cashier record pairs the 100 opening with the 116.96 closing.
        Assert.Equal(116.96D, CDec(r("chrtrnClosingAmount")))
    End Sub

    <Fact>
    Public Sub CashSalesClosingReportBalancesTheDrawer()
        Dim frm As New frmSalesClosingReport
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList).Rows.Cast(Of DataRow))
        Assert.Equal(46.96D, CDec(r("TotalSales")))
        Assert.Equal(16.96D, CDec(r("TotalCashSales")))
        Assert.Equal(30D, CDec(r("TotalOtherSales")))
        ' The drawer should hold 100+16.96 = 116.96, which is what was counted, so the difference
        ' is zero.
        Assert.Equal(0D, CDec(r("TotalDifferent")))
    End Sub

    <Fact>
    Public Sub ClosingReportListsTheCashRecordsOfAType()
        Dim frm As New frmRptClosingReport
        Dim r As DataRow = Assert.Single(Search(frm, frm.btSch, frm.gvList, Sub() frm.cbType.EditValue = "Close").Rows.Cast(Of DataRow))
        ' The Close record stores the closing amount with a minus sign.
        Assert.Equal(-116.96D, CDec(r("chrtrnAmount")))
    End Sub

    <Fact>
    Public Sub EODReportPreviewsTheChosenDay()
        Dim dlg As New dlgRptChrBackSel With {._bEOD = True}
        Dim lstShown As New List(Of String)
        Assert.Empty(MessagesOf(Sub()
                                    dlg.Show()
                                    ' The constructor's single end of day is the only row to
                                    ' choose. OK opens the preview, which the handler records and
                                    ' closes.
                                    Assert.Equal(1, dlg.dgLV.Rows.Count)
                                    dlg.dgLV.Rows(0).Selected = True
                                    dlg.OK_Button.PerformClick()
                                    dlg.Close()
                                End Sub, Sub(f)
                                             lstShown.Add(f.Text)
                                             f.Close()
                                         End Sub))
        Assert.Equal({"Preview"}, lstShown)
    End Sub

    ' Printed from its preview through the default layout, one of those the update pass imports from
    ' beside the program: the day's sales with their gross, tax and total, the void netting its sale.
    <Fact>
    Public Sub DailyClosingReportPrintsTheDaysSalesAndTheirTotals()
        ' Loads the default layouts from XmlSto.xml next to the test assembly, since the closing
        ' report prints through them.
        clsXmlSto.ImportXmlSto(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlSto.xml"))
        Dim dlg As New dlgDailyClosingReport
        ' Taken a second before printing and passed to PrintedTexts along with the count and the
        ' report title.
        Dim dtFrom As DateTime = Now.AddSeconds(-1)
        Assert.Empty(MessagesOf(Sub()
                                    dlg.Show()
                                    dlg.btPrint.PerformClick()
                                    dlg.Close()
                                End Sub, Sub(f)
                                             ' The preview is passed to the handler, and its
                                             ' toolbar Print sends the report to print.
                                             f.Controls.OfType(Of ToolStrip).Single().Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Print").PerformClick()
                                             f.Close()
                                         End Sub))
        ' Gross 46.00, tax 0.96 and total 46.96, with sale 4 netted by its void.
        Assert.Contains("Total | | 46.00 | 0.96 | 46.96", PrintedTexts(dtFrom, 1, "Daily Closing Report").Single())
    End Sub

    <Fact>
    Public Sub SalesTransactionReportByDayEndNeedsTheBatchAndTakesItsReceipts()
        Dim frm As New frmSalesTransactionReport With {._nViewType = frmSalesTransactionReport.enumViewType.Sales}
        Dim nBefore As Integer = -1
        Dim lstMsg As List(Of String) = MessagesOf(Sub()
                                                       frm.Show()
                                                       frm.cbView.Text = "Non-Void"
                                                       ' The third date type searches by end-of-day batch,
                                                       ' and with EOD To still empty it shows a message and
                                                       ' finds no rows.
                                                       frm.cbDateType.SelectedIndex = 2
                                                       frm.btSch.PerformClick()
                                                       nBefore = frm.gvList.DataRowCount
                                                       ' 1 selects the constructor's end of day, whose
                                                       ' batch holds receipts 1–3.
                                                       frm.cbEODTo.EditValue = 1
                                                       frm.btSch.PerformClick()
                                                   End Sub)
        Dim lstRcp As List(Of String) = Enumerable.Range(0, frm.gvList.DataRowCount).Select(Function(i) CStr(frm.gvList.GetRowCellValue(i, "trnhdrRcpStr"))).ToList()
        frm.Close()
        Assert.Equal({"EOD To cannot empty."}, lstMsg)
        Assert.Equal(0, nBefore)
        Assert.Equal({"R00001", "R00002", "R00003"}, lstRcp.OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub CommissionReportTotalsCommissionAndKeepsItsOwnLayouts()
        ' Clears any layouts earlier tests left, so Manage can list only the two saved here.
        ExecSQL(" DELETE FROM TXmlSto ")
        clsXmlSto.Save("By salesman", True, 0, 1, clsXmlSto.enumXmlStoType.TypeRptCommission, "<XtraReport />")
        clsXmlSto.Save("Items", True, 0, 1, clsXmlSto.enumXmlStoType.TypeRptSalesItemReport, "<XtraReport />")
        ' With the commission layout type, Manage should list only the layouts of that type, not
        ' the sales item layout.
        Dim frm As New frmSalesItemReport With {._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptCommission}
        Dim decCommission As Decimal, lstLayouts As New List(Of String)
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.cbView.Text = "Non-Void"
                                    frm.btSch.PerformClick()
                                    ' Summed inside the job because the grid is read before the
                                    ' form is closed.
                                    decCommission = Enumerable.Range(0, frm.gvList.DataRowCount).Sum(Function(i) CDec(frm.gvList.GetRowCellValue(i, "trndtlCommission")))
                                    frm.btReportManage.PerformClick()
                                    frm.Close()
                                End Sub, Sub(f)
                                             lstLayouts.AddRange(CType(f, dlgRptSelect)._dsXmlSto.TXmlSto.Select(Function(r) r.xmlstoName))
                                             f.Close()
                                         End Sub))
        Assert.Equal(3.5D, decCommission)
        Assert.Equal({"By salesman"}, lstLayouts)
    End Sub

End Class
