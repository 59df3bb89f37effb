Imports Xunit
Imports mPos

' Reports at the POS (Report → dlgRpt): the sales and cashier reports print what
' clsPrintPOS.GetSalesItemTrans reads, 69 result sets named by position, for a date range (types 11 to
' 15) or for a cashier batch (types 1 to 8).
Public Class ReportTests

    <Fact>
    Public Sub SalesReportOfTheDaySumsItsPayments()
        UseNewDatabase("ReportTests")
        Dim szHdr As String = "INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrRoundAmt,trnhdrTotalAmt,trnhdrMachineNameid,trnhdrCreateDate,bchid) VALUES(@p0,0,@p1,@p1,1,GETDATE(),0)"
        Dim szPym As String = "INSERT INTO TTrnPym(trnhdrid,pymtypeid,trnpymType,trnpymAmt,bchid) VALUES(@p0,@p1,@p1,@p2,0)"
        Sql(szHdr, 1, 25.5D)
        Sql(szPym, 1, mdConst.enumPymType.TypeCash, 25.5D)
        Sql(szHdr, 2, 40D)
        Sql(szPym, 2, mdConst.enumPymType.TypeCreditcard, 40D)

        Dim ds As DataSet = Nothing
        Assert.Empty(RunJob(Sub() ds = clsPrintPOS.GetSalesItemTrans(11, 0, 0, Today, Today, "", False, False)))
        Assert.Equal(25.5D, CDec(ds.Tables("VTrnPymTotalCash").Rows(0)("TotalAmount")))
        Assert.Equal(2, ds.Tables("VTrnPymGroup").Rows.Count)
        Assert.Equal(65.5D, ds.Tables("VTrnPymGroup").Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Amount"))))
    End Sub

    ' Two lines of one item on one receipt, each 1.00 off (the line discount of the retail
    ' screen's discount button): the report's discount listing shows both lines, not one.
    <Fact>
    Public Sub DiscountListingShowsEqualLineDiscountsOfOneReceipt()
        StartPos("mPosReportDiscountTest", enumStartUpType.POS_RetailBarcode)
        AddStockItem("9555031", "Teh Tarik", 3D)
        LogIn("1234")
        Dim f As frmMainRetail = _fOrder_Retail
        For n As Integer = 1 To 2
            f.txtBarcode.Text = "9555031"
            f.btFormReturn.PerformClick()
            Dim lstMsg = RunJob(Sub() f.btAddDiscount.PerformClick(),
                                Answer(Sub(d As dlgDiscountSelect) d.btPrcOverride.PerformClick()),
                                Answer(Sub(d As dlgOrder_Discount)
                                           d.btOneItem.PerformClick()
                                           d.btAmount.PerformClick()
                                           d.txtAmt.Text = "1"
                                           d.btOK.PerformClick()
                                       End Sub))
            Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Next
        Assert.Equal(2, f._dtOdrDtl.Rows.Count)
        Assert.Equal(4D, f._decRoundAmount)
        Assert.Empty(RunJob(Sub() f.btCash.PerformClick(),
                            Answer(Sub(d As dlgOrder_CashRecv)
                                       d.txtPaymentAmt.Text = "4"
                                       d.btOK.PerformClick()
                                   End Sub),
                            Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick())))

        Dim ds As DataSet = Nothing
        Assert.Empty(RunJob(Sub() ds = clsPrintPOS.GetSalesItemTrans(11, 0, 0, Today, Today, "", False, False)))
        Assert.Equal({-1D, -1D}, ds.Tables("DiscountTransactions").Rows.Cast(Of DataRow).Select(Function(r) CDec(r("trndtlRcpLineAmt"))))
    End Sub

End Class
