Imports System.Data.SqlClient
Imports Xunit
Imports torvaBex

' The cashier job of the web service: the waiter app asks Service1 for the cash the drawer should hold.
' The test makes its own database on the SQL Server stand-in from the program's schema scripts.
Public Class CashierTests

    Private Shared Sub Exec(ByVal szConn As String, ByVal szSQL As String, ParamArray aVal() As Object)
        Using cn As New SqlConnection(szConn)
            cn.Open()
            Using cmd As New SqlCommand(szSQL, cn)
                For i As Integer = 0 To aVal.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, aVal(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CashierSalesTotalIsOpenCashPlusCashSalesLessExpenses()
        mdConst.gszDBName = "torvaBexTest"
        Exec(mdConst.mdGetMasterSQLConnectString(), "IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name=@p0) DROP DATABASE torvaBexTest", "torvaBexTest")
        Exec(mdConst.mdGetMasterSQLConnectString(), "CREATE DATABASE torvaBexTest")
        Dim szConn As String = mdConst.mdGetSQLConnectString()
        For Each szFile As String In {"SQL_UPDATE_01.sql", "SQL_UPDATE_02.sql", "SQL_UPDATE_VIEW.sql"}
            Exec(szConn, IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SQL", szFile)))
        Next

        Dim szKeyCode As String = clsKeyCode.GetKeyCode()
        Dim svc As New Service1()
        Assert.Equal("Error: Cash not yet open", svc.GetCashierSalesTotal(szKeyCode, "", "admin"))

        ' Receipt 1 paid 7 cash before the cash was opened with 100; then receipt 2 paid 25.50 cash and 40 by
        ' card, and 10 went out as expenses.
        Dim szChrTrn As String = "INSERT INTO TChrTrn(chrtrnAmount,chrtrnBatch,chrtrnCreateTime,chrtrnLasttrnhdrid,chrtrnMachineNameid,chrtrnMemo,chrtrnType,chrtrnUserNameDocid,bchid) VALUES(@p0,1,GETDATE(),@p1,1,N'',@p2,1,0)"
        Dim szPym As String = "INSERT INTO TTrnPym(trnhdrid,pymtypeid,trnpymType,trnpymAmt,bchid) VALUES(@p0,@p1,@p1,@p2,0)"
        Exec(szConn, "INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrMachineNameid,bchid) VALUES(@p0,0,1,0)", 1)
        Exec(szConn, szPym, 1, mdConst.enumPymType.TypeCash, 7D)
        Exec(szConn, szChrTrn, 100D, 1, mdConst.enumChrType.TypeOpen)
        Exec(szConn, "INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrMachineNameid,bchid) VALUES(@p0,0,1,0)", 2)
        Exec(szConn, szPym, 2, mdConst.enumPymType.TypeCash, 25.5D)
        Exec(szConn, szPym, 2, mdConst.enumPymType.TypeCreditcard, 40D)
        Exec(szConn, szChrTrn, -10D, 2, mdConst.enumChrType.TypeExpenses)

        Assert.Equal(115.5D, CDec(svc.GetCashierSalesTotal(szKeyCode, "", "admin")))
        Assert.Equal("Error: Server Code", svc.GetCashierSalesTotal("wrong", "", "admin"))
    End Sub

End Class
