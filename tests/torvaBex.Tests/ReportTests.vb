Imports Xunit
Imports torvaBex

' Reports and the kitchen list of the waiter app: the day's receipts and those of a date range by payment
' type, a receipt's lines, and the lines a kitchen still has to prepare.
Public Class ReportTests

    Public Sub New()
        UseNewDatabase("torvaBexReport")
    End Sub

    <Fact>
    Public Sub WaiterListsTheDaysReceiptsAndTheKitchenOrders()
        AddMenuItem(1, "Fried Rice", 8.5D)
        AddMenuItem(2, "Iced Tea", 2.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        svc.SendItem(szKeyCode, "", NewOrderXml("5", 1, "Fried Rice", 8.5D, 2D), "Send", "admin", "Tab1")
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("6", 2, "Iced Tea", 2.5D, 3D), "Send", "admin", "Tab1")
        Dim drDtl As DataRow = ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)
        ReadAnswer(svc.SplitBill(szKeyCode, "", TableXml(szTable), PaymentXml(7.5D, 10D, mdConst.enumPymType.TypeCash), CStr(drDtl("odrdtlid")), CStr(drDtl("odrdtlQty")), "admin", "0"))

        Dim drHdr As DataRow = ReadAnswer(svc.GetTrnHdr(szKeyCode, "", Now.ToString("yyyy-MM-dd"), "admin")).Tables("TrnHdrTable").Rows(0)
        Assert.Equal("7.50", drHdr("trnhdrRoundAmt"))
        ' With no user name the day's receipts of every user are listed; a user name unknown has none.
        Assert.Equal(drHdr("trnhdrid"), ReadAnswer(svc.GetTrnHdr(szKeyCode, "", Now.ToString("yyyy-MM-dd"), "")).Tables("TrnHdrTable").Rows(0)("trnhdrid"))
        Assert.Equal(0, ReadAnswer(svc.GetTrnHdr(szKeyCode, "", Now.ToString("yyyy-MM-dd"), "nobody")).Tables.Count)
        Dim szFrom As String = Now.AddHours(-1).ToString(mdConst.gszDateTimeShortFormat)
        Dim szTo As String = Now.AddHours(1).ToString(mdConst.gszDateTimeShortFormat)
        Assert.Equal(drHdr("trnhdrid"), ReadAnswer(svc.GetTrnHdrByDate(szKeyCode, "", szFrom, szTo, "admin", "Cash")).Tables("TrnHdrTable").Rows(0)("trnhdrid"))
        Assert.Equal(0, ReadAnswer(svc.GetTrnHdrByDate(szKeyCode, "", szFrom, szTo, "admin", "CreditCards")).Tables.Count)

        Dim drTrnDtl As DataRow = ReadAnswer(svc.GetTrnDtl(szKeyCode, "", CStr(drHdr("trnhdrid")))).Tables("TrnDtlTable").Rows(0)
        Assert.Equal("Iced Tea", drTrnDtl("Desp1"))
        Assert.Equal("3", drTrnDtl("trndtlQty"))

        ' Only table 5 is still open in the kitchen.
        Dim dtKtn As DataTable = ReadAnswer(svc.GetKtnOdrDtlList(szKeyCode, "", "1", "0", "1", "0")).Tables("KtnOdrDtlTable")
        Assert.Equal("Fried Rice", Assert.Single(dtKtn.Rows.Cast(Of DataRow))("Item"))
    End Sub

End Class
