Imports Xunit
Imports torvaBex

' Menu and tables of the waiter app: the menu by category with its prices, an item's price options, the
' open tables with their totals, opening a table, moving an order and copying its items to another table.
Public Class TableTests

    Public Sub New()
        UseNewDatabase("torvaBexTable")
    End Sub

    <Fact>
    Public Sub WaiterGetsTheMenuWithPrices()
        AddMenuItem(11, "Noodle Soup", 8.5D)
        AddMenuItem(12, "Lime Juice", 2.5D, 2)
        Dim svc As New Service1()
        Dim ds As DataSet = ReadAnswer(svc.GetOrderMenuItem(clsKeyCode.GetKeyCode(), ""))
        Assert.Equal({"Category 1", "Category 2"}, ds.Tables("MnCatTable").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("mncatName"))))
        Dim items = ds.Tables("OrderMenuTable").Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("Desp1")), Function(r) CStr(r("mncatid")) & " " & CStr(r("itmPrice")))
        Assert.Equal("1 8.50", items("Noodle Soup"))
        Assert.Equal("2 2.50", items("Lime Juice"))

        ds = ReadAnswer(svc.GetItemProp(clsKeyCode.GetKeyCode(), "", "12", "0", "2"))
        Assert.Equal(2.5D, CDec(ds.Tables("MnItemTable").Rows(0)("itmPrice")))
        Assert.Equal(2.5D, CDec(ds.Tables("PriceTable").Rows(0)("mapItmPricePrice")))
    End Sub

    <Fact>
    Public Sub WaiterOpensMovesAndCopiesATable()
        AddMenuItem(1, "Fried Rice", 8.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Assert.Equal("NewTable", svc.GetTable(szKeyCode, "", "5", "0", "0"))
        svc.SendItem(szKeyCode, "", NewOrderXml("5", 1, "Fried Rice", 8.5D, 2D), "Send", "admin", "Tab1")

        Dim ds As DataSet = ReadAnswer(svc.GetDirtyTable(szKeyCode, ""))
        Assert.Equal("5", ds.Tables("DirtyTable").Rows(0)("odrhdrOrderNo"))
        Assert.Equal("17.00", ds.Tables("DirtyTable").Rows(0)("TotalAmt"))

        Dim szTable As String = svc.GetTable(szKeyCode, "", "5", "0", "0")
        Dim nOdrHdrid As Integer = CInt(ReadAnswer(szTable).Tables("OdrHdrTable").Rows(0)("odrhdrid"))
        Assert.Equal("2", ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)("odrdtlQty"))
        ReadAnswer(svc.MoveTbl(szKeyCode, "", TableXml(szTable), "7", "0", "admin"))
        Assert.Equal("7", Scalar("SELECT odrhdrOrderNo FROM TOdrHdr WHERE odrhdrid=@p0", nOdrHdrid))

        Assert.Equal("", svc.CopyTblItem(szKeyCode, "", CStr(nOdrHdrid), "9", "admin"))
        Assert.Equal(17D, CDec(Scalar("SELECT SUM(d.odrdtlLineAmt) FROM TOdrDtl d JOIN TOdrHdr h ON h.odrhdrid=d.odrhdrid WHERE h.odrhdrOrderNo=@p0 AND h.odrhdrFinish=0", "9")))
        Assert.Equal(2, ReadAnswer(svc.GetDirtyTable(szKeyCode, "")).Tables("DirtyTable").Rows.Count)
        ' Table 9 is taken now: a second copy to it is refused, and the app is told so.
        Assert.StartsWith("Error: ", svc.CopyTblItem(szKeyCode, "", CStr(nOdrHdrid), "9", "admin"))
    End Sub

End Class
