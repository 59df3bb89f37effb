' Runs clsSQLConn against a live server. NewDatabase drops and recreates one fixed database over
' the master connection and sets mdConst.gszDBName to it; after that, a test opens its own
' clsSQLConn with mdGetSQLConnectString. One test reads a multi-statement batch through FillData
' into a DataSet. The other checks how a server error reaches the caller of FillData.
Imports System.Data.SqlClient
Imports Xunit
Imports mPosBack

' The program's database layer (clsSQLConn) against the SQL Server stand-in, through Mono's SqlClient.
' Each test works in a database of its own, made anew on each run.
Public Class SqlConnTests

    Private Const DBName As String = "mPosBackSqlConnTest"

    Private Shared Sub NewDatabase()
        ' The name is a parameter only in the sysdatabases lookup. DROP DATABASE and CREATE
        ' DATABASE take no variable for the name, so it is spliced into their text.
        Dim cmd As New SqlCommand(" IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name=@name) DROP DATABASE " & DBName & " ")
        cmd.Parameters.AddWithValue("@name", DBName)
        ' This connects to master, because a connection cannot drop the database it is using, and
        ' on a first run the database does not exist yet.
        Using oSC As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
            ' The drop runs first, because a database left by an earlier run would make CREATE
            ' DATABASE fail.
            oSC.ExecuteCommand(cmd)
            oSC.ExecString(" CREATE DATABASE " & DBName & " ")
        End Using
        ' This is set only once the database exists, before either test opens its connection with
        ' mdGetSQLConnectString.
        mdConst.gszDBName = DBName
    End Sub

    <Fact>
    Public Sub BatchWithVariablesAndTempTableGivesBothResultSets()
        NewDatabase()
        Using oSC As New clsSQLConn(mdConst.mdGetSQLConnectString())
            oSC.ExecString(" CREATE TABLE TItm(itmName nvarchar(20), itmQty int) ")
            For Each oItm In {New With {.szName = "Tea", .nQty = 3}, New With {.szName = "Rice", .nQty = 1}, New With {.szName = "Milk", .nQty = 5}}
                Dim cmd As New SqlCommand(" INSERT INTO TItm(itmName,itmQty) VALUES(@itmName,@itmQty) ")
                cmd.Parameters.AddWithValue("@itmName", oItm.szName)
                cmd.Parameters.AddWithValue("@itmQty", oItm.nQty)
                oSC.ExecuteCommand(cmd)
            Next

            ' The items above the smallest quantity, then their count and total.
            Dim ds As New DataSet
            ' Of the five statements, only the last two SELECTs return rows. DECLARE, SET and
            ' SELECT INTO give no result set, which is why exactly two tables are expected.
            Assert.True(oSC.FillData(" DECLARE @nMinQty int " & vbCrLf &
                                     " SET @nMinQty=(SELECT MIN(itmQty) FROM TItm) " & vbCrLf &
                                     " SELECT itmName, itmQty INTO #tmpItm FROM TItm WHERE itmQty>@nMinQty " & vbCrLf &
                                     " SELECT itmName, itmQty FROM #tmpItm ORDER BY itmQty " & vbCrLf &
                                     " SELECT COUNT(*) AS nCount, SUM(itmQty) AS nTotal, @nMinQty AS nMinQty FROM #tmpItm ", ds))

            Assert.Equal(2, ds.Tables.Count)
            ' MIN is 1 (Rice), so Tea 3 and Milk 5 pass the filter, ordered by quantity 3 then 5.
            Assert.Equal({"Tea", "Milk"}, ds.Tables(0).AsEnumerable().Select(Function(r) CStr(r("itmName"))))
            Assert.Equal({3, 5}, ds.Tables(0).AsEnumerable().Select(Function(r) CInt(r("itmQty"))))
            Assert.Equal(2, CInt(ds.Tables(1).Rows(0)("nCount")))
            ' The total is 3 + 5 = 8 over the two rows left in #tmpItm.
            Assert.Equal(8, CInt(ds.Tables(1).Rows(0)("nTotal")))
            Assert.Equal(1, CInt(ds.Tables(1).Rows(0)("nMinQty")))
        End Using
    End Sub

    <Fact>
    Public Sub SqlErrorArrivesAsSqlException()
        NewDatabase()
        Using oSC As New clsSQLConn(mdConst.mdGetSQLConnectString())
            ' Assert.Throws wants the exact type: FillData throws a plain Exception, not the
            ' SqlException itself.
            Dim ex As Exception = Assert.Throws(Of Exception)(Function() oSC.FillData(" SELECT * FROM TNoSuchTable ", New DataTable))
            ' The SqlException sits two wrappers deep, and IsType fails on any other type there.
            Dim sqlEx As SqlException = Assert.IsType(Of SqlException)(ex.InnerException.InnerException)
            Assert.Equal(208, sqlEx.Number)
            Assert.Contains("TNoSuchTable", sqlEx.Message)
        End Using
    End Sub

End Class
