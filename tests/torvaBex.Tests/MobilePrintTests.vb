Imports Xunit
Imports torvaBex

' The waiter app's mobile paper types (7 to 9): the service draws the slip for the phone's own printer
' and answers with its image, in strips ("Image:" and a bitmap in hex).
Public Class MobilePrintTests

    Private ReadOnly szMobile As String = CStr(CInt(mdConst.enumReceiptPaperType.Mobile_58mm))

    Public Sub New()
        UseNewDatabase("torvaBexPrintMobile")
        ' This PC's receipt printer, as the back office's Advance Setting saves it: the bill is drawn only where one is set.
        Exec("IF NOT EXISTS(SELECT * FROM TPntInfo) INSERT INTO TPntInfo(piType,piPCName,piDevName,piCCPort) VALUES(@p0,@p1,N'PDF',N'')", CInt(mdConst.enumPntDrw.RcpPnt), Environment.MachineName)
    End Sub

    <Fact>
    Public Sub BillAndCashCloseOnMobilePaperAreAnsweredAsImages()
        AddMenuItem(1, "Fried Rice", 8.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("5", 1, "Fried Rice", 8.5D, 2D), "Send", "admin", "Tab1")
        Dim drDtl As DataRow = ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)
        Assert.StartsWith("Image:424D", svc.PrintBill2(szKeyCode, "", CStr(drDtl("odrhdrid")), "admin", szMobile))

        Assert.Equal("Success", svc.DoOpenChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeOpen), "admin", "float", "100"))
        Assert.Equal("1", svc.DoCloseChr(szKeyCode, "", "admin", "", "100").Split({";#"}, StringSplitOptions.None)(0))
        Assert.StartsWith("Image:424D", svc.PrintCloseChr(szKeyCode, "", "admin", "1", "0", szMobile))
    End Sub

    ' A line of the table paid by card (SplitBill2 with its receipt on mobile paper): the answer carries the receipt's image.
    <Fact>
    Public Sub CardReceiptOnMobilePaperIsAnsweredAsAnImage()
        AddMenuItem(2, "Iced Tea", 2.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("6", 2, "Iced Tea", 2.5D, 1D, 2, "Iced Tea", 2.5D, 1D), "Send", "admin", "Tab1")
        Dim drDtl As DataRow = ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)
        Dim szAnswer As String = svc.SplitBill2(szKeyCode, "", TableXml(szTable), PaymentXml(2.5D, 2.5D, mdConst.enumPymType.TypeCreditcard), CStr(drDtl("odrdtlid")), "1", "admin", "1", szMobile)
        Assert.StartsWith("Image:424D", ReadAnswer(szAnswer).Tables("BitmapTable").Rows(0)("BitmapData"))
    End Sub

End Class
