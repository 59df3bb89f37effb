Imports Xunit
Imports torvaBex

' Cashier and end of day from the waiter app: the cash the drawer should hold; open the cash, pay out an
' expense, close the cash with the counted amount, print the closing slip for the app, list the closed
' batches and end the day. Each test makes its own database on the SQL Server stand-in.
Public Class CashierTests

    <Fact>
    Public Sub CashierSalesTotalIsOpenCashPlusCashSalesLessExpenses()
        UseNewDatabase("torvaBexCashier")

        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim svc As New Service1()
        Assert.Equal("Error: Cash not yet open", svc.GetCashierSalesTotal(szKeyCode, "", "admin"))

        ' Receipt 1 paid 7 cash before the cash was opened with 100; then receipt 2 paid 25.50 cash and 40 by
        ' card, and 10 went out as expenses.
        Dim szChrTrn As String = "INSERT INTO TChrTrn(chrtrnAmount,chrtrnBatch,chrtrnCreateTime,chrtrnLasttrnhdrid,chrtrnMachineNameid,chrtrnMemo,chrtrnType,chrtrnUserNameDocid,bchid) VALUES(@p0,1,GETDATE(),@p1,1,N'',@p2,1,0)"
        Dim szPym As String = "INSERT INTO TTrnPym(trnhdrid,pymtypeid,trnpymType,trnpymAmt,bchid) VALUES(@p0,@p1,@p1,@p2,0)"
        Exec("INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrMachineNameid,bchid) VALUES(@p0,0,1,0)", 1)
        Exec(szPym, 1, mdConst.enumPymType.TypeCash, 7D)
        Exec(szChrTrn, 100D, 1, mdConst.enumChrType.TypeOpen)
        Exec("INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrMachineNameid,bchid) VALUES(@p0,0,1,0)", 2)
        Exec(szPym, 2, mdConst.enumPymType.TypeCash, 25.5D)
        Exec(szPym, 2, mdConst.enumPymType.TypeCreditcard, 40D)
        Exec(szChrTrn, -10D, 2, mdConst.enumChrType.TypeExpenses)

        Assert.Equal(115.5D, CDec(svc.GetCashierSalesTotal(szKeyCode, "", "admin")))
        Assert.Equal("Error: Server Code", svc.GetCashierSalesTotal("wrong", "", "admin"))
    End Sub

    <Fact>
    Public Sub WaiterClosesTheCashAndEndsTheDay()
        UseNewDatabase("torvaBexEndOfDay")
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Assert.Equal("Success", svc.DoOpenChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeOpen), "admin", "float", "100"))
        Assert.StartsWith("Error: ", svc.DoCheckChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeOpen), "admin"))
        ' No end of day while a cash batch is open.
        Assert.StartsWith("Error: ", svc.DoEOD(szKeyCode, "", "admin"))
        Assert.Equal("Success", svc.DoOpenChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeExpenses), "admin", "ice", "10"))
        Assert.Equal(90D, CDec(svc.DoCheckChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeClose), "admin")))

        ' Counted 88: batch 1, two short.
        Dim aClose() As String = svc.DoCloseChr(szKeyCode, "", "admin", "", "88").Split({";#"}, StringSplitOptions.None)
        Assert.Equal("1", aClose(0))
        Assert.Equal(-2D, CDec(aClose(1)))
        Assert.Contains("88", TicketText(svc.PrintCloseChr(szKeyCode, NetworkPrinterMerchant(), "admin", "1", "0", "")))
        Assert.Equal("1", ReadAnswer(svc.GetCashierList(szKeyCode, "", "admin")).Tables("CashierListTable").Rows(0)("chrtrnBatch"))

        Dim szEOD As String = svc.DoEOD(szKeyCode, "", "admin")
        Assert.Equal(szEOD, CStr(Scalar("SELECT chrtrnBatch FROM TChrTrn WHERE chrtrnType=@p0", mdConst.enumChrType.TypeEOD)))
        Assert.StartsWith("Error: ", svc.DoEOD(szKeyCode, "", "admin"))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM TChrTrn WHERE chrtrnType=@p0", mdConst.enumChrType.TypeEOD)))
    End Sub

    ' With a cash drawer of each user's own (multi-cashier by user name), one waiter's open cash is not
    ' another's.
    <Fact>
    Public Sub EachWaiterHasHisOwnCashWhenCashiersGoByUser()
        UseNewDatabase("torvaBexCashierByUser")
        Exec("UPDATE TCommon SET comInt32=1 WHERE comid IN (@p0,@p1)", mdConst.enumCommon.UseMultiCashier, mdConst.enumCommon.MultiCashierType)
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Assert.Equal("Success", svc.DoOpenChr(szKeyCode, "", CStr(mdConst.enumChrType.TypeOpen), "admin", "float", "100"))
        Assert.Equal("admin", Scalar("SELECT MachineName FROM VChrTrn"))
        Assert.Equal(100D, CDec(svc.GetCashierSalesTotal(szKeyCode, "", "admin")))
        Assert.Equal("Error: Cash not yet open", svc.GetCashierSalesTotal(szKeyCode, "", "mary"))
    End Sub

End Class
