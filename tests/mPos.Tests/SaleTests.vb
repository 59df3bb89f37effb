Imports Xunit

' J2: building a sale on the POS screens.
Public Class SaleTests

    <Fact>
    Public Sub ScannedBarcodeAddsTheItemAtItsPrice()
        StartPos("mPosSaleTest", enumStartUpType.POS_RetailBarcode)
        Console.WriteLine("TRACE 7")
        AnswerMessageBoxes(Sub()
 Try
 AddStockItem("9555001", "Teh Tarik", 3.5D)
 Catch ex As Exception
 Console.WriteLine(ex.ToString)
 End Try
 End Sub)
        Console.WriteLine("TRACE 8")
        Dim fLogin As frmOrder_Login = LogIn("1234")
        Console.WriteLine("TRACE 9")
        Dim f As frmMainRetail = _fOrder_Retail
        Console.WriteLine("TRACE 10")
        Assert.NotNull(f)
        Console.WriteLine("TRACE 11")
        f.txtBarcode.Text = "2+9555001"
        Console.WriteLine("TRACE 12")
        Dim lst = RunJob(Sub() f.btFormReturn.PerformClick())
        Console.WriteLine("TRACE 13")
        Assert.Empty(lst)
        Console.WriteLine("TRACE 14")
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Console.WriteLine("TRACE 15")
        Assert.Equal(2.0, f._dtOdrDtl.Rows(0)("odrdtlQty"))
        Console.WriteLine("TRACE 16")
        Assert.Equal(7D, f._decRoundAmount)
        Console.WriteLine("TRACE 17")
    End Sub

End Class
