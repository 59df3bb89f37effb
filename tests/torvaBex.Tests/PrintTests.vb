Imports Xunit
Imports torvaBex

' Printing and the drawer from the waiter app, on the shop's ESC/POS network printers: the service answers
' with the ticket the app sends on to the printer. The table bill is printed, a receipt reprinted and the cash
' drawer opened.
Public Class PrintTests

    Public Sub New()
        UseNewDatabase("torvaBexPrint")
    End Sub

    <Fact>
    Public Sub BillAndReceiptArePrintedAndTheDrawerOpened()
        AddMenuItem(1, "Fried Rice", 8.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("5", 1, "Fried Rice", 8.5D, 2D), "Send", "admin", "Tab1")
        Dim drDtl As DataRow = ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)
        Dim szMerchant As String = NetworkPrinterMerchant()
        Assert.Contains("Fried Rice", TicketText(svc.PrintBill2(szKeyCode, szMerchant, CStr(drDtl("odrhdrid")), "admin", "")))
        ReadAnswer(svc.SplitBill(szKeyCode, "", TableXml(szTable), PaymentXml(17D, 20D, mdConst.enumPymType.TypeCash), CStr(drDtl("odrdtlid")), CStr(drDtl("odrdtlQty")), "admin", "0"))
        Dim nTrnHdrid As Integer = CInt(Scalar("SELECT MAX(trnhdrid) FROM TTrnHdr"))

        Dim szAnswer As String = svc.PrintRcp(szKeyCode, szMerchant, nTrnHdrid, "admin", "")
        Assert.Equal("printer1", ReadAnswer(szAnswer).Tables("ESCPOS").Rows(0)("devip"))
        Assert.Contains("Fried Rice", TicketText(szAnswer))
        Assert.Contains("17.00", TicketText(szAnswer))

        Exec("INSERT INTO TPntInfo(pidbid,piType,piPCName,piDevName,piCmd,piOPOS,bchid) VALUES(2,@p0,@p1,N'drawer1',N'',0,0)", mdConst.enumPntType.Drw, Environment.MachineName)
        Dim drKick As DataRow = ReadAnswer(svc.OpenDrawer(szKeyCode, szMerchant, "admin")).Tables("ESCPOS").Rows(0)
        Assert.Equal("drawer1", drKick("devip"))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM TLog WHERE LogTypeid=@p0", mdConst.enumDBLog.LogOpenDrawer)))
    End Sub

    ' A table paid with its receipt printed: each line of a text with a line break is a ticket line of its
    ' own, so no line carries a line feed the printer would feed again (the receipt ends " " & vbCrLf & ".").
    <Fact>
    Public Sub PaidTableReceiptLinesCarryNoLineFeed()
        AddMenuItem(2, "Iced Tea", 2.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("6", 2, "Iced Tea", 2.5D, 1D), "Send", "admin", "Tab1")
        Dim drDtl As DataRow = ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)
        Dim szAnswer As String = svc.SplitBill(szKeyCode, NetworkPrinterMerchant(), TableXml(szTable), PaymentXml(2.5D, 2.5D, mdConst.enumPymType.TypeCash), CStr(drDtl("odrdtlid")), CStr(drDtl("odrdtlQty")), "admin", "1")
        Assert.Contains("Iced Tea", TicketText(szAnswer))
        Assert.DoesNotContain(ReadAnswer(szAnswer).Tables("ESCPOS").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("msg"))), Function(s) s.Contains(vbLf))
    End Sub

End Class
