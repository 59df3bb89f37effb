' Builds one back-office database and checks the purchase tax summary, the GST return, the
' expenses listing and the GST audit file against it. The database holds three goods-received
' documents and two sales in one cashier session. The constructor builds it only on its first run
' and afterwards just points mdConst.gszDBName back at it. The figures follow from the data:
' purchases 100 - 20 + 50 = 130 with tax 6 - 1.2 + 3 = 7.8, and sales 10 standard-rated with 0.60
' tax plus 5 zero-rated. Each report is opened, run and closed inside MessagesOf, so an unexpected
' message fails the test.
Imports Xunit
Imports mPosBack

' Tax and accounting (the Account menu and the tax-code summaries of Reports): purchases and a return
' of goods, an expense, and sales with standard-rated and zero-rated lines.
Public Class AccountTests

    Private Const DBName As String = "mPosBackAccountTest"
    Private Shared _bMade As Boolean

    Public Sub New()
        ' The name is set again each time because the constructor runs before every test and the
        ' shared name may point elsewhere.
        If _bMade Then
            mdConst.gszDBName = DBName
            Return
        End If
        UseNewDatabase(DBName)
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        ' One fixed time today gives every document the same date.
        Dim dtDay As Date = Today.AddHours(10)
        AddGoodsReceived(1, 1, dtDay, 1, 10D, 100D, "TX", 6D)
        AddGoodsReceived(2, 2, dtDay, 1, 2D, 20D, "TX", 1.2D)
        AddGoodsReceived(3, 3, dtDay, 1, 1D, 50D, "TX", 3D)
        ' The sales of one cashier session.
        Dim cChr As New clsChrCtrl
        cChr.LoadInfo(clsCommon.GetCashierMachineName())
        ' The sales are made inside an opened cashier session, which is closed afterwards.
        Assert.True(cChr.SaveOpen(Nothing, 50D, "", Nothing, mdConst.enumChrType.TypeOpen))
        AddSale(1, 1, dtDay, 1, 1, 1D, 10D, 1D, "SR", 0.6D, 0D, 1)
        AddSale(2, 1, dtDay.AddMinutes(5), 1, 1, 1D, 5D, 1D, "ZR", 0D, 0D, 2)
        ' The close must show no message.
        Assert.Empty(MessagesOf(Sub() Assert.True(cChr.SaveCloseChr(Nothing, 60.6D, "", Nothing, mdConst.enumChrType.TypeClose, False))))
        _bMade = True
    End Sub

    <Fact>
    Public Sub PurchaseSummaryByTaxCodeNetsTheReturn()
        Dim frm As New frmSalesSummaryReportByGST With {._nType = frmSalesSummaryReportByGST.enumViewType.Purchase}
        Dim dt As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    dt = CType(frm.gcList.DataSource, DataTable).Copy()
                                    frm.Close()
                                End Sub))
        Dim r As DataRow = Assert.Single(dt.Rows.Cast(Of DataRow))
        Assert.Equal("TX", r("gdRcvdtlGSTCode"))
        ' 100 - 20 + 50 = 130: the second document counts as a return and is subtracted.
        Assert.Equal(130D, CDec(r("gdRcvdtlOrgLineAmt")))
        ' 6 - 1.2 + 3 = 7.8.
        Assert.Equal(7.8D, CDec(r("gdRcvdtlGSTAmt")))
    End Sub

    <Fact>
    Public Sub GSTReturnGeneratesTheReturnLineAndPrintsItsFigures()
        Dim dlg As New dlgRptGSTReturn
        Dim szLine As String = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    dlg.Show()
                                    dlg.Button1.PerformClick()
                                    szLine = dlg.txtGenData.Text
                                    dlg.btPrint.PerformClick()
                                    dlg.Close()
                                End Sub))
        ' Sales and their tax, purchases and their tax, then the zero-rated sales (ZRL: none).
        Assert.StartsWith("10.00|0.60|130.00|7.80|0|0.00|", szLine)
        ' Print previews the same zero-rated sales.
        Dim frmPreview As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Preview")
        ' The printed figure is read from the report's own data set, not from the screen.
        Assert.Equal("0.00", PreviewData(frmPreview).Tables("SumSales").Rows(0)("SumCodeZRL"))
        frmPreview.Close()
    End Sub

    ' The data of a report preview (DevExpress stand-in): the report behind the preview's Print button.
    Friend Shared Function PreviewData(ByVal frmPreview As Form) As DataSet
        ' This relies on the preview's single ToolStrip having the Print button as its first item.
        Dim item As ToolStripItem = frmPreview.Controls.OfType(Of ToolStrip).Single().Items(0)
        ' ToolStripItem keeps its Click handlers in the component's Events list under a private
        ' static key, and this reads that key.
        Dim oKey As Object = GetType(ToolStripItem).GetField("ClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim events As ComponentModel.EventHandlerList = CType(GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(item), ComponentModel.EventHandlerList)
        ' The handler's target is taken to be the report, whose data source is the printed
        ' DataSet.
        Return CType(CType(events(oKey).Target, DevExpress.XtraReports.UI.XtraReport).DataSource, DataSet)
    End Function

    <Fact>
    Public Sub ExpensesListingShowsOnlyTheExpenses()
        Dim frm As New frmStoPurchaseInOutTransaction With {._bIsExpenses = True}
        Dim dt As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btSch.PerformClick()
                                    dt = CType(frm.gcList.DataSource, DataTable).Copy()
                                    frm.Close()
                                End Sub))
        Dim r As DataRow = Assert.Single(dt.Rows.Cast(Of DataRow))
        ' Only the third goods-received document, GR0003, is listed as an expense.
        Assert.Equal("GR0003", r("gdRcvhdrRcpStr"))
    End Sub

    <Fact>
    Public Sub GSTAuditFileListsPurchasesAndSuppliesAndWritesTheFile()
        ' The program reads its data files from its own folder, where the start runs it.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim szFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "GAF.xml")
        ' File.Delete does not fail on a missing file, and deleting first ensures the Load below
        ' reads this run's export.
        IO.File.Delete(szFile)
        Dim frm As New frmAccGAF
        Dim dtPurchase As DataTable = Nothing, dtSupply As DataTable = Nothing
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btGenerate.PerformClick()
                                    dtPurchase = CType(frm.gcPurchases.DataSource, DataTable).Copy()
                                    dtSupply = CType(frm.gcSupplies.DataSource, DataTable).Copy()
                                    frm.btExportXml.PerformClick()
                                    frm.Close()
                                End Sub, SaveAs(szFile)))
        ' Values come in document order, and the return is negative.
        Assert.Equal({100D, -20D, 50D}, dtPurchase.AsEnumerable().Select(Function(r) CDec(r("PurchaseValueMYR"))))
        Assert.Equal({"SR", "ZR"}, dtSupply.AsEnumerable().Select(Function(r) CStr(r("TaxCode"))))
        Dim xFooter As XElement = XElement.Load(szFile).<Footer>.Single()
        Assert.Equal(130D, CDec(xFooter.<TotalPurchaseAmount>.Value))
        ' Supplies total 10 + 5 = 15, the standard-rated and zero-rated sales together.
        Assert.Equal(15D, CDec(xFooter.<TotalSupplyAmount>.Value))
    End Sub

End Class
