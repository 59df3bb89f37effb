' Tests of the waiter app's Service1 from ordering to void. Each test gets a fresh database from
' the constructor, since xUnit builds one instance per test. An order is placed with SendItem, its
' answer is parsed by ReadAnswer into tables, and the ids found there are passed to the payment
' calls. The service answers with strings: an empty string, "Success", "NoTable", "Error: …" text,
' or XML holding tables. The tests check both those strings and the rows left in TOdrHdr, TTrnHdr,
' TTrnDtl and TTrnPym.
Imports Xunit
Imports torvaBex

' Bill, payment and void from the waiter app: the table bill is printed, the lines are paid in cash as a
' receipt, and the receipt is voided.
Public Class BillTests

    Public Sub New()
        UseNewDatabase("torvaBexBill")
    End Sub

    <Fact>
    Public Sub WaiterPrintsTheBillTakesCashAndVoidsTheReceipt()
        AddMenuItem(1, "Fried Rice", 8.5D)
        AddMenuItem(2, "Iced Tea", 2.5D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        ' Table 5 orders two Fried Rice at 8.50 and one Iced Tea at 2.50, so 17.00 + 2.50 = 19.50
        ' is due.
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("5", 1, "Fried Rice", 8.5D, 2D, 2, "Iced Tea", 2.5D, 1D), "Send", "admin", "Tab1")
        Dim dtDtl As DataTable = ReadAnswer(szTable).Tables("OdrDtlTable")
        Dim nOdrHdrid As Integer = CInt(ReadAnswer(szTable).Tables("OdrHdrTable").Rows(0)("odrhdrid"))

        ' An empty answer means the bill was printed, and the order is then flagged in
        ' odrhdrPntBill.
        Assert.Equal("", svc.PrintBill(szKeyCode, "", CStr(nOdrHdrid), "admin"))
        Assert.Equal(1, CInt(Scalar("SELECT odrhdrPntBill FROM TOdrHdr WHERE odrhdrid=@p0", nOdrHdrid)))

        ' Ids and quantities are joined in the same row order, so the nth quantity belongs to the
        ' nth line; every line is paid in full.
        Dim szIDs As String = String.Join(",", dtDtl.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("odrdtlid"))))
        Dim szQtys As String = String.Join(",", dtDtl.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("odrdtlQty"))))
        ReadAnswer(svc.SplitBill(szKeyCode, "", TableXml(szTable), PaymentXml(19.5D, 20D, mdConst.enumPymType.TypeCash), szIDs, szQtys, "admin", "0"))
        Assert.True(CBool(Scalar("SELECT odrhdrFinish FROM TOdrHdr WHERE odrhdrid=@p0", nOdrHdrid)))
        ' The database is new, so the highest receipt id is the one just made.
        Dim nTrnHdrid As Integer = CInt(Scalar("SELECT MAX(trnhdrid) FROM TTrnHdr"))
        Assert.Equal(19.5D, CDec(Scalar("SELECT SUM(trndtlLineAmt) FROM TTrnDtl WHERE trnhdrid=@p0", nTrnHdrid)))
        Assert.Equal(19.5D, CDec(Scalar("SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@p0 AND pymtypeid=@p1", nTrnHdrid, mdConst.enumPymType.TypeCash)))

        Assert.Equal("Success", svc.VoidTrans(szKeyCode, "", CStr(nTrnHdrid), "1", "wrong table", "admin", "Tab1"))
        Assert.IsType(Of DateTime)(Scalar("SELECT trnhdrVoidDate FROM TTrnHdr WHERE trnhdrid=@p0", nTrnHdrid))
    End Sub

    ' The receipt takes the shop's receipt prefix and its next number.
    <Fact>
    Public Sub WaiterPaysTwoTablesOnOneReceipt()
        AddMenuItem(3, "Satay", 6D)
        ' The receipt prefix, as Advance Setting's Document Prefix tab saves it.
        Exec("UPDATE TCommon SET comString=N'R' WHERE comid=@p0", mdConst.enumCommon.comRcpPrefixSales)
        ' Counting earlier R receipts gives the next number: with none, the receipt string is
        ' R00000001.
        Dim nRcps As Integer = CInt(Scalar("SELECT COUNT(*) FROM TTrnHdr WHERE trnhdrType=1 AND trnhdrRcpPrfx=N'R'"))
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim aOdrHdrid As New List(Of String)
        ' Tables 21 and 22 each take one Satay at 6.00, 12.00 for the two.
        For Each szTblNo As String In {"21", "22"}
            aOdrHdrid.Add(CStr(ReadAnswer(svc.SendItem(szKeyCode, "", NewOrderXml(szTblNo, 3, "Satay", 6D, 1D), "Send", "admin", "Tab1")).Tables("OdrHdrTable").Rows(0)("odrhdrid")))
        Next
        ' The answer is the open tables left.
        Assert.Equal("NoTable", svc.PayBillMultiTbl(szKeyCode, "", PaymentXml(12D, 12D, mdConst.enumPymType.TypeCash), String.Join(",", aOdrHdrid), "admin"))

        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrOrderNo IN (N'21',N'22') AND odrhdrFinish=0")))
        Dim nTrnHdrid As Integer = CInt(Scalar("SELECT MAX(trnhdrid) FROM TTrnHdr"))
        Assert.Equal(12D, CDec(Scalar("SELECT SUM(trndtlLineAmt) FROM TTrnDtl WHERE trnhdrid=@p0", nTrnHdrid)))
        Assert.Equal("R" & (nRcps + 1).ToString("00000000"), Scalar("SELECT trnhdrRcpStr FROM TTrnHdr WHERE trnhdrid=@p0", nTrnHdrid))
    End Sub

    ' Where the cash must be open before payment (TCommon 41), no table is paid while it is closed.
    <Fact>
    Public Sub PaymentIsRefusedWhileTheCashIsNotOpen()
        AddMenuItem(4, "Tea", 2D)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim szTable As String = svc.SendItem(szKeyCode, "", NewOrderXml("31", 4, "Tea", 2D, 1D), "Send", "admin", "Tab1")
        Dim drDtl As DataRow = ReadAnswer(szTable).Tables("OdrDtlTable").Rows(0)
        ' Turned on only for this test and turned off in Finally so the setting does not outlive
        ' it.
        Exec("UPDATE TCommon SET comInt32=1 WHERE comid=@p0", mdConst.enumComID.comidCashDrwPos)
        Try
            Assert.Equal("Error: Cash not yet open.", svc.SplitBill(szKeyCode, "", TableXml(szTable), PaymentXml(2D, 2D, mdConst.enumPymType.TypeCash), CStr(drDtl("odrdtlid")), "1", "admin", "0"))
            Assert.Equal("Error: Cash not yet open.", svc.PayBillMultiTbl(szKeyCode, "", PaymentXml(2D, 2D, mdConst.enumPymType.TypeCash), CStr(drDtl("odrhdrid")), "admin"))
        Finally
            Exec("UPDATE TCommon SET comInt32=0 WHERE comid=@p0", mdConst.enumComID.comidCashDrwPos)
        End Try
        ' The refused payments left the order open.
        Assert.False(CBool(Scalar("SELECT odrhdrFinish FROM TOdrHdr WHERE odrhdrid=@p0", CInt(drDtl("odrhdrid")))))
    End Sub

End Class
