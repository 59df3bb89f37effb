' Runs a SQL query against a new connection and fills a caller-supplied data object from it.
' mdSQLFillData opens the connection through mdSQLOpenConnection, wraps the SQL in a command and
' adapter, hands them to subSQLFillData, and releases all three through mdSQLCloseConnection
' whether the fill succeeds or throws. Each failure is rethrown wrapped in an exception that names
' the failing step.
Imports System.Data.SqlClient

Module mdSqlComm
    ''' <summary>
    ''' Creates the connection only while the reference is Nothing; ByRef hands the new object back
    ''' to the caller. A connection that is already open is returned without being opened again.
    ''' </summary>
    Private Function mdSQLOpenConnection(ByRef Conn As SqlClient.SqlConnection) As Boolean

        '== Conn Open==========
        If Conn Is Nothing Then
            Try
                Conn = New SqlClient.SqlConnection(mdConst.mdGetSQLConnectString)
            Catch ex As Exception
                Throw New Exception("mdSQLOpenConnection - Conn = New SqlConnection(mdGetSQLConnectString())", ex)
            End Try
        End If

        '== Conn State Check==========
        If Conn.State = ConnectionState.Open Then
            Return True
        End If

        'Open DB 
        Try
            Conn.Open()
        Catch ex As Exception
            Throw New Exception("mdSQLOpenConnection - Conn.Open()", ex)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Each reference is set to Nothing after disposal, so a second call on the same variables does
    ''' nothing.
    ''' </summary>
    Private Sub mdSQLCloseConnection(ByRef Conn As SqlClient.SqlConnection,
                                 ByRef Cmd As SqlClient.SqlCommand,
                                 ByRef Adapter As SqlClient.SqlDataAdapter)

        '== Close DB ==========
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

    ''' <summary>
    ''' DataFill goes straight to SqlDataAdapter.Fill, and srcTable, when given, names the table
    ''' mapping.
    ''' </summary>
    Public Function mdSQLFillData(ByVal SQL As String, ByVal DataFill As Object, Optional ByVal srcTable As String = Nothing) As Boolean

        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As SqlClient.SqlCommand = Nothing
        Dim Adapter As SqlClient.SqlDataAdapter = Nothing
        Dim bRes As Boolean = True

        '== DB Open ==========
        Try
            If mdSQLOpenConnection(Conn) = False Then
                bRes = False
                GoTo closeCnn
            End If
        Catch ex As Exception
            ' The Finally further down has not been reached yet, so the connection is released
            ' here.
            mdSQLCloseConnection(Conn, Cmd, Adapter)
            Throw New Exception("mdSQLFillData - SQL: " & SQL, ex)
        End Try

        '== Data Fill ==========
        If Adapter Is Nothing Then
            Adapter = New System.Data.SqlClient.SqlDataAdapter
        End If
        If Cmd Is Nothing Then
            Cmd = New SqlCommand(SQL, Conn)
        Else
            Cmd.CommandText = SQL
        End If

        Adapter.SelectCommand = Cmd

        Try
            subSQLFillData(Adapter, DataFill, srcTable)


        Catch ex As Exception
            bRes = False
            ' The message is built before the Finally clears Cmd, so the SQL text is still
            ' readable.
            Throw New Exception("mdSQLFillData - SQL: " & Cmd.CommandText, ex)
        Finally
            mdSQLCloseConnection(Conn, Cmd, Adapter)
        End Try

closeCnn:

        Return (bRes)

    End Function

    Private Sub subSQLFillData(ByRef Adapter As SqlDataAdapter, ByRef DataFill As Object, ByVal srcTable As String)

        Try
            If srcTable Is Nothing Then
                Adapter.Fill(DataFill)
            Else
                Adapter.Fill(DataFill, srcTable)
            End If
        Catch ex As Exception
            Throw New Exception("subSQLFillData - ", ex)
        Finally

        End Try

    End Sub

End Module
