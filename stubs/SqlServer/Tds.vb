' Stand-in for Microsoft SQL Server (see Program.vb): its network side, the TDS 7.4 protocol as the
' SqlClient of Mono and .NET speaks it: PRELOGIN (no TLS), LOGIN7, SQL batches, sp_executesql RPCs,
' transaction-manager requests, attention and the connection-pool reset; and the tokens of the replies.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports Npgsql

''' <summary>A little-endian byte buffer with the TDS string forms.</summary>
Public Class TdsBuffer
    Public ReadOnly Data As New MemoryStream

    Public Sub B(x As Integer)
        Data.WriteByte(CByte(x And &HFF))
    End Sub
    Public Sub U16(x As Integer)
        B(x) : B(x >> 8)
    End Sub
    Public Sub I32(x As Integer)
        Data.Write(BitConverter.GetBytes(x), 0, 4)
    End Sub
    Public Sub I64(x As Long)
        Data.Write(BitConverter.GetBytes(x), 0, 8)
    End Sub
    Public Sub Bytes(b As Byte())
        Data.Write(b, 0, b.Length)
    End Sub
    ''' <summary>B_VARCHAR: a one-byte count of characters, then UCS-2.</summary>
    Public Sub BStr(s As String)
        s = If(s, "")
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>US_VARCHAR: a two-byte count of characters, then UCS-2.</summary>
    Public Sub UsStr(s As String)
        s = If(s, "")
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Function ToArray() As Byte()
        Return Data.ToArray()
    End Function
End Class

