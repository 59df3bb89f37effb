Imports Xunit

' The stock card (Stock Control > Stock Cards Transaction, frmStockTransList) of an item Stock Items
' adds today with an opening quantity, which it books as stock transaction type 16.
Public Class StockCardTests

    Public Sub New()
        UseDatabase("mPosBackPrintStockCardTest")
    End Sub

    <Fact>
    Public Sub NewItemsOpeningStockIsInStockNotAVoid()
        Dim nId As Integer = StockTests.NewStockItem("Kopi Tin", 12D)
        Dim r As DataRow = StockReportTests.StockCards().Select("stoitmid=" & nId)(0)
        Assert.Equal(12D, CDec(r("BL")))
        ' Counted as a received void (type 16 as StoPosRecvVoidOnVSeller), it showed -12 received.
        Assert.InRange(CDec(r("TransRecvQty")), 0D, 12D)
        Assert.Equal(0D, CDec(r("TransVoidQty")))
    End Sub

End Class
