' Runs SQL Server commands and queries through one connection, command and adapter kept in module
' fields. mdDBExecString, mdSQLFillData and mdSQLTransEndRet follow the same path: open the
' connection on demand, reuse or create the command with a timeout read from the registry, run it
' through a private helper that logs failures and returns False, then dispose all three fields so
' the next call builds fresh ones. mdSQLFillParam uses its own connection and bound parameters
' instead. mdSQLGetSQLCmd and mdSQLExecSQLCmd split building the shared command from running it,
' so parameters can be added in between. mdSQLTestConn only checks that the server answers, and
' mdSQLFillDataByCloud sends the query to a web service.
Imports System.Data.SqlClient
Imports mPosBack.clsCommon

Module mdSqlComm
#Region "Fields"
    ''' <summary>
    ''' Created lazily by mdSQLOpenConnection or mdSQLGetSQLCmd and reset to Nothing by
    ''' mdSQLCloseConnection, so each public call normally starts from a new connection.
    ''' </summary>
    Private Conn As SqlConnection
    Private Cmd As SqlCommand
    Private Adapter As SqlDataAdapter
#End Region

#Region "Procedures"
    Public Function mdGetSQLConn() As SqlConnection
        Return Conn
    End Function
    ''' <summary>
    ''' Either returns True or throws a wrapped exception after logging, so the False branches in
    ''' callers are reached only through that exception.
    ''' </summary>
    Private Function mdSQLOpenConnection() As Boolean
        Try
            If Conn Is Nothing Then Conn = New SqlConnection(mdConst.mdGetSQLConnectString)
            If Conn.State = ConnectionState.Open Then Return True

            Conn.Open()

            Return True
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & If(Cmd IsNot Nothing, Cmd.CommandText, ""))
            Throw New System.Exception("mdSQLOpenConnection", ex)
        End Try
    End Function
    ''' <summary>
    ''' Sets each field to Nothing after disposing it, so the Is Nothing checks in the next call
    ''' create new objects instead of touching disposed ones.
    ''' </summary>
    Private Sub mdSQLCloseConnection()
        ' close connection
        If Adapter IsNot Nothing Then
            Adapter.Dispose()
            Adapter = Nothing
        End If
        If Cmd IsNot Nothing Then
            Cmd.Dispose()
            Cmd = Nothing
        End If
        If Conn IsNot Nothing Then
            Conn.Close()
            Conn.Dispose()
            Conn = Nothing
        End If
    End Sub

    Public Function mdDBExecString(ByVal SQL As String) As Boolean
        Try
            If mdSQLOpenConnection() = False Then Return False

            If Cmd Is Nothing Then
                Cmd = New SqlCommand(SQL, Conn)
            Else
                Cmd.CommandText = SQL
            End If
            ' Read on every call from the registry value SQLExecTimeout, in seconds, falling back
            ' to "210" when it is absent.
            Cmd.CommandTimeout = mdUtil.mdVal(mdRegGetLocalMachineString("SQLExecTimeout", "210"))

            ' Errors during execution come back as False from the helper, while errors while
            ' opening are thrown wrapped, so callers must handle both outcomes.
            Dim bRet As Boolean = subDBExecString()
            mdSQLCloseConnection()

            Return bRet
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & SQL)
            Throw New System.Exception("mdDBExecString", ex)
        End Try
    End Function
    Private Function subDBExecString() As Boolean
        Dim row As Integer

        Try
            ' The affected-row count is not used; the result only reports whether execution raised
            ' an error.
            row = Cmd.ExecuteNonQuery()
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & Cmd.CommandText)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' DataFill is handed to Adapter.Fill as a DataSet or DataTable, and srcTableName picks the
    ''' overload that names the source table. Unlike mdDBExecString, an error here shows a message
    ''' box and returns False instead of throwing.
    ''' </summary>
    Public Function mdSQLFillData(ByVal SQL As String, _
                                  ByRef DataFill As Object, _
                                  Optional ByVal srcTableName As String = Nothing) As Boolean
        Try
            If mdSQLOpenConnection() = False Then Return False

            If Adapter Is Nothing Then Adapter = New SqlDataAdapter

            If Cmd Is Nothing Then
                Cmd = New SqlCommand(SQL, Conn)
            Else
                Cmd.CommandText = SQL
            End If
            Cmd.CommandTimeout = mdUtil.mdVal(mdRegGetLocalMachineString("SQLExecTimeout", "210"))
            Adapter.SelectCommand = Cmd

            Dim resBool As Boolean = subSQLFillData(DataFill, srcTableName)
            mdSQLCloseConnection()
            Return resBool
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & SQL)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs a batch whose values come as parameters: @p0, @p1, ... take prms(0), prms(1), ...
    ''' (Nothing is sent as NULL). Returns one table per result set; a failure is logged and thrown.
    ''' </summary>
    Public Function mdSQLFillParam(ByVal SQL As String, ByVal ParamArray prms() As Object) As DataSet
        Dim ds As New DataSet
        Try
            ' Fill opens and closes the connection itself, and Using disposes both objects on
            ' every path. For example, mdSQLFillParam("... WHERE a=@p0 AND b=@p1", 5, Nothing)
            ' binds @p0 to 5 and @p1 to DBNull.
            Using sqlConn As New SqlConnection(mdConst.mdGetSQLConnectString()), da As New SqlDataAdapter(SQL, sqlConn)
                For i As Integer = 0 To prms.Length - 1
                    da.SelectCommand.Parameters.AddWithValue("@p" & i, If(prms(i), DBNull.Value))
                Next
                da.Fill(ds)
            End Using
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & SQL)
            ' A bare Throw passes the original exception on with its stack trace.
            Throw
        End Try
        Return ds
    End Function
    Private Function subSQLFillData(ByRef DataFill As Object, _
                                    Optional ByVal srcTableName As String = Nothing) As Boolean
        Dim b As Boolean = True

        Try
            If srcTableName Is Nothing Then
                Adapter.Fill(DataFill)
            Else
                Adapter.Fill(DataFill, srcTableName)
            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & Cmd.CommandText)
            b = False
        End Try

        Return b
    End Function
#End Region

#Region "ssExecute return Scalar result"
    ''' <summary>
    ''' Keeps the first column of the last row read: rows 3 then 7 give 7, and a DBNull in the last
    ''' row gives Nothing. No rows, or a failed execution (already logged), also give Nothing.
    ''' </summary>
    Public Function mdSQLTransEndRet(ByRef SQL As String) As Object
        Dim resBool As Boolean
        Dim resObj As Object = Nothing
        Dim resValue As Object
        Dim reader As SqlDataReader = Nothing

        If mdSQLOpenConnection() = False Then Return Nothing

        If Cmd Is Nothing Then
            Cmd = New SqlCommand(SQL, Conn)
        Else
            Cmd.CommandText = SQL
        End If
        Cmd.CommandTimeout = mdUtil.mdVal(mdRegGetLocalMachineString("SQLExecTimeout", "210"))

        resBool = subSQLReader(reader)

        If resBool Then
            While reader.Read()
                If reader.IsDBNull(0) Then
                    resObj = Nothing
                Else
                    resValue = reader.GetValue(0)
                    resObj = resValue
                End If
            End While

            reader.Close()
        End If
        mdSQLCloseConnection()
        Return resObj
    End Function
    Private Function subSQLReader(ByRef Reader As SqlDataReader) As Boolean
        Try
            ' SequentialAccess needs columns to be read in order, which holds here because only
            ' column 0 is read.
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & Cmd.CommandText)
            Return False
        End Try

        Return True
    End Function
#End Region

#Region "Blob Image"
    ''' <summary>
    ''' Creates the connection without opening it and returns the shared command with its text and
    ''' timeout set. The caller can add parameters before passing it to mdSQLExecSQLCmd, which opens
    ''' the connection.
    ''' </summary>
    Public Function mdSQLGetSQLCmd(ByRef SQL As String) As SqlClient.SqlCommand
        If Conn Is Nothing Then
            Try
                Dim sqlConnectString As String = mdConst.mdGetSQLConnectString
                Conn = New SqlConnection(sqlConnectString)
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, , , "SQL: " & SQL)
                Throw New System.Exception("mdSQLGetSQLCmd", ex)
            End Try
        End If

        If Conn.State = ConnectionState.Open Then
        End If

        If Cmd Is Nothing Then
            Cmd = New SqlCommand(SQL, Conn)
        Else
            Cmd.CommandText = SQL
        End If
        Cmd.CommandTimeout = mdUtil.mdVal(mdRegGetLocalMachineString("SQLExecTimeout", "210"))
        Return Cmd
    End Function
    ''' <summary>
    ''' Opens the shared connection and runs the module's command. Finally disposes every field even
    ''' when execution throws, and the exception still reaches the caller.
    ''' </summary>
    Public Sub mdSQLExecSQLCmd(ByRef SQLCmd As SqlClient.SqlCommand)
        Try
            Conn.Open()

            Cmd.ExecuteNonQuery()
        Finally
            mdSQLCloseConnection()
        End Try
    End Sub
