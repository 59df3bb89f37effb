' Runs one-shot SQL Server commands from a stored connection string. Each public call opens a
' connection through OpenConnection, builds or takes a command and applies the command timeout.
' After running it, CloseConnection disposes the adapter, command and connection, so no connection
' stays open between calls. Failures are logged with the SQL text where available and rethrown
' wrapped in an Exception named after the method. IsConnOK is a separate probe with its own short
' timeout.
Imports System.Data.SqlClient

Public Class clsSQLConn : Implements IDisposable

    Private disposed As Boolean = False
    Private _Conn As SqlConnection
    Private _Cmd As SqlCommand
    Private Adapter As SqlDataAdapter
    Private _szSQLConn As String
    ''' <summary>
    ''' A value of 0 keeps the connection string's own timeout. Any other value is appended as
    ''' Connection Timeout, in seconds.
    ''' </summary>
    Public _nConnTimeOut As Integer = 0
    ''' <summary>
    ''' Default command timeout in seconds. When the registry value SQLExecTimeout is present it
    ''' replaces this, and the new value stays for later calls on the same instance.
    ''' </summary>
    Public _nCmdTimeOut As Integer = 210

    Public Sub New(ByVal szSQLConn As String)
        _szSQLConn = szSQLConn
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Closes only when not yet disposed and disposing is True. The flag is set on every call, so a
    ''' later call does nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                CloseConnection()
            End If
        End If
        Me.disposed = True
    End Sub

    ''' <summary>
    ''' Returns False only when the SqlConnection can't be constructed, for example from a malformed
    ''' string. A failed Open is thrown wrapped as SQLOpenConnection, and an already open connection
    ''' is reused.
    ''' </summary>
    Private Function OpenConnection() As Boolean
        Try
            If _Conn Is Nothing Then
                Try
                    If _nConnTimeOut = 0 Then
                        _Conn = New SqlConnection(_szSQLConn)
                    Else
                        _Conn = New SqlConnection(_szSQLConn + "; Connection Timeout=" & CStr(_nConnTimeOut) & ";")
                    End If

                Catch ex As Exception
                    Return False
                End Try
            End If

            If _Conn.State = ConnectionState.Open Then
                Return True
            End If

            _Conn.Open()
            Return True
        Catch ex As Exception
            Throw New Exception("SQLOpenConnection", ex)
        End Try

    End Function

    ''' <summary>
    ''' Disposes the adapter, then the command, then the connection, clearing each field so the next
    ''' call starts with new objects.
    ''' </summary>
    Private Sub CloseConnection()
        If Adapter IsNot Nothing Then
            Adapter.Dispose()
            Adapter = Nothing
        End If
        If _Cmd IsNot Nothing Then
            _Cmd.Dispose()
            _Cmd = Nothing
        End If
        If _Conn IsNot Nothing Then
            _Conn.Close()
            _Conn.Dispose()
            _Conn = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The caller's command is stored in _Cmd, so CloseConnection disposes it when this returns or
    ''' fails. It should not be reused afterward.
    ''' </summary>
    Public Function ExecuteCommand(ByRef SQLCmd As SqlCommand) As Boolean
        Try
            If OpenConnection() = False Then
                Return False
            End If

            _Cmd = SQLCmd
            _Cmd.Connection = _Conn

            ' The first read uses a "-1" default only to tell whether the value exists. Only then
            ' is it read again and converted, so a stored "300" sets a 300-second timeout.
            If mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "-1") <> "-1" Then
                _nCmdTimeOut = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "210"))
            End If
            If _nCmdTimeOut <> _Cmd.CommandTimeout Then
                _Cmd.CommandTimeout = _nCmdTimeOut
            End If

            _Cmd.ExecuteNonQuery()
            CloseConnection()
            Return True
        Catch ex As Exception
            CloseConnection()
            Throw New Exception("ExecuteCommand", ex)
        End Try

    End Function

    ''' <summary>
    ''' Because every call ends in CloseConnection, _Cmd is normally Nothing here and a new command
    ''' is bound to the fresh connection. The Else branch only replaces the text.
    ''' </summary>
    Public Function ExecString(ByVal SQL As String) As Boolean
        Try
            If OpenConnection() = False Then
                Return False
            End If
            If _Cmd Is Nothing Then
                _Cmd = New SqlCommand(SQL, _Conn)
            Else
                _Cmd.CommandText = SQL
            End If

            If mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "-1") <> "-1" Then
                _nCmdTimeOut = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "210"))
            End If
            If _nCmdTimeOut <> _Cmd.CommandTimeout Then
                _Cmd.CommandTimeout = _nCmdTimeOut
            End If

            subExecString()
            CloseConnection()
            Return True
        Catch ex As Exception
            CloseConnection()
            Throw New Exception("ExecString", ex)
        End Try

    End Function
    ''' <summary>
    ''' The affected row count is discarded. A failure is logged with its SQL and wrapped here, then
    ''' wrapped again by ExecString.
    ''' </summary>
    Private Function subExecString() As Boolean
        Dim datCmd As Integer

        Try

            datCmd = _Cmd.ExecuteNonQuery()
        Catch ex As Exception
            clsCommon.LogException("SQL: " & _Cmd.CommandText, ex)
            Throw New Exception("subExecString", ex)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' DataFill goes late-bound to SqlDataAdapter.Fill, so it must be a type Fill accepts, such as
    ''' a DataSet or DataTable. srcTable names the table to fill. Returns False only when
    ''' OpenConnection does.
    ''' </summary>
    Public Function FillData(ByVal SQL As String, ByVal DataFill As Object, Optional ByVal srcTable As String = Nothing) As Boolean

        Try
            If OpenConnection() = False Then
                Return False
            End If

            If Adapter Is Nothing Then
                Adapter = New SqlDataAdapter
            End If

            If _Cmd Is Nothing Then
                _Cmd = New SqlCommand(SQL, _Conn)
            Else
                _Cmd.CommandText = SQL
            End If
            Adapter.SelectCommand = _Cmd

            If mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "-1") <> "-1" Then
                _nCmdTimeOut = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "210"))
            End If
            If _nCmdTimeOut <> _Cmd.CommandTimeout Then
                _Cmd.CommandTimeout = _nCmdTimeOut
            End If

            Dim bRetval As Boolean = subFillData(DataFill, srcTable)
            CloseConnection()
            Return bRetval
        Catch ex As Exception
            ' A failure inside subFillData logs the SQL there and again here.
            If _Cmd IsNot Nothing Then
                clsCommon.LogException("SQL: " & _Cmd.CommandText, ex)
            End If
            CloseConnection()
            Throw New Exception("FillData", ex)
        End Try
    End Function
    Private Function subFillData(ByRef DataFill As Object, ByVal srcTable As String) As Boolean

        Dim bRetval As Boolean = True

        Try
            If srcTable Is Nothing Then
                Adapter.Fill(DataFill)
            Else
                Adapter.Fill(DataFill, srcTable)
            End If
        Catch ex As Exception
            clsCommon.LogException("SQL: " & _Cmd.CommandText, ex)
            Throw New Exception("FillData", ex)
        End Try

        Return bRetval
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, or the Boolean False when the connection object
    ''' can't be created.
    ''' </summary>
    Public Function ExecuteScalar(ByVal SQL As String) As Object
        Try
            If OpenConnection() = False Then
                Return False
            End If

            If _Cmd Is Nothing Then
                _Cmd = New SqlCommand(SQL, _Conn)
            Else
                _Cmd.CommandText = SQL
            End If

            If mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "-1") <> "-1" Then
                _nCmdTimeOut = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("SQLExecTimeout", "210"))
            End If
            If _nCmdTimeOut <> _Cmd.CommandTimeout Then
                _Cmd.CommandTimeout = _nCmdTimeOut
            End If
            ExecuteScalar = _Cmd.ExecuteScalar

            CloseConnection()

            Return ExecuteScalar
        Catch ex As Exception
            If _Cmd IsNot Nothing Then
                clsCommon.LogException("SQL: " & _Cmd.CommandText, ex)
            End If
            CloseConnection()
            Throw New Exception("ExecuteScalar", ex)
        End Try

    End Function

    ''' <summary>
    ''' Replaces any current connection with one using a 10-second timeout, or 60 seconds when
    ''' bIsInternet is True, ignoring _nConnTimeOut. It returns True only when Open succeeds and
    ''' "Select 1" yields 1. Open errors are swallowed.
    ''' </summary>
    Public Function IsConnOK(Optional ByVal bIsInternet As Boolean = False) As Boolean
        Dim nRetLog As Integer = 0
        Dim szErr As String = ""

        IsConnOK = False
        CloseConnection()
        If bIsInternet = True Then
            _Conn = New SqlConnection(_szSQLConn + "; Connection Timeout=60;")
        Else
            _Conn = New SqlConnection(_szSQLConn + "; Connection Timeout=10;")
        End If

        Try
            _Conn.Open()
        Catch ex As Exception
            szErr = ex.Message
        End Try


        If szErr = "" Then
            IsConnOK = True
        End If

        If Not IsConnOK Then
            Return IsConnOK
        End If

        _Cmd = New SqlCommand("Select 1", _Conn)
        Try
            ' If the query fails, nRetLog stays 0 so the final check returns False, and Finally
            ' closes the connection either way.
            nRetLog = _Cmd.ExecuteScalar
        Catch ex As Exception
            IsConnOK = False
        Finally
            CloseConnection()

        End Try

        If nRetLog = 1 Then
            Return True
        Else
            Return False
        End If

    End Function


End Class
