Imports Xunit
Imports torvaBex

' Faults of the waiter app's service seen on new databases: an order without a table
' number is refused with its error text, and an end of day that is refused keeps the tables' open orders.
Public Class FaultBackTests

    Public Sub New()
        UseNewDatabase("mPosFaultBackService")
    End Sub

    <Fact>
    Public Sub OrderWithoutTableNumberIsRefusedWithItsError()
        AddMenuItem(1, "Fried Rice", 8.5D)
        Dim svc As New Service1()
        Assert.Equal("Error: odrhdrOrderNo=0", svc.SendItem(clsKeyCode.GetKeyCode(), "", NewOrderXml("", 1, "Fried Rice", 8.5D, 1D), "Send", "admin", "Tab1"))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrOrderNo=N''")))
    End Sub

    <Fact>
    Public Sub RefusedEndOfDayKeepsTheOpenOrders()
        AddMenuItem(2, "Iced Tea", 2.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Assert.Equal("Success", svc.DoOpenChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeOpen), "admin", "float", "100"))
        svc.SendItem(szKeyCode, "", NewOrderXml("12", 2, "Iced Tea", 2.5D, 2D), "Send", "admin", "Tab1")
        ' The cash is still open: the end of day is refused, and table 12's unpaid order stays.
        Assert.StartsWith("Error: ", svc.DoEOD(szKeyCode, "", "admin"))
        Assert.Equal(5D, CDec(Scalar("SELECT SUM(d.odrdtlLineAmt) FROM TOdrDtl d JOIN TOdrHdr h ON h.odrhdrid=d.odrhdrid WHERE h.odrhdrOrderNo=@p0 AND h.odrhdrFinish=0", "12")))
    End Sub

End Class