#End Region

#Region "Ping connection"
    ''' <summary>
    ''' nWaitSecond is a budget in seconds that drops by 5 per failed attempt, each followed by a
    ''' 5-second sleep. The default of 1 gives one attempt; 12 gives attempts at 12, 7 and 2. Each
    ''' attempt waits at most 1 second because of the added Connection Timeout.
    ''' </summary>
    Public Function mdSQLTestConn(Optional ByVal nWaitSecond As Integer = 1) As Boolean
        Dim resBool As Boolean = False

        ' test connect
        Dim conTest As SqlConnection = New SqlConnection(mdConst.mdGetSQLConnectString & "; Connection Timeout=1;")
        ' A budget of zero or less makes no attempt, so the result is False.
        While nWaitSecond > 0
            Dim sErrMsg As String = ""
            Try
                conTest.Open()
            Catch ex As Exception
                sErrMsg = ex.Message
            End Try

            If sErrMsg = "" Then
                resBool = True
                Exit While
            End If

            System.Threading.Thread.Sleep(1000 * 5)
            nWaitSecond -= 5
        End While

        If resBool = False Then
            conTest.Dispose()
            GoTo GiveUp
        End If


        Dim cmdTest As SqlCommand
        cmdTest = New SqlCommand("Select 1", conTest)
        Dim outResult As Integer
        Try
            ' The scalar comes back as Object and is converted to Integer implicitly.
            outResult = cmdTest.ExecuteScalar()

        Catch ex As Exception
            conTest.Close()
            cmdTest.Dispose()
            conTest.Dispose()
            GoTo GiveUp
        End Try

        cmdTest.Dispose()
        conTest.Close()
        conTest.Dispose()

        ' Any answer other than 1 counts as an unreachable server.
        If outResult <> 1 Then GoTo GiveUp

        Return True
GiveUp:
        Return False
    End Function
#End Region

#Region "mdSQLFillDataByCloud"
    ''' <summary>
    ''' Sends the query with the company code to the HQ web service. A DataTable receives rows
    ''' merged from a schema clone filled by the service. A DataSet must be empty and is replaced by
    ''' the one received. Service errors are logged and thrown, and the function returns True
    ''' whenever it returns.
    ''' </summary>
    Public Function mdSQLFillDataByCloud(ByVal SQL As String, _
                                         ByRef DataFill As Object, _
                                         Optional ByVal srcTableName As String = Nothing) As Boolean
        Dim res As Boolean = False

        Dim CompCode As String = ""
        ' Without a company code no request is made and an exception is thrown.
        If clsCommon.GetCompanyCode(CompCode) = False Then
            Throw New System.Exception("GetCompanyCode: Fail")
        End If

        Dim HQWebSvc As WebSvcHQ.Service1
        HQWebSvc = New WebSvcHQ.Service1
        HQWebSvc.Url = mdConst.mdGetHQWebSvcURL("")

        Dim sAPIServerErrMsg As String = ""
        Try
            If TypeName(DataFill) = "DataTable" Then
                Dim dtData As DataTable = New DataTable
                ' Clone copies the caller's schema only, not its rows, so the service fills an
                ' empty table of the same shape.
                dtData = DataFill.Clone
                dtData.TableName = "tmp"

                res = HQWebSvc.SQLFillData("0", CompCode, SQL, WebSvcHQ.enumSQLType.FillDataTable, Nothing, dtData, sAPIServerErrMsg)

                ' Merge adds the received rows to the caller's table and updates rows whose
                ' primary key already exists, if a key is defined.
                DataFill.Merge(dtData)
            ElseIf TypeName(DataFill) = "DataSet" Then
                Dim dsData As DataSet = New DataSet
                res = HQWebSvc.SQLFillData("0", CompCode, SQL, WebSvcHQ.enumSQLType.FillDataSet, dsData, Nothing, sAPIServerErrMsg)
                ' A DataSet that already has tables is rejected, because the assignment below
                ' would replace it rather than combine the results.
                If DataFill.Tables.Count > 0 Then
                    clsCommon.LogException("mdSQLFillDataByCloud DataSet have record - SQL: " & SQL, Nothing)
                    Throw New System.Exception("mdSQLFillDataByCloud DataSet have record - SQL: " & SQL)
                Else
                    DataFill = dsData
                End If
            End If

            ' This check runs after the merge or assignment, so DataFill may already hold data
            ' when the service's error is thrown.
            If sAPIServerErrMsg <> "" Then
                clsCommon.LogException("WebService mdSQLFillData Error: " & sAPIServerErrMsg, Nothing)
                Throw New System.Exception(sAPIServerErrMsg)
            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, , , "SQL: " & SQL)
            Throw ex
        End Try

        Return True
    End Function
#End Region
End Module
