' Stand-in for Microsoft SQL Server (see Program.vb): the T-SQL data types, how PostgreSQL stores
' them, and the conversions SQL Server makes between them.
Imports System.Globalization
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports NpgsqlTypes

''' <summary>
''' Models T-SQL types for an imitation of SQL Server that stores its data in PostgreSQL. It reads
''' type names, chooses PostgreSQL column types and Npgsql parameter types, and picks the wider of
''' two types by precedence. It also converts values the way SQL Server does and raises failures as
''' SqlError numbers.
''' </summary>
Public Enum TKind
    Int
    BigInt
    SmallInt
    TinyInt
    Bit
    [Decimal]
    Money
    SmallMoney
    Float
    Real
    DateTime
    SmallDateTime
    DateTime2
    [Date]
    Time
    NVarChar
    VarChar
    NChar
    [Char]
    NText
    Text
    VarBinary
    Binary
    Image
    Guid
    RowVersion
    Xml
End Enum

''' <summary>A T-SQL type with its length (-1 for max), precision and scale.</summary>
Public Class SqlType
    Public Kind As TKind
    Public Length As Integer
    Public Precision As Integer
    Public Scale As Integer

    Public Sub New(kind As TKind, Optional length As Integer = 0, Optional precision As Integer = 0, Optional scale As Integer = 0)
        Me.Kind = kind : Me.Length = length : Me.Precision = precision : Me.Scale = scale
    End Sub

    Public ReadOnly Property IsString As Boolean
        Get
            Return Kind >= TKind.NVarChar AndAlso Kind <= TKind.Text OrElse Kind = TKind.Xml
        End Get
    End Property
    Public ReadOnly Property IsBinary As Boolean
        Get
            Return Kind = TKind.VarBinary OrElse Kind = TKind.Binary OrElse Kind = TKind.Image
        End Get
    End Property
    Public ReadOnly Property IsInteger As Boolean
        Get
            Return Kind = TKind.Int OrElse Kind = TKind.BigInt OrElse Kind = TKind.SmallInt OrElse Kind = TKind.TinyInt OrElse Kind = TKind.Bit
        End Get
    End Property
    Public ReadOnly Property IsDateTime As Boolean
        Get
            Return Kind = TKind.DateTime OrElse Kind = TKind.SmallDateTime OrElse Kind = TKind.DateTime2 OrElse Kind = TKind.Date
        End Get
    End Property

    ''' <summary>SQL Server's data type precedence: where two types meet (CASE, COALESCE, UNION, an operator), the higher one wins.</summary>
    Private Shared ReadOnly PrecedenceOrder As TKind() = {TKind.Binary, TKind.VarBinary, TKind.Char, TKind.VarChar, TKind.NChar, TKind.NVarChar,
        TKind.Guid, TKind.RowVersion, TKind.Image, TKind.Text, TKind.NText, TKind.Bit, TKind.TinyInt, TKind.SmallInt, TKind.Int, TKind.BigInt,
        TKind.SmallMoney, TKind.Money, TKind.Decimal, TKind.Real, TKind.Float, TKind.Time, TKind.Date, TKind.SmallDateTime, TKind.DateTime,
        TKind.DateTime2, TKind.Xml}
    Public Shared Function Wider(a As SqlType, b As SqlType) As SqlType
        If a Is Nothing Then Return b
        If b Is Nothing Then Return a
        Return If(Array.IndexOf(PrecedenceOrder, b.Kind) > Array.IndexOf(PrecedenceOrder, a.Kind), b, a)
    End Function

    ''' <summary>True when PostgreSQL holds both types in one family (strings, numbers, dates, …) and needs no conversion between them.</summary>
    Public Function SameFamily(o As SqlType) As Boolean
        Dim family = Function(t As SqlType) If(t.IsString, 1, If(t.IsBinary, 2, If(t.IsDateTime, 3, If(t.Kind = TKind.Time, 4, If(t.Kind = TKind.Guid, 5, 0)))))
        Return family(Me) = family(o)
    End Function

    ''' <summary>A value of this type as text that PostgreSQL reads back (for a literal that was converted ahead).</summary>
    Public Shared Function Canonical(v As Object) As String
        If TypeOf v Is Date Then Return DirectCast(v, Date).ToString("yyyy-MM-dd HH:mm:ss.fffffff", CultureInfo.InvariantCulture)
        If TypeOf v Is TimeSpan Then Return DirectCast(v, TimeSpan).ToString("c", CultureInfo.InvariantCulture)
        If TypeOf v Is Double Then Return DirectCast(v, Double).ToString("R", CultureInfo.InvariantCulture)
        If TypeOf v Is Single Then Return DirectCast(v, Single).ToString("R", CultureInfo.InvariantCulture)
        Return System.Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The column type in PostgreSQL: strings are citext, so that they compare without regard to case.</summary>
    Public Function PgType() As String
        Select Case Kind
            Case TKind.Int : Return "integer"
            Case TKind.BigInt, TKind.RowVersion : Return "bigint"
            Case TKind.SmallInt, TKind.TinyInt, TKind.Bit : Return "smallint"
            Case TKind.Decimal : Return If(Scale < 0, "numeric", $"numeric({Precision},{Scale})") ' scale -1: as the values come
            Case TKind.Money : Return "tsql.money"
            Case TKind.SmallMoney : Return "tsql.smallmoney"
            Case TKind.Float : Return "double precision"
            Case TKind.Real : Return "real"
            Case TKind.DateTime : Return "timestamp(3)"
            Case TKind.SmallDateTime : Return "timestamp(0)"
            Case TKind.DateTime2 : Return "timestamp"
            Case TKind.Date : Return "date"
            Case TKind.Time : Return "time"
            Case TKind.VarBinary, TKind.Binary, TKind.Image : Return "bytea"
            Case TKind.Guid : Return "uuid"
            Case Else : Return "tsql.citext"
        End Select
    End Function

    Public Function DbType() As NpgsqlDbType
        Select Case Kind
            Case TKind.Int : Return NpgsqlDbType.Integer
            Case TKind.BigInt, TKind.RowVersion : Return NpgsqlDbType.Bigint
            Case TKind.SmallInt, TKind.TinyInt, TKind.Bit : Return NpgsqlDbType.Smallint
            Case TKind.Decimal, TKind.Money, TKind.SmallMoney : Return NpgsqlDbType.Numeric
            Case TKind.Float : Return NpgsqlDbType.Double
            Case TKind.Real : Return NpgsqlDbType.Real
            Case TKind.DateTime, TKind.SmallDateTime, TKind.DateTime2 : Return NpgsqlDbType.Timestamp
            Case TKind.Date : Return NpgsqlDbType.Date
            Case TKind.Time : Return NpgsqlDbType.Time
            Case TKind.VarBinary, TKind.Binary, TKind.Image : Return NpgsqlDbType.Bytea
            Case TKind.Guid : Return NpgsqlDbType.Uuid
            Case Else : Return NpgsqlDbType.Citext
        End Select
    End Function

    ''' <summary>The T-SQL spelling, as INFORMATION_SCHEMA and the column comments show it.</summary>
    Public Overrides Function ToString() As String
        Dim n As String = If(Kind = TKind.RowVersion, "timestamp", Kind.ToString().ToLowerInvariant())
        Select Case Kind
            Case TKind.NVarChar, TKind.VarChar, TKind.NChar, TKind.Char, TKind.VarBinary, TKind.Binary
                Return n & "(" & If(Length < 0, "max", Length.ToString()) & ")"
            Case TKind.Decimal
                Return $"decimal({Precision},{Scale})"
            Case TKind.Guid
                Return "uniqueidentifier"
            Case Else
                Return n
        End Select
    End Function

    ''' <summary>Reads a type as written in T-SQL, e.g. "nvarchar(50)", "decimal(18,2)", "timestamp".</summary>
    Public Shared Function Parse(s As String) As SqlType
        s = s.Trim().ToLowerInvariant().Replace("[", "").Replace("]", "").Replace(" ", "")
        Dim name As String = s, args As String() = {}
        Dim p As Integer = s.IndexOf("("c)
        If p > 0 Then name = s.Substring(0, p) : args = s.Substring(p + 1).TrimEnd(")"c).Split(","c)
        Dim a0 As Integer = If(args.Length > 0, If(args(0) = "max", -1, CInt(Val(args(0)))), Integer.MinValue)
        Dim a1 As Integer = If(args.Length > 1, CInt(Val(args(1))), 0)
        Select Case name
            Case "int", "integer" : Return New SqlType(TKind.Int)
            Case "bigint" : Return New SqlType(TKind.BigInt)
            Case "smallint" : Return New SqlType(TKind.SmallInt)
            Case "tinyint" : Return New SqlType(TKind.TinyInt)
            Case "bit" : Return New SqlType(TKind.Bit)
            Case "decimal", "numeric", "dec" : Return New SqlType(TKind.Decimal, 0, If(a0 = Integer.MinValue, 18, a0), a1)
            Case "money" : Return New SqlType(TKind.Money, 0, 19, 4)
            Case "smallmoney" : Return New SqlType(TKind.SmallMoney, 0, 10, 4)
            Case "float" : Return New SqlType(If(a0 <> Integer.MinValue AndAlso a0 <= 24, TKind.Real, TKind.Float))
            Case "real" : Return New SqlType(TKind.Real)
            Case "datetime" : Return New SqlType(TKind.DateTime)
            Case "smalldatetime" : Return New SqlType(TKind.SmallDateTime)
            ' Here datetimeoffset becomes DateTime2 and loses its offset, and sql_variant becomes
            ' Xml. SQL Server keeps both as types of their own.
            Case "datetime2", "datetimeoffset" : Return New SqlType(TKind.DateTime2)
            Case "date" : Return New SqlType(TKind.Date)
            Case "time" : Return New SqlType(TKind.Time)
            Case "nvarchar", "nationalcharactervarying" : Return New SqlType(TKind.NVarChar, If(a0 = Integer.MinValue, 1, a0))
            Case "varchar", "charactervarying" : Return New SqlType(TKind.VarChar, If(a0 = Integer.MinValue, 1, a0))
            Case "nchar" : Return New SqlType(TKind.NChar, If(a0 = Integer.MinValue, 1, a0))
            Case "char", "character" : Return New SqlType(TKind.Char, If(a0 = Integer.MinValue, 1, a0))
            Case "ntext" : Return New SqlType(TKind.NText, -1)
            Case "text" : Return New SqlType(TKind.Text, -1)
            Case "sysname" : Return New SqlType(TKind.NVarChar, 128)
            Case "varbinary" : Return New SqlType(TKind.VarBinary, If(a0 = Integer.MinValue, 1, a0))
            Case "binary" : Return New SqlType(TKind.Binary, If(a0 = Integer.MinValue, 1, a0))
            Case "image" : Return New SqlType(TKind.Image, -1)
            Case "uniqueidentifier" : Return New SqlType(TKind.Guid)
            Case "timestamp", "rowversion" : Return New SqlType(TKind.RowVersion)
            Case "xml", "sql_variant" : Return New SqlType(TKind.Xml, -1)
            Case Else : Throw New SqlError(2715, $"Column, parameter, or variable: Cannot find data type {name}.")
        End Select
    End Function

    ''' <summary>A type as the parser gives it. In CAST and CONVERT a string type without length has 30.</summary>
    Public Shared Function FromRef(d As DataTypeReference, inCast As Boolean) As SqlType
        Dim text As String = d.Name.BaseIdentifier.Value
        Dim p = TryCast(d, ParameterizedDataTypeReference)
        If p IsNot Nothing AndAlso p.Parameters.Count > 0 Then
            text &= "(" & String.Join(",", p.Parameters.Select(Function(l) If(l.LiteralType = LiteralType.Max, "max", l.Value))) & ")"
        End If
        Dim t = Parse(text)
        If inCast AndAlso (t.IsString OrElse t.IsBinary) AndAlso (p Is Nothing OrElse p.Parameters.Count = 0) AndAlso t.Length = 1 Then t.Length = 30
        Return t
    End Function

    ''' <summary>The T-SQL type of a value that PostgreSQL returns in a column of the given type.</summary>
    Public Shared Function FromPg(pgTypeName As String) As SqlType
        Select Case pgTypeName
            Case "integer" : Return New SqlType(TKind.Int)
            Case "bigint" : Return New SqlType(TKind.BigInt)
            Case "smallint" : Return New SqlType(TKind.SmallInt)
            Case "numeric" : Return New SqlType(TKind.Decimal, 0, 38, -1)
            Case "double precision" : Return New SqlType(TKind.Float)
            Case "real" : Return New SqlType(TKind.Real)
            Case "boolean" : Return New SqlType(TKind.Bit)
            Case "date" : Return New SqlType(TKind.Date)
            Case "bytea" : Return New SqlType(TKind.VarBinary, -1)
            Case "uuid" : Return New SqlType(TKind.Guid)
        End Select
        If pgTypeName.StartsWith("timestamp") Then Return New SqlType(TKind.DateTime)
        If pgTypeName.StartsWith("time") OrElse pgTypeName = "interval" Then Return New SqlType(TKind.Time)
        If pgTypeName.StartsWith("numeric") Then Return New SqlType(TKind.Decimal, 0, 38, -1)
        If pgTypeName.EndsWith("money") Then Return Parse(pgTypeName.Substring(pgTypeName.IndexOf("."c) + 1))
        Return New SqlType(TKind.NVarChar, -1)
    End Function

    Private Shared ReadOnly Base1900 As New Date(1900, 1, 1)

    ''' <summary>Converts a value to this type as SQL Server does on assignment.</summary>
    Public Function Convert(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Dim inv = CultureInfo.InvariantCulture
        Try
            Select Case Kind
                ' A string such as '1.5' is parsed as a decimal and truncated to 1 here, but SQL
                ' Server fails that conversion to int. An out-of-range value ends as error 245
                ' here, not as SQL Server's arithmetic overflow error 8115.
                Case TKind.Int : Return CInt(Math.Truncate(ToDec(v)))
                Case TKind.BigInt, TKind.RowVersion
                    If TypeOf v Is Byte() Then Return BytesToLong(DirectCast(v, Byte()))
                    Return CLng(Math.Truncate(ToDec(v)))
                ' Tinyint is held as a 16-bit value with no 0 to 255 check. So -1 or 300 pass
                ' here, where SQL Server raises an arithmetic overflow.
                Case TKind.SmallInt, TKind.TinyInt : Return CShort(Math.Truncate(ToDec(v)))
                Case TKind.Bit
                    If TypeOf v Is String Then
                        Dim s = DirectCast(v, String).Trim().ToLowerInvariant()
                        If s = "true" Then Return 1S
                        If s = "false" Then Return 0S
                    End If
                    Return If(ToDec(v) <> 0D, 1S, 0S)
                Case TKind.Decimal, TKind.Money, TKind.SmallMoney
                    ' to money, not to decimal, a string may group its digits with commas
                    Dim d = ToDec(If(Kind <> TKind.Decimal AndAlso TypeOf v Is String, CStr(v).Replace(",", ""), v))
                    ' Only the scale is applied here. A value with more digits than the precision
                    ' allows passes, where SQL Server raises an arithmetic overflow.
                    Return If(Scale >= 0, Math.Round(d, Scale, MidpointRounding.AwayFromZero), d)
                Case TKind.Float : Return If(TypeOf v Is String, CDbl(ToDec(v)), System.Convert.ToDouble(v, inv))
                Case TKind.Real : Return If(TypeOf v Is String, CSng(ToDec(v)), System.Convert.ToSingle(v, inv))
                Case TKind.DateTime, TKind.SmallDateTime, TKind.DateTime2, TKind.Date
                    Dim d As Date
                    If TypeOf v Is Date Then
                        d = DirectCast(v, Date)
                    ElseIf TypeOf v Is DateOnly Then
                        d = DirectCast(v, DateOnly).ToDateTime(TimeOnly.MinValue)
                    ElseIf TypeOf v Is String Then
                        d = ParseDate(DirectCast(v, String))
                    ElseIf TypeOf v Is TimeSpan Then
                        d = Base1900.Add(DirectCast(v, TimeSpan))
                    Else
                        d = Base1900.AddDays(System.Convert.ToDouble(v, inv))
                    End If
                    d = Date.SpecifyKind(d, DateTimeKind.Unspecified)
                    ' Datetime is not rounded to SQL Server's 1/300-second steps, smalldatetime is
                    ' not rounded to the minute, and no range is checked. Values that SQL Server
                    ' would round or reject are kept as given.
                    Return If(Kind = TKind.Date, d.Date, d)
                Case TKind.Time
                    If TypeOf v Is TimeSpan Then Return v
                    If TypeOf v Is Date Then Return DirectCast(v, Date).TimeOfDay
                    Return ParseDate("1900-01-01 " & CStr(v).Trim()).TimeOfDay
                Case TKind.VarBinary, TKind.Binary, TKind.Image
                    If TypeOf v Is Byte() Then Return v
                    If TypeOf v Is Long Then Return LongToBytes(CLng(v))
                    ' Integers become big-endian bytes as in SQL Server. The result is never
                    ' padded or cut to Length, while SQL Server pads binary(n) with zeros and
                    ' truncates to n bytes.
                    If TypeOf v Is Integer Then Dim b = BitConverter.GetBytes(CInt(v)) : Array.Reverse(b) : Return b
                    ' Text is encoded as UTF-8 here, while SQL Server gives the UTF-16 bytes of an
                    ' nvarchar value.
                    Return Text.Encoding.UTF8.GetBytes(ToText(v))
                Case TKind.Guid
                    Return If(TypeOf v Is Guid, v, Guid.Parse(CStr(v)))
                Case Else
                    Dim s = ToText(v)
                    ' Char and nchar values are not padded with spaces to Length as SQL Server
                    ' pads them. Excess text is cut silently even on assignment, where SQL
                    ' Server's INSERT or UPDATE raises a truncation error.
                    If Length > 0 AndAlso s.Length > Length Then s = s.Substring(0, Length)
                    Return s
            End Select
        Catch ex As SqlError
            Throw
        Catch ex As Exception
            Throw New SqlError(245, $"Conversion failed when converting the value '{ToText(v)}' to data type {Me}.")
        End Try
    End Function

    Private Shared Function ToDec(v As Object) As Decimal
        If TypeOf v Is String Then
            Dim s = DirectCast(v, String).Trim()
            ' For int and float this matches SQL Server, which gives 0 for an empty string. For
            ' decimal, SQL Server fails the conversion instead of returning 0.
            If s = "" Then Return 0D
            Return Decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture)
        End If
        If TypeOf v Is Boolean Then Return If(CBool(v), 1D, 0D)
        If TypeOf v Is Date Then Return CDec((DirectCast(v, Date) - Base1900).TotalDays)
        Return System.Convert.ToDecimal(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Text of a value as CAST(… AS nvarchar) gives it.</summary>
    Public Shared Function ToText(v As Object) As String
        Dim inv = CultureInfo.InvariantCulture
        If TypeOf v Is String Then Return DirectCast(v, String)
        If TypeOf v Is Date Then
            Dim d = DirectCast(v, Date)
            Return d.ToString("MMM ", inv) & d.Day.ToString().PadLeft(2) & d.ToString(" yyyy ", inv) & d.ToString("%h", inv).PadLeft(2) & d.ToString(":mmtt", inv)
        End If
        If TypeOf v Is Double OrElse TypeOf v Is Single Then Return System.Convert.ToDouble(v).ToString("G6", inv)
        If TypeOf v Is Byte() Then Return Text.Encoding.UTF8.GetString(DirectCast(v, Byte()))
        If TypeOf v Is Guid Then Return v.ToString().ToUpperInvariant()
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        Return System.Convert.ToString(v, inv)
    End Function

    ''' <summary>Reads a date as SQL Server does, including 'yyyy-MM-dd HH:mm:ss:fff' with a colon before the milliseconds.</summary>
    Public Shared Function ParseDate(s As String) As Date
        s = s.Trim()
        If s = "" Then Return Base1900
        s = Text.RegularExpressions.Regex.Replace(s, "(\d:\d\d:\d\d):(\d{1,3})$", "$1.$2")
        Dim formats = {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyyMMdd", "yyyyMMdd HH:mm:ss",
                       "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd", "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy"}
        Dim d As Date
        If Date.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
        Return Date.Parse(s, CultureInfo.InvariantCulture)
    End Function

    Public Shared Function LongToBytes(v As Long) As Byte()
        Dim b = BitConverter.GetBytes(v)
        Array.Reverse(b)
        Return b
    End Function
    Public Shared Function BytesToLong(b As Byte()) As Long
        Dim r As Long = 0
        For Each x In b
            r = (r << 8) Or x
        Next
        Return r
    End Function
End Class

''' <summary>An error raised as SQL Server raises it: number, severity and message.</summary>
Public Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Byte
    ''' <summary>True when SQL Server ends the whole batch, not just the statement.</summary>
    Public ReadOnly AbortsBatch As Boolean

    Public Sub New(number As Integer, message As String, Optional abortsBatch As Boolean = True, Optional severity As Byte = 16)
        MyBase.New(message)
        Me.Number = number : Me.AbortsBatch = abortsBatch : Me.Severity = severity
    End Sub
End Class
