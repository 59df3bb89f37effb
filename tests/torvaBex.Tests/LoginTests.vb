Imports Xunit
Imports torvaBex

' Login and settings of the waiter app: GetUserControl checks the registration (an unregistered copy runs
' as a trial) and the user; GetInitVal hands the app the shop's settings.
Public Class LoginTests

    Public Sub New()
        UseNewDatabase("torvaBexLogin")
    End Sub

    <Fact>
    Public Sub WaiterLogsInAndGetsTheShopSettings()
        Dim svc As New Service1()
        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim ds As DataSet = ReadAnswer(svc.GetUserControl(szKeyCode, "", "admin", "1234", "1.0.0.18"))
        Assert.Equal("admin", ds.Tables("UserTable").Rows(0)("usrName"))
        Assert.Equal(szKeyCode, ds.Tables("UserTable").Rows(0)("szKeyCode"))
        Assert.Equal("1437", ds.Tables("VersionTable").Rows(0)("Version"))
        Assert.Equal("Error: Wrong user name or password!", svc.GetUserControl(szKeyCode, "", "admin", "4321", "1.0.0.18"))
        Assert.Equal("Error: Wrong user name or password!", svc.GetUserControl(szKeyCode, "", "waiter", "1234", "1.0.0.18"))
        Assert.Equal("Error: Pls Update version to 1.0.0.18", svc.GetUserControl(szKeyCode, "", "admin", "1234", "1.0.0.10"))

        Exec("UPDATE TCommon SET comFloat=6 WHERE comid=@p0", mdConst.enumCommon.TaxFee)
        Exec("UPDATE TCommon SET comInt32=1 WHERE comid=@p0", mdConst.enumCommon.RoundAmtType)
        ds = ReadAnswer(svc.GetInitVal(szKeyCode, ""))
        Dim row As DataRow = ds.Tables("InitValTable").Rows(0)
        Assert.Equal(6D, CDec(row("TaxFee")))
        Assert.Equal("My Company", row("CompName"))
        Assert.Equal("1", row("RoundAmtType"))
        Assert.Equal("0", row("MobileMenuGotoRootAfterOrder"))
        Assert.Equal({"Cash", "Credit Card"}, ds.Tables("PymType").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("pymtypeName"))))
    End Sub

    ' The connection test answers which server and database the service uses, without the password.
    <Fact>
    Public Sub ConnectionTestHidesThePassword()
        Dim svc As New Service1()
        Dim szConn As String = svc.TestGetConn(clsKeyCode.GetKeyCode(), "")
        Assert.Contains("Database=torvaBexLogin;", szConn)
        Assert.DoesNotContain("Password", szConn)
        Assert.Equal(szConn, svc.GetCode(clsKeyCode.GetKeyCode(), ""))
    End Sub

    ' Past 300 receipts an unregistered copy no longer logs in.
    <Fact>
    Public Sub UnregisteredCopyIsRefusedPastTheTrialLimit()
        Dim svc As New Service1()
        Exec("DECLARE @i int SET @i=1 WHILE @i<=301 BEGIN INSERT INTO TTrnHdr(trnhdrid,trnhdrType,bchid) VALUES(@i,0,0) SET @i=@i+1 END")
        Try
            Assert.Equal("Error: Register", svc.GetUserControl(clsKeyCode.GetKeyCode(), "", "admin", "1234", "1.0.0.18"))
        Finally
            Exec("DELETE FROM TTrnHdr")
        End Try
    End Sub

End Class
