Imports Xunit
Imports torvaBex

' Order taking from the waiter app: SendItem saves a new order on a table and sends its lines to the
' kitchen; the answer is the table as saved. A line is changed and another deleted.
Public Class OrderTests

    Public Sub New()
        UseNewDatabase("torvaBexOrder")
    End Sub

    <Fact>
    Public Sub WaiterSendsANewOrderToTheKitchen()
        AddMenuItem(1, "Fried Rice", 8.5D)
        AddMenuItem(2, "Iced Tea", 2.5D)
        ' The kitchen has no printer set: the ticket is logged as not printed, and the order still goes through.
        Exec("UPDATE TKitchen SET ktnPrinter=NULL WHERE ktnid=1")
        Dim svc As New Service1()
        Dim ds As DataSet = ReadAnswer(svc.SendItem(clsKeyCode.GetKeyCode(), "", NewOrderXml("5", 1, "Fried Rice", 8.5D, 2D, 2, "Iced Tea", 2.5D, 1D), "Send", "admin", "Tab1"))

        Dim nOdrHdrid As Integer = CInt(Scalar("SELECT odrhdrid FROM TOdrHdr WHERE odrhdrOrderNo=@p0 AND odrhdrFinish=0", "5"))
        Assert.Equal(CStr(nOdrHdrid), ds.Tables("OdrHdrTable").Rows(0)("odrhdrid"))
        Assert.Equal({"Fried Rice", "Iced Tea"}, ds.Tables("OdrDtlTable").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("odrdtlDesp1"))))
        Assert.Equal(19.5D, CDec(Scalar("SELECT SUM(odrdtlLineAmt) FROM TOdrDtl WHERE odrhdrid=@p0", nOdrHdrid)))
        ' Both lines went to the kitchen on one ticket.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM TOdrDtl WHERE odrhdrid=@p0 AND (odrdtlKtnTime IS NULL OR pnthdrid IS NULL)", nOdrHdrid)))
        Assert.Equal(3D, CDec(Scalar("SELECT SUM(pntdtlQty) FROM TPntDtl d JOIN TPntHdr h ON h.pnthdrid=d.pnthdrid WHERE h.pnthdrOrderNo=@p0", "5")))
    End Sub

    <Fact>
    Public Sub WaiterChangesALineAndDeletesAnother()
        AddMenuItem(3, "Satay", 6D)
        AddMenuItem(4, "Lime Juice", 3D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("8", 3, "Satay", 6D, 1D, 4, "Lime Juice", 3D, 1D), "Send", "admin", "Tab1")
        Dim aDtlid() As String = ReadAnswer(szTable).Tables("OdrDtlTable").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("odrdtlid"))).ToArray()

        szTable = svc.ModifiyOdrDtlRow(szKeyCode, "", TableXml(szTable), aDtlid(0), "Satay", "", "", "6", "3", "0", "admin", "0", "0", "0", "18", "1", "Tab1", "1", "", "0", "1")
        Assert.Equal(18D, CDec(Scalar("SELECT odrdtlLineAmt FROM TOdrDtl WHERE odrdtlid=@p0", CInt(aDtlid(0)))))
        ReadAnswer(svc.RowDelete(szKeyCode, "", TableXml(szTable), "admin", aDtlid(1), "Tab1"))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM TOdrDtl WHERE odrdtlid=@p0", CInt(aDtlid(1)))))
        Assert.Equal(18D, CDec(Scalar("SELECT SUM(d.odrdtlLineAmt) FROM TOdrDtl d JOIN TOdrHdr h ON h.odrhdrid=d.odrhdrid WHERE h.odrhdrOrderNo=@p0 AND h.odrhdrFinish=0", "8")))
    End Sub

End Class