''' <summary>Writes reply tokens and sends them in packets of the negotiated size.</summary>
Public Class TdsWriter
    Public Const DoneMore As Integer = 1, DoneError As Integer = 2, DoneInXact As Integer = 4, DoneCount As Integer = &H10, DoneAttn As Integer = &H20
    Private ReadOnly _stream As Stream
    Private _buf As New TdsBuffer
    Public PacketSize As Integer = 4096
    Private _packetId As Integer = 1
    Public ServerName As String = Environment.MachineName

    Public Sub New(stream As Stream)
        _stream = stream
    End Sub

    Private Sub Token(id As Integer, body As TdsBuffer)
        _buf.B(id) : _buf.U16(CInt(body.Data.Length)) : _buf.Bytes(body.ToArray())
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim t As New TdsBuffer
        t.B(type) : t.BStr(newValue) : t.BStr(oldValue)
        Token(&HE3, t)
    End Sub
    Public Sub EnvChangeBytes(type As Integer, newValue As Byte(), oldValue As Byte())
        Dim t As New TdsBuffer
        t.B(type) : t.B(newValue.Length) : t.Bytes(newValue) : t.B(oldValue.Length) : t.Bytes(oldValue)
        Token(&HE3, t)
    End Sub
    Public Sub EnvDatabase(newDb As String, oldDb As String)
        EnvChange(1, newDb, oldDb)
    End Sub

    Private Sub Message(id As Integer, number As Integer, severity As Integer, text As String, line As Integer)
        Dim t As New TdsBuffer
        t.I32(number) : t.B(1) : t.B(severity) : t.UsStr(text) : t.BStr(ServerName) : t.BStr("") : t.I32(Math.Max(line, 1))
        Token(id, t)
    End Sub
    Public Sub SendError(number As Integer, severity As Integer, text As String, line As Integer)
        Message(&HAA, number, severity, text, line)
    End Sub
    Public Sub SendInfo(number As Integer, text As String, line As Integer)
        Message(&HAB, number, 0, text, line)
    End Sub

    Public Sub Done(status As Integer, curCmd As Integer, count As Long, inProc As Boolean)
        _buf.B(If(inProc, &HFF, &HFD)) : _buf.U16(status) : _buf.U16(curCmd) : _buf.I64(count)
        Flush(False)
    End Sub
    Public Sub DoneProc(status As Integer)
        _buf.B(&HFE) : _buf.U16(status) : _buf.U16(&HE0) : _buf.I64(0)
    End Sub
    Public Sub ReturnStatus(value As Integer)
        _buf.B(&H79) : _buf.I32(value)
    End Sub

    Public Sub LoginAck()
        Dim t As New TdsBuffer
        ' The acknowledgement always carries the same fixed TDS version and server version bytes,
        ' whatever the client's LOGIN7 asked for. SQL Server answers with the TDS version it
        ' agrees on with that client.
        t.B(1) : t.Bytes({&H74, 0, 0, 4}) : t.BStr("Microsoft SQL Server") : t.Bytes({15, 0, 7, &HD0})
        Token(&HAD, t)
    End Sub

    Public Sub Raw(b As Byte())
        _buf.Bytes(b)
    End Sub

    ''' <summary>Sends what is buffered: whole packets only, or everything with end-of-message.</summary>
    Public Sub Flush(final As Boolean)
        Dim data = _buf.ToArray()
        Dim payload = PacketSize - 8
        Dim pos = 0
        While data.Length - pos > payload OrElse (final AndAlso pos < data.Length) OrElse (final AndAlso data.Length = 0 AndAlso pos = 0)
            Dim n = Math.Min(payload, data.Length - pos)
            Dim last = final AndAlso pos + n >= data.Length
            ' The packet header's two SPID bytes are always sent as zero in this stub, unlike SQL
            ' Server, which puts the session's SPID there.
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 0, CByte(_packetId And &HFF), 0}
            _packetId += 1
            _stream.Write(header, 0, 8)
            _stream.Write(data, pos, n)
            pos += n
            If last Then Exit While
        End While
        _buf.Data.SetLength(0)
        If pos < data.Length Then _buf.Bytes(data.Skip(pos).ToArray())
        If final Then _stream.Flush() : _packetId = 1
    End Sub

    '--- result sets -----------------------------------------------------------------------------------

    Private Class Wire
        Public Code As Integer
        Public Len As Integer
        Public Prec As Integer
        Public Scale As Integer
        Public IsMax As Boolean
    End Class

    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private Shared Function Choose(t As SqlType, rows As List(Of Object()), i As Integer) As Wire
        Select Case t.Kind
            Case TKind.Int : Return New Wire With {.Code = &H26, .Len = 4}
            Case TKind.BigInt : Return New Wire With {.Code = &H26, .Len = 8}
            Case TKind.SmallInt : Return New Wire With {.Code = &H26, .Len = 2}
            Case TKind.TinyInt : Return New Wire With {.Code = &H26, .Len = 1}
            Case TKind.Bit : Return New Wire With {.Code = &H68, .Len = 1}
            Case TKind.Float : Return New Wire With {.Code = &H6D, .Len = 8}
            Case TKind.Real : Return New Wire With {.Code = &H6D, .Len = 4}
            Case TKind.Money : Return New Wire With {.Code = &H6E, .Len = 8}
            ' SMALLMONEY goes out as 8-byte MONEYN in this stub; SQL Server sends SMALLMONEY
            ' columns with length 4.
            Case TKind.SmallMoney : Return New Wire With {.Code = &H6E, .Len = 8}
            ' DATETIME2 and SMALLDATETIME columns are described and sent as 8-byte DATETIMEN, so a
            ' client sees the DATETIME type and its rounding of fractional seconds. SQL Server
            ' sends DATETIME2N with the column's scale, and SMALLDATETIME with length 4.
            Case TKind.DateTime, TKind.SmallDateTime, TKind.DateTime2 : Return New Wire With {.Code = &H6F, .Len = 8}
            Case TKind.Date : Return New Wire With {.Code = &H28}
            Case TKind.Time : Return New Wire With {.Code = &H29, .Scale = 7}
            Case TKind.Guid : Return New Wire With {.Code = &H24, .Len = 16}
            Case TKind.RowVersion : Return New Wire With {.Code = &HAD, .Len = 8}
            Case TKind.Decimal
                Dim p = t.Precision, s = t.Scale
                If p <= 0 OrElse s < 0 Then
                    Dim intDigits = 1
                    s = 0
                    For Each r In rows
                        If TypeOf r(i) Is Decimal Then
                            Dim d = DirectCast(r(i), Decimal)
                            s = Math.Max(s, (Decimal.GetBits(d)(3) >> 16) And &HFF)
                            intDigits = Math.Max(intDigits, Math.Truncate(Math.Abs(d)).ToString().Length)
                        End If
                    Next
                    p = Math.Min(38, intDigits + s)
                    s = Math.Min(s, p)
                End If
                Return New Wire With {.Code = &H6A, .Len = 17, .Prec = p, .Scale = s}
            Case TKind.VarBinary, TKind.Binary, TKind.Image
                Dim isMax = rows.Any(Function(r) TypeOf r(i) Is Byte() AndAlso DirectCast(r(i), Byte()).Length > 8000)
                Return New Wire With {.Code = &HA5, .Len = If(isMax, &HFFFF, 8000), .IsMax = isMax}
            ' Every other kind, character types included, goes out as NVARCHAR with one fixed
            ' collation. SQL Server keeps VARCHAR, CHAR, NCHAR and each column's own collation.
            Case Else
                Dim isMax = rows.Any(Function(r) r(i) IsNot Nothing AndAlso SqlType.ToText(r(i)).Length > 4000)
                Return New Wire With {.Code = &HE7, .Len = If(isMax, &HFFFF, 8000), .IsMax = isMax}
        End Select
    End Function

    ''' <summary>COLMETADATA and the ROWs; a value that cannot be sent raises an error before anything is written.</summary>
    Public Sub ResultSet(cols As List(Of OutColumn), rows As List(Of Object()))
        Dim wires = cols.Select(Function(c, i) Choose(c.Type, rows, i)).ToList()
        Dim main = _buf
        _buf = New TdsBuffer
        Try
            Tokens(cols, rows, wires)
        Catch ex As SqlError
            _buf = main
            Throw
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            _buf = main
            Throw New SqlError(245, "Conversion failed when sending a result value: " & ex.Message)
        End Try
        Dim body = _buf.ToArray()
        _buf = main
        _buf.Bytes(body)
        Flush(False)
    End Sub

    Private Sub Tokens(cols As List(Of OutColumn), rows As List(Of Object()), wires As List(Of Wire))
        _buf.B(&H81) : _buf.U16(cols.Count)
        For i = 0 To cols.Count - 1
            Dim w = wires(i)
            _buf.I32(If(w.Code = &HAD, &H50, 0)) : _buf.U16(1 Or 8)
            _buf.B(w.Code)
            Select Case w.Code
                Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : _buf.B(w.Len)
                Case &H6A : _buf.B(w.Len) : _buf.B(w.Prec) : _buf.B(w.Scale)
                Case &H29 : _buf.B(w.Scale)
                Case &H28
                Case &HE7 : _buf.U16(w.Len) : _buf.Bytes(Collation)
                Case &HA5, &HAD : _buf.U16(w.Len)
            End Select
            _buf.BStr(cols(i).Name)
        Next
        For Each r In rows
            _buf.B(&HD1)
            For i = 0 To cols.Count - 1
                Value(wires(i), r(i))
            Next
        Next
    End Sub

    Private Shared ReadOnly Base1900 As New Date(1900, 1, 1)

    Private Sub Value(w As Wire, v As Object)
        If TypeOf v Is DBNull Then v = Nothing
        Select Case w.Code
            Case &H26
                If v Is Nothing Then _buf.B(0) : Return
                Dim n = If(TypeOf v Is Boolean, If(CBool(v), 1L, 0L), If(TypeOf v Is Byte(), SqlType.BytesToLong(DirectCast(v, Byte())), Convert.ToInt64(v)))
                _buf.B(w.Len)
                Select Case w.Len
                    Case 1 : _buf.B(CInt(n))
                    Case 2 : _buf.U16(CInt(n))
                    Case 4 : _buf.I32(CInt(n))
                    Case Else : _buf.I64(n)
                End Select
            Case &H68
                If v Is Nothing Then _buf.B(0) : Return
                _buf.B(1) : _buf.B(If(If(TypeOf v Is Boolean, CBool(v), Convert.ToDecimal(v) <> 0), 1, 0))
            Case &H6D
                If v Is Nothing Then _buf.B(0) : Return
                _buf.B(w.Len)
                If w.Len = 4 Then _buf.Bytes(BitConverter.GetBytes(Convert.ToSingle(v))) Else _buf.Bytes(BitConverter.GetBytes(Convert.ToDouble(v)))
            Case &H6E
                If v Is Nothing Then _buf.B(0) : Return
                Dim m = CLng(Math.Round(Convert.ToDecimal(v) * 10000D))
                _buf.B(8) : _buf.I32(CInt(m >> 32)) : _buf.I32(CInt((m << 32) >> 32)) ' the low half, as the signed int that holds its bits
            Case &H6A
                If v Is Nothing Then _buf.B(0) : Return
                Dim d = Math.Round(Convert.ToDecimal(v), w.Scale, MidpointRounding.AwayFromZero)
                Dim scaled = BigInteger.Parse(Math.Abs(d).ToString("F" & w.Scale, Globalization.CultureInfo.InvariantCulture).Replace(".", ""))
                Dim mag = scaled.ToByteArray()
                _buf.B(17) : _buf.B(If(d < 0, 0, 1))
                Dim b16(15) As Byte
                Array.Copy(mag, b16, Math.Min(mag.Length, 16))
                _buf.Bytes(b16)
            Case &H6F
                If v Is Nothing Then _buf.B(0) : Return
                Dim d = ToDate(v)
                Dim days = CInt(Math.Floor((d.Date - Base1900).TotalDays))
                Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks / 10000D * 0.3D))
                If ticks >= 25920000 Then days += 1 : ticks = 0
                _buf.B(8) : _buf.I32(days) : _buf.I32(CInt(ticks))
            Case &H28
                If v Is Nothing Then _buf.B(0) : Return
                Dim days = CInt((ToDate(v).Date - Date.MinValue).TotalDays)
                _buf.B(3) : _buf.B(days) : _buf.B(days >> 8) : _buf.B(days >> 16)
            Case &H29
                If v Is Nothing Then _buf.B(0) : Return
                Dim t = If(TypeOf v Is TimeSpan, DirectCast(v, TimeSpan), ToDate(v).TimeOfDay)
                Dim b = BitConverter.GetBytes(t.Ticks)
                _buf.B(5) : _buf.Data.Write(b, 0, 5)
            Case &H24
                If v Is Nothing Then _buf.B(0) : Return
                _buf.B(16) : _buf.Bytes(If(TypeOf v Is Guid, DirectCast(v, Guid), Guid.Parse(v.ToString())).ToByteArray())
            Case &HAD
                If v Is Nothing Then _buf.U16(&HFFFF) : Return
                Dim b = If(TypeOf v Is Byte(), DirectCast(v, Byte()), SqlType.LongToBytes(Convert.ToInt64(v)))
                _buf.U16(b.Length) : _buf.Bytes(b)
            Case &HA5, &HE7
                Dim b As Byte() = Nothing
                If v IsNot Nothing Then b = If(w.Code = &HE7, Encoding.Unicode.GetBytes(SqlType.ToText(v)),
                                             If(TypeOf v Is Byte(), DirectCast(v, Byte()), Encoding.UTF8.GetBytes(SqlType.ToText(v))))
                If Not w.IsMax Then
                    If b Is Nothing Then _buf.U16(&HFFFF) Else _buf.U16(b.Length) : _buf.Bytes(b)
                ElseIf b Is Nothing Then
                    _buf.I64(-1)
                Else
                    _buf.I64(b.Length)
                    If b.Length > 0 Then _buf.I32(b.Length) : _buf.Bytes(b)
                    _buf.I32(0)
                End If
        End Select
    End Sub

    Private Shared Function ToDate(v As Object) As Date
        If TypeOf v Is Date Then Return DirectCast(v, Date)
        If TypeOf v Is DateOnly Then Return DirectCast(v, DateOnly).ToDateTime(TimeOnly.MinValue)
        If TypeOf v Is DateTimeOffset Then Return DirectCast(v, DateTimeOffset).DateTime
        Return DirectCast(New SqlType(TKind.DateTime).Convert(v), Date)
    End Function
End Class

''' <summary>One client connection: reads requests (a reader thread watches for attention) and runs them in its session.</summary>
Public Class TdsConnection
    Private Shared _nextSpid As Integer = 50
    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private ReadOnly _out As TdsWriter
    Private ReadOnly _queue As New BlockingCollection(Of Request)
    Private _session As Session
    Private _tranId As Long
    ''' <summary>Attentions already acknowledged in the reply of the batch they stopped.</summary>
    Private _acked As Integer
    ''' <summary>Set when the client has closed the connection.</summary>
    Private _closed As Boolean

    Private Class Request
        Public Type As Integer
        Public Status As Integer
        Public Data As Byte()
    End Class

    Public Sub New(client As TcpClient)
        _client = client
        _client.NoDelay = True
        _stream = client.GetStream()
        _out = New TdsWriter(_stream)
    End Sub

    Private Function ReadRequest() As Request
        Dim header(7) As Byte
        Dim body As New MemoryStream
        Dim req As Request = Nothing
        Do
            If Not ReadExactly(header, 8) Then Return Nothing
            Dim len = (CInt(header(2)) << 8) Or header(3)
            Dim chunk(len - 9) As Byte
            If len > 8 AndAlso Not ReadExactly(chunk, len - 8) Then Return Nothing
            If req Is Nothing Then req = New Request With {.Type = header(0), .Status = header(1)}
            body.Write(chunk, 0, len - 8)
        Loop Until (header(1) And 1) <> 0
        req.Data = body.ToArray()
        Return req
    End Function

    Private Function ReadExactly(buf As Byte(), n As Integer) As Boolean
        Dim pos = 0
        While pos < n
            Dim k = _stream.Read(buf, pos, n - pos)
            If k <= 0 Then Return False
            pos += k
        End While
        Return True
    End Function

    Private Sub ReaderLoop()
        Try
            Do
                Dim r = ReadRequest()
                If r Is Nothing Then Exit Do
                If r.Type = 6 Then _session?.Cancel()
                _queue.Add(r)
            Loop
        Catch ex As Exception
        End Try
        ' a client gone (closed, or given up after a timeout) ends the work begun for it, as in SQL Server
        _closed = True
        _session?.Cancel()
        _queue.CompleteAdding()
    End Sub

    Public Sub Serve()
        Dim conn As NpgsqlConnection = Nothing
        Try
            Dim pre = ReadRequest()
            If pre Is Nothing OrElse pre.Type <> &H12 Then Return
            PreLogin()
            Dim login = ReadRequest()
            If login Is Nothing OrElse login.Type <> &H10 Then Return
            conn = Program.DataSource.OpenConnection()
            If Not LoginSession(login.Data, conn) Then Return
            Dim reader As New Threading.Thread(AddressOf ReaderLoop) With {.IsBackground = True}
            reader.Start()
            For Each r In _queue.GetConsumingEnumerable()
                If _closed Then Exit For
                Try
                    If (r.Status And &H8) <> 0 AndAlso r.Type <> 6 Then _session.Reset()
                    Select Case r.Type
                        Case 1 : SqlBatch(r.Data)
                        Case 3 : Rpc(r.Data)
                        Case &HE : TransactionManager(r.Data)
                        Case 6
                            If _acked > 0 Then
                                _acked -= 1
                            Else
                                _out.Done(TdsWriter.DoneAttn, 0, 0, False) : _out.Flush(True)
                            End If
                    End Select
                Catch ex As Exception When TypeOf ex IsNot IOException AndAlso TypeOf ex IsNot SocketException
                    Console.Error.WriteLine($"spid {_session.SpId}: {ex}")
                    _out.SendError(50000, 16, "SQL Server stand-in: " & ex.Message, 1)
                    _out.Done(TdsWriter.DoneError, 0, 0, False)
                    _out.Flush(True)
                End Try
            Next
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            conn?.Dispose()
            _client.Close()
        End Try
    End Sub

    Private Sub PreLogin()
        Dim opts = New List(Of (Integer, Byte())) From {
            (0, New Byte() {15, 0, 7, &HD0, 0, 0}), (1, New Byte() {2}), (2, New Byte() {0}), (3, New Byte() {0, 0, 0, 0}), (4, New Byte() {0})}
        Dim t As New TdsBuffer
        Dim offset = opts.Count * 5 + 1
        For Each o In opts
            t.B(o.Item1) : t.B(offset >> 8) : t.B(offset) : t.B(0) : t.B(o.Item2.Length)
            offset += o.Item2.Length
        Next
        t.B(&HFF)
        For Each o In opts
            t.Bytes(o.Item2)
        Next
        _out.Raw(t.ToArray())
        _out.Flush(True)
    End Sub

    Private Shared Function LoginString(d As Byte(), at As Integer) As String
        Dim off = BitConverter.ToUInt16(d, at), len = BitConverter.ToUInt16(d, at + 2)
        Return Encoding.Unicode.GetString(d, off, len * 2)
    End Function

    Private Function LoginSession(d As Byte(), conn As NpgsqlConnection) As Boolean
        Dim packetSize = BitConverter.ToInt32(d, 8)
        Dim spid = Threading.Interlocked.Increment(_nextSpid)
        ' The LOGIN7 password is never read, so any user name and password is accepted. Login
        ' fails only when the database cannot be opened, whereas SQL Server checks the
        ' credentials.
        _session = New Session(conn, _out, spid) With {.HostName = LoginString(d, 36), .UserName = LoginString(d, 40), .AppName = LoginString(d, 48)}
        Dim db = LoginString(d, 68)
        If db = "" Then db = "master"
        Try
            _session.UseDatabase(db)
        Catch ex As SqlError
            _out.SendError(4060, 11, $"Cannot open database ""{db}"" requested by the login. The login failed.", 1)
            _out.SendError(18456, 14, $"Login failed for user '{_session.UserName}'.", 1)
            _out.Done(TdsWriter.DoneError, 0, 0, False)
            _out.Flush(True)
            Return False
        End Try
        _session.LoginDb = _session.Db
        _out.EnvDatabase(_session.Db, "master")
        _out.EnvChangeBytes(7, New Byte() {&H9, &H4, &HD0, &H0, &H34}, Array.Empty(Of Byte)())
        ' The language is always announced as us_english, whatever language the login asked for.
        _out.EnvChange(2, "us_english", "")
        If packetSize >= 512 AndAlso packetSize <= 32767 Then
            _out.EnvChange(4, packetSize.ToString(), "4096")
        Else
            packetSize = 4096
        End If
        _out.LoginAck()
        _out.Done(0, 0, 0, False)
        _out.Flush(True)
        _out.PacketSize = packetSize
        Return True
    End Function

    Private Shared Function SkipHeaders(d As Byte()) As Integer
        If d.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(d, 0)
        Return If(total >= 4 AndAlso total <= d.Length, total, 0)
    End Function

    Private Sub Finish(inProc As Boolean)
        Dim attn = 0
        If _session.Cancelled Then attn = TdsWriter.DoneAttn : _acked += 1
        If inProc Then
            _out.ReturnStatus(0)
            _out.DoneProc(If(_session.TranCount > 0, TdsWriter.DoneInXact, 0) Or attn)
        Else
            _out.Done(If(_session.TranCount > 0, TdsWriter.DoneInXact, 0) Or attn, 0, 0, False)
        End If
        _out.Flush(True)
    End Sub

    Private Sub SqlBatch(d As Byte())
        Dim p = SkipHeaders(d)
        _session.InProc = False
        _session.ExecuteBatch(Encoding.Unicode.GetString(d, p, d.Length - p))
        Finish(False)
    End Sub

    Private Sub TransactionManager(d As Byte())
        Dim p = SkipHeaders(d)
        Dim kind = BitConverter.ToUInt16(d, p)
        Dim id = BitConverter.GetBytes(If(_tranId = 0, Threading.Interlocked.Increment(_tranId), _tranId))
        ' Only begin, commit and rollback requests take effect here. Any other transaction-manager
        ' request gets a plain DONE with no action and no error.
        Select Case kind
            Case 5
                _session.BeginTran()
                _out.EnvChangeBytes(8, id, Array.Empty(Of Byte)())
            Case 7
                While _session.TranCount > 0
                    _session.CommitTran()
                End While
                _out.EnvChangeBytes(9, Array.Empty(Of Byte)(), id)
                _tranId = 0
            Case 8
                If _session.TranCount > 0 Then _session.RollbackTran()
                _out.EnvChangeBytes(10, Array.Empty(Of Byte)(), id)
                _tranId = 0
        End Select
        _out.Done(0, 0, 0, False)
        _out.Flush(True)
    End Sub

    '--- RPC ---------------------------------------------------------------------------------------------

    Private Sub Rpc(d As Byte())
        Dim r As New RpcReader(d, SkipHeaders(d))
        Dim nameLen = r.U16()
        ' A procedure given by number maps to sp_executesql only for id 10, and every other id
        ' becomes "?" and fails below. SQL Server also runs the other well-known procedure ids and
        ' any named stored procedure.
        Dim procName As String = If(nameLen = &HFFFF, If(r.U16() = 10, "sp_executesql", "?"), r.Str(nameLen))
        r.U16()
        Dim args As New List(Of (Name As String, Value As Object))
        While r.Pos < d.Length AndAlso d(r.Pos) <> &H80 AndAlso d(r.Pos) <> &HFF
            Dim name = r.Str(r.B())
            ' Each parameter's status flags are skipped, so output parameters are treated as
            ' inputs and no RETURNVALUE token is ever sent back, unlike SQL Server.
            r.B()
            args.Add((name, r.TypedValue()))
        End While
        _session.InProc = True
        If Not procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            _out.SendError(2812, 16, $"Could not find stored procedure '{procName}'.", 1)
            Finish(True)
            Return
        End If
        Dim stmt = CStr(args(0).Value)
        Dim vars = If(args.Count > 1, Session.DeclareParams(CStr(args(1).Value)), New List(Of Variable))
        For Each v In vars
            ' A parameter that is declared but not supplied gets whatever the type's Convert makes
            ' of Nothing. SQL Server instead fails the call because the parameter was expected but
            ' not supplied.
            Dim a = args.Skip(2).FirstOrDefault(Function(x) x.Name.Equals(v.Name, StringComparison.OrdinalIgnoreCase))
            v.Value = v.Type.Convert(a.Value)
        Next
        _session.ExecuteBatch(stmt, vars)
        Finish(True)
    End Sub

    ''' <summary>Reads the typed parameter values of an RPC request.</summary>
    Private Class RpcReader
        Private ReadOnly D As Byte()
        Public Pos As Integer
        Public Sub New(data As Byte(), start As Integer)
            D = data : Pos = start
        End Sub
        Public Function B() As Integer
            Pos += 1 : Return D(Pos - 1)
        End Function
        Public Function U16() As Integer
            Pos += 2 : Return BitConverter.ToUInt16(D, Pos - 2)
        End Function
        Public Function I32() As Integer
            Pos += 4 : Return BitConverter.ToInt32(D, Pos - 4)
        End Function
        Public Function Take(n As Integer) As Byte()
            Dim r(n - 1) As Byte
            Array.Copy(D, Pos, r, 0, n)
            Pos += n
            Return r
        End Function
        Public Function Str(chars As Integer) As String
            Return Encoding.Unicode.GetString(Take(chars * 2))
        End Function
        Private Function Plp() As Byte()
            Dim total = BitConverter.ToUInt64(D, Pos) : Pos += 8
            If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
            Dim ms As New MemoryStream
            Do
                Dim n = I32()
                If n = 0 Then Exit Do
                ms.Write(Take(n), 0, n)
            Loop
            Return ms.ToArray()
        End Function

        Public Function TypedValue() As Object
            Dim code = B()
            Select Case code
                Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMN GUID
                    B()
                    Dim n = B()
                    If n = 0 Then Return Nothing
                    Dim v = Take(n)
                    Select Case code
                        Case &H26 : Return If(n = 1, CInt(v(0)), If(n = 2, CInt(BitConverter.ToInt16(v, 0)), If(n = 4, CObj(BitConverter.ToInt32(v, 0)), BitConverter.ToInt64(v, 0))))
                        Case &H68 : Return v(0) <> 0
                        Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
                        Case &H6E : Return If(n = 4, BitConverter.ToInt32(v, 0), (CLng(BitConverter.ToInt32(v, 0)) << 32) Or BitConverter.ToUInt32(v, 4)) / 10000D
                        Case &H6F
                            If n = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                            Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v, 4) / 0.3))
                        Case Else : Return New Guid(v)
                    End Select
                Case &H30 : Return CInt(B())
                Case &H34 : Return CInt(BitConverter.ToInt16(Take(2), 0))
                Case &H38 : Return I32()
                Case &H7F : Return BitConverter.ToInt64(Take(8), 0)
                Case &H32 : Return B() <> 0
                Case &H3E : Return BitConverter.ToDouble(Take(8), 0)
                Case &H6A, &H6C ' DECIMALN NUMERICN
                    B()
                    B()
                    Dim scale = B()
                    Dim n = B()
                    If n = 0 Then Return Nothing
                    Dim sign = B()
                    Dim mag = New BigInteger(Take(n - 1).Concat({CByte(0)}).ToArray())
                    Dim d = CDec(mag) / CDec(Math.Pow(10, scale))
                    Return If(sign = 0, -d, d)
                Case &H28 ' DATEN
                    Dim n = B()
                    If n = 0 Then Return Nothing
                    Dim v = Take(3)
                    Return Date.MinValue.AddDays(v(0) Or (CInt(v(1)) << 8) Or (CInt(v(2)) << 16))
                Case &H29, &H2A, &H2B ' TIMEN DATETIME2N DATETIMEOFFSETN
                    Dim scale = B()
                    Dim n = B()
                    If n = 0 Then Return Nothing
                    Dim v = Take(n)
                    Dim tlen = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                    Dim t8(7) As Byte
                    Array.Copy(v, t8, tlen)
                    Dim ticks = BitConverter.ToInt64(t8, 0) * CLng(Math.Pow(10, 7 - scale))
                    If code = &H29 Then Return New TimeSpan(ticks)
                    Dim days = v(tlen) Or (CInt(v(tlen + 1)) << 8) Or (CInt(v(tlen + 2)) << 16)
                    ' For DATETIMEOFFSET the offset bytes are never read, so the value returned is
                    ' the date and time as stored on the wire, without its offset.
                    Return Date.MinValue.AddDays(days).AddTicks(ticks)
                Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR NCHAR BIGVARCHAR BIGCHAR
                    Dim maxLen = U16()
                    Take(5)
                    Dim bytes As Byte()
                    If maxLen = &HFFFF Then
                        bytes = Plp()
                    Else
                        Dim n = U16()
                        bytes = If(n = &HFFFF, Nothing, Take(n))
                    End If
                    If bytes Is Nothing Then Return Nothing
                    Return If(code = &HE7 OrElse code = &HEF, Encoding.Unicode.GetString(bytes), Encoding.Latin1.GetString(bytes))
                Case &HA5, &HAD ' BIGVARBINARY BIGBINARY
                    Dim maxLen = U16()
                    If maxLen = &HFFFF Then Return Plp()
                    Dim n = U16()
                    Return If(n = &HFFFF, Nothing, Take(n))
                Case &H22, &H23, &H63 ' IMAGE TEXT NTEXT
                    I32()
                    If code <> &H22 Then Take(5)
                    Dim n = I32()
                    If n = -1 Then Return Nothing
                    Dim bytes = Take(n)
                    Return If(code = &H22, CObj(bytes), If(code = &H63, Encoding.Unicode.GetString(bytes), Encoding.Latin1.GetString(bytes)))
                Case &HF1 ' XML
                    If B() <> 0 Then Take(B() * 2) : Take(B() * 2) : Take(U16() * 2)
                    Dim bytes = Plp()
                    Return If(bytes Is Nothing, Nothing, Encoding.Unicode.GetString(bytes))
            End Select
            Throw New SqlError(8016, $"The incoming RPC request has a parameter of TDS type 0x{code:X2} that the stand-in does not read.")
        End Function
    End Class
End Class
