' Sql opens a fresh connection for each call, binds each extra value by position and loads every
' row into a DataTable; SqlValue reads the first cell of that result.
Imports System.Data.SqlClient

' Helpers of the POS job tests: SQL on the test's database with values as parameters.
Public Module PosDialogs

    Public Function Sql(ByVal szSQL As String, ParamArray aVal() As Object) As DataTable
        Dim dt As New DataTable
        Using cn As New SqlConnection(mdConst.mdGetSQLConnectString())
            cn.Open()
            Using cmd As New SqlCommand(szSQL, cn)
                For i As Integer = 0 To aVal.Length - 1
                    ' Values bind by index, so the first value is @p0 and the second is @p1.
                    cmd.Parameters.AddWithValue("@p" & i, aVal(i))
                Next
                Using rd As SqlDataReader = cmd.ExecuteReader()
                    dt.Load(rd)
                End Using
            End Using
        End Using
        Return dt
    End Function

    Public Function SqlValue(ByVal szSQL As String, ParamArray aVal() As Object) As Object
        Dim dt As DataTable = Sql(szSQL, aVal)
        ' An empty result gives Nothing; a NULL first cell gives DBNull.Value.
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function

End Module
