' Stand-in for Microsoft SQL Server (see Program.vb): one client connection's session. It runs T-SQL
' batches statement by statement: variables, IF/WHILE, cursors, transactions, @@ globals and EXEC are
' kept here; each query or data change goes, translated, to this session's own PostgreSQL connection.
Imports System.Data
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports Npgsql

Public Class Variable
    Public Name As String
    Public Type As SqlType
    Public Value As Object
End Class

''' <summary>The variables and table variables of one batch.</summary>
Public Class Scope
    Public ReadOnly Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly TableVars As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Function GetVar(name As String) As Variable
        Dim v As Variable = Nothing
        If Vars.TryGetValue(name, v) Then Return v
        Throw New SqlError(137, $"Must declare the scalar variable ""{name}"".")
    End Function
    Public Function GetTableVar(name As String) As String
        Dim t As String = Nothing
        If TableVars.TryGetValue(name, t) Then Return t
        Throw New SqlError(1087, $"Must declare the table variable ""{name}"".")
    End Function
End Class

Public Class PgResult
    Public Columns As IReadOnlyList(Of Schema.NpgsqlDbColumn)
    Public ReadOnly Rows As New List(Of Object())
    Public Affected As Long
End Class

''' <summary>A result column as the client sees it.</summary>
Public Class OutColumn
    Public Name As String
    Public Type As SqlType
End Class

Friend Class VariableNames
    Inherits TSqlFragmentVisitor
    Public ReadOnly Names As New List(Of String)
    Public Overrides Sub Visit(node As VariableReference)
        Names.Add(node.Name)
    End Sub
End Class

Friend Class CursorState
    Public Query As SelectStatement
    Public Rows As List(Of Object())
    Public Pos As Integer
End Class

''' <summary>Raised when the client's attention signal stops a batch.</summary>
Friend Class AttentionException
    Inherits Exception
End Class

Friend Class BatchAbort
    Inherits Exception
End Class

Friend Enum Flow
    Normal
    Break
    [Continue]
    [Return]
End Enum

Public Class Session
    Public ReadOnly Conn As NpgsqlConnection
    Public ReadOnly Out As TdsWriter
    Public ReadOnly SpId As Integer
    Public Db As String
    Public LoginDb As String
    Public UserName As String = "sa", HostName As String = "", AppName As String = ""
    Public TranCount As Integer
    Public Identity As Object
    Public RowCount As Long
    Public LastError As Integer
    Public FetchStatus As Integer = -1
    Public NoCount As Boolean
    ''' <summary>True while an RPC runs: statements end with DONEINPROC instead of DONE.</summary>
    Public InProc As Boolean
    Private ReadOnly Cursors As New Dictionary(Of String, CursorState)(StringComparer.OrdinalIgnoreCase)
    Private _cancelled As Boolean
    ''' <summary>T-SQL text of the statement running, for the names in error messages.</summary>
    Private _statement As String
    Private _current As NpgsqlBatch
    Private ReadOnly _lock As New Object

    Public Sub New(conn As NpgsqlConnection, out As TdsWriter, spid As Integer)
        Me.Conn = conn : Me.Out = out : SpId = spid
    End Sub

    Public ReadOnly Property DbSchema As String
        Get
            Return Db.ToLowerInvariant()
        End Get
    End Property

    '--- PostgreSQL --------------------------------------------------------------------------------

    ''' <summary>Runs one PostgreSQL statement; inside a transaction a savepoint keeps a failure to that statement, as in SQL Server.</summary>
    Public Function Exec(sql As String, Optional prms As List(Of NpgsqlParameter) = Nothing, Optional schemaOnly As Boolean = False) As PgResult
        Dim res As New PgResult
        Dim inTx = TranCount > 0
        Dim b As New NpgsqlBatch(Conn) With {.Timeout = 0}
        Dim main As New NpgsqlBatchCommand(sql)
        If prms IsNot Nothing Then main.Parameters.AddRange(prms.ToArray())
        If inTx AndAlso schemaOnly Then Raw("SAVEPOINT tsql_stmt")
        If inTx AndAlso Not schemaOnly Then b.BatchCommands.Add(New NpgsqlBatchCommand("SAVEPOINT tsql_stmt"))
        b.BatchCommands.Add(main)
        If inTx AndAlso Not schemaOnly Then b.BatchCommands.Add(New NpgsqlBatchCommand("RELEASE SAVEPOINT tsql_stmt"))
        SyncLock _lock
            If _cancelled Then Throw New AttentionException()
            _current = b
        End SyncLock
        Try
            Using r = b.ExecuteReader(If(schemaOnly, CommandBehavior.SchemaOnly, CommandBehavior.Default))
                If r.FieldCount > 0 Then
                    res.Columns = r.GetColumnSchema()
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        For i = 0 To r.FieldCount - 1
                            If r.IsDBNull(i) Then Continue For
                            Try
                                row(i) = r.GetValue(i)
                                If TypeOf row(i) Is DateOnly Then row(i) = DirectCast(row(i), DateOnly).ToDateTime(TimeOnly.MinValue)
                                If TypeOf row(i) Is TimeOnly Then row(i) = DirectCast(row(i), TimeOnly).ToTimeSpan()
                            Catch ex As OverflowException
                                row(i) = r.GetFieldValue(Of Double)(i)
                            Catch ex As Exception When TypeOf ex Is NotSupportedException OrElse TypeOf ex Is InvalidCastException
                                row(i) = r.GetFieldValue(Of String)(i)
                            End Try
                        Next
                        res.Rows.Add(row)
                    End While
                End If
            End Using
            res.Affected = If(main.RecordsAffected >= 0, main.RecordsAffected, res.Rows.Count)
            If inTx AndAlso schemaOnly Then Raw("RELEASE SAVEPOINT tsql_stmt")
        Catch ex As PostgresException
            If inTx Then Raw("ROLLBACK TO SAVEPOINT tsql_stmt; RELEASE SAVEPOINT tsql_stmt")
            Throw MapError(ex, sql)
        Finally
            SyncLock _lock
                _current = Nothing
            End SyncLock
        End Try
        Return res
    End Function

    ''' <summary>Runs several PostgreSQL statements without parameters as one (a DO block).</summary>
    Public Sub ExecAll(sqls As IEnumerable(Of String))
        Dim list = sqls.ToList()
        If list.Count = 1 Then Exec(list(0)) Else Exec("DO $tsql$ BEGIN " & String.Join("; ", list) & "; END $tsql$")
    End Sub

    ''' <summary>Runs PostgreSQL commands without a savepoint (transaction control, session settings).</summary>
    Public Sub Raw(sql As String)
        Using c As New NpgsqlCommand(sql, Conn)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>True when an attention stopped the batch that ran last.</summary>
    Public ReadOnly Property Cancelled As Boolean
        Get
            Return _cancelled
        End Get
    End Property

    ''' <summary>Called from the connection's reader thread when the client sends an attention.</summary>
    Public Sub Cancel()
        SyncLock _lock
            _cancelled = True
            Try
                _current?.Cancel()
            Catch
            End Try
        End SyncLock
    End Sub

    Private Function MapError(ex As PostgresException, sql As String) As Exception
        Dim m = ex.MessageText
        Dim quoted = Function()
                         Dim a = m.IndexOf(""""c), z = m.IndexOf(""""c, a + 1)
                         Dim name = If(a >= 0 AndAlso z > a, m.Substring(a + 1, z - a - 1), If(m.StartsWith("column "), m.Split(" "c)(1), "")).Split("."c).Last()
                         ' the name as the statement spells it
                         Dim w = If(_statement Is Nothing OrElse name = "", Nothing,
                                    Text.RegularExpressions.Regex.Match(_statement, "(?<![\w#@])" & Text.RegularExpressions.Regex.Escape(name) & "(?!\w)", Text.RegularExpressions.RegexOptions.IgnoreCase))
                         Return If(w IsNot Nothing AndAlso w.Success, w.Value, name)
                     End Function
        Select Case ex.SqlState
            Case "57014" : Return New AttentionException()
            Case "23505" : Return New SqlError(2627, $"Violation of PRIMARY KEY or UNIQUE KEY constraint '{ex.ConstraintName}'. Cannot insert duplicate key in object 'dbo.{ex.TableName}'. {ex.Detail}", False, 14)
            Case "23502" : Return New SqlError(515, $"Cannot insert the value NULL into column '{ex.ColumnName}', table '{Db}.dbo.{ex.TableName}'; column does not allow nulls. INSERT fails.", False)
            Case "23503" : Return New SqlError(547, $"The statement conflicted with the FOREIGN KEY constraint ""{ex.ConstraintName}"". {ex.Detail}", False)
            Case "23514" : Return New SqlError(547, $"The statement conflicted with the CHECK constraint ""{ex.ConstraintName}"".", False)
            Case "42P01" : Return New SqlError(208, $"Invalid object name '{quoted()}'.")
            Case "42703" : Return New SqlError(207, $"Invalid column name '{quoted()}'.")
            Case "42702" : Return New SqlError(209, $"Ambiguous column name '{quoted()}'.")
            Case "42P07", "42710" : Return New SqlError(2714, $"There is already an object named '{quoted()}' in the database.", False)
            Case "42701" : Return New SqlError(2705, $"Column names in each table must be unique. Column name '{quoted()}' is specified more than once.", False)
            Case "2BP01" : Return New SqlError(3729, "Cannot drop or change the object because other objects depend on it: " & If(ex.Detail, m).Replace(ControlChars.Lf, "; "), False)
            Case "42803" : Return New SqlError(8120, "Column is invalid in the select list because it is not contained in either an aggregate function or the GROUP BY clause. (" & m & ")")
            Case "22012" : Return New SqlError(8134, "Divide by zero error encountered.", False)
            ' These errors keep SQL Server's numbers, but the text after the colon is PostgreSQL's
            ' message, not SQL Server's wording.
            Case "22P02", "22007", "22008", "22018" : Return New SqlError(245, "Conversion failed: " & m)
            Case "22003" : Return New SqlError(8115, "Arithmetic overflow error: " & m, False)
            Case "22001" : Return New SqlError(8152, "String or binary data would be truncated.", False)
            Case "21000" : Return New SqlError(512, "Subquery returned more than 1 value. This is not permitted when the subquery follows =, !=, <, <= , >, >= or when the subquery is used as an expression.", False)
            Case "40P01"
                If TranCount > 0 Then RollbackTran()
                Return New SqlError(1205, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.")
            Case "55P03" : Return New SqlError(1222, "Lock request time out period exceeded.", False)
            Case "42883", "42804", "42846", "42725" : Return New SqlError(402, "The data types in the expression are incompatible: " & m)
            Case "42601" : Return New SqlError(102, "Incorrect syntax: " & m)
        End Select
        ' Any other PostgreSQL error comes out as number 50000 with PostgreSQL's text. In SQL
        ' Server, 50000 is the number of an ad hoc RAISERROR message, not of an engine error.
        Return New SqlError(50000, m & If(ex.Detail IsNot Nothing, " " & ex.Detail, ""))
    End Function

    '--- the session -----------------------------------------------------------------------------------

    ''' <summary>Switches to a database (a PostgreSQL schema).</summary>
    Public Sub UseDatabase(name As String)
        Dim r = Exec("SELECT name::text FROM master.sysdatabases WHERE name = $1", New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = name, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext}})
        If r.Rows.Count = 0 Then Throw New SqlError(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.")
        Dim old = Db
        Db = CStr(r.Rows(0)(0))
        Raw($"SET search_path = {Translator.Q(DbSchema)}, tsql, pg_catalog")
        If old IsNot Nothing Then Out.EnvDatabase(Db, old)
    End Sub

    ''' <summary>The reset a pooled connection asks for: no transaction, no temporary objects, the login's database.</summary>
    Public Sub Reset()
        If TranCount > 0 Then Raw("ROLLBACK")
        TranCount = 0
        Raw("DISCARD TEMP; SELECT pg_advisory_unlock_all()")
        Cursors.Clear()
        Identity = Nothing : RowCount = 0 : LastError = 0 : FetchStatus = -1 : NoCount = False
        If Not Db.Equals(LoginDb, StringComparison.OrdinalIgnoreCase) Then
            Db = LoginDb
            Raw($"SET search_path = {Translator.Q(DbSchema)}, tsql, pg_catalog")
        End If
    End Sub

    Public Sub BeginTran()
        If TranCount = 0 Then Raw("BEGIN")
        TranCount += 1
    End Sub
    Public Sub CommitTran()
        If TranCount = 0 Then Throw New SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", False)
        TranCount -= 1
        If TranCount = 0 Then Raw("COMMIT")
    End Sub
    Public Sub RollbackTran()
        If TranCount = 0 Then Throw New SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", False)
        TranCount = 0
        Raw("ROLLBACK")
    End Sub

    '--- batches -------------------------------------------------------------------------------------

    ''' <summary>Runs a T-SQL batch (GO separates several), with variables an RPC declared beforehand.</summary>
    Public Sub ExecuteBatch(text As String, Optional vars As IEnumerable(Of Variable) = Nothing)
        SyncLock _lock
            _cancelled = False
        End SyncLock
        Dim errors As IList(Of ParseError) = Nothing
        Dim script = TryCast(New TSql160Parser(True).Parse(New IO.StringReader(text), errors), TSqlScript)
        If errors.Count > 0 Then
            Out.SendError(102, 15, errors(0).Message, errors(0).Line)
            Out.Done(TdsWriter.DoneError Or TdsWriter.DoneMore, 0, 0, InProc)
            Return
        End If
        Try
            ' Each GO-separated part of the text runs here as its own batch with a fresh scope.
            ' SQL Server itself does not split on GO; only client tools such as sqlcmd do, and the
            ' server rejects GO as a syntax error.
            For Each b In script.Batches
                Dim sc As New Scope
                If vars IsNot Nothing Then
                    For Each v In vars
                        sc.Vars(v.Name) = v
                    Next
                End If
                Try
                    RunList(b.Statements, sc)
                Catch ex As BatchAbort
                Finally
                    DropTableVars(sc)
                End Try
            Next
        Catch ex As AttentionException
        End Try
    End Sub

    Private Sub DropTableVars(sc As Scope)
        If sc.TableVars.Count = 0 Then Return
        Try
            Raw("DROP TABLE IF EXISTS " & String.Join(", ", sc.TableVars.Values))
        Catch ex As PostgresException
            If TranCount > 0 AndAlso ex.SqlState = "25P02" Then RollbackTran()
        End Try
    End Sub

    Private Function RunList(list As IList(Of TSqlStatement), sc As Scope) As Flow
        For Each st In list
            Dim f = RunOne(st, sc)
            If f <> Flow.Normal Then Return f
        Next
        Return Flow.Normal
    End Function

    Private Function RunOne(st As TSqlStatement, sc As Scope) As Flow
        If _cancelled Then Throw New AttentionException()
        Try
            If st.ScriptTokenStream IsNot Nothing AndAlso Not TypeOf st Is BeginEndBlockStatement Then
                _statement = String.Concat(Enumerable.Range(st.FirstTokenIndex, st.LastTokenIndex - st.FirstTokenIndex + 1).Select(Function(i) st.ScriptTokenStream(i).Text))
            End If
            Select Case True
                Case TypeOf st Is BeginEndBlockStatement
                    Return RunList(DirectCast(st, BeginEndBlockStatement).StatementList.Statements, sc)
                Case TypeOf st Is IfStatement
                    Dim i = DirectCast(st, IfStatement)
                    Dim c = Test(i.Predicate, sc)
                    LastError = 0
                    If c Then Return RunOne(i.ThenStatement, sc)
                    If i.ElseStatement IsNot Nothing Then Return RunOne(i.ElseStatement, sc)
                    Return Flow.Normal
                Case TypeOf st Is WhileStatement
                    Dim w = DirectCast(st, WhileStatement)
                    While Test(w.Predicate, sc)
                        LastError = 0
                        Dim f = RunOne(w.Statement, sc)
                        If f = Flow.Break Then Exit While
                        If f = Flow.Return Then Return f
                    End While
                    Return Flow.Normal
                Case TypeOf st Is BreakStatement : Return Flow.Break
                Case TypeOf st Is ContinueStatement : Return Flow.Continue
                Case TypeOf st Is ReturnStatement : Return Flow.Return
            End Select
            Run(st, sc)
            LastError = 0
        Catch ex As SqlError
            LastError = ex.Number
            Out.SendError(ex.Number, ex.Severity, ex.Message, st.StartLine)
            Out.Done(TdsWriter.DoneError Or TdsWriter.DoneMore, 0, 0, InProc)
            If ex.AbortsBatch Then Throw New BatchAbort()
        End Try
        Return Flow.Normal
    End Function

    '--- evaluation ------------------------------------------------------------------------------------

    ''' <summary>The value of a scalar expression; constants and variables need no round trip.</summary>
    Public Function Eval(e As ScalarExpression, sc As Scope) As Object
        While TypeOf e Is ParenthesisExpression
            e = DirectCast(e, ParenthesisExpression).Expression
        End While
        Select Case True
            Case TypeOf e Is NullLiteral : Return Nothing
            Case TypeOf e Is StringLiteral : Return DirectCast(e, StringLiteral).Value
            Case TypeOf e Is IntegerLiteral
                Dim l As Long = Long.Parse(DirectCast(e, IntegerLiteral).Value)
                ' A whole-number constant outside the int range becomes a Long (bigint) here. SQL
                ' Server types such a constant as decimal, for example 3000000000 as
                ' numeric(10,0).
                Return If(l >= Integer.MinValue AndAlso l <= Integer.MaxValue, CObj(CInt(l)), l)
            Case TypeOf e Is NumericLiteral : Return Decimal.Parse(DirectCast(e, NumericLiteral).Value, Globalization.CultureInfo.InvariantCulture)
            Case TypeOf e Is VariableReference : Return sc.GetVar(DirectCast(e, VariableReference).Name).Value
            Case TypeOf e Is UnaryExpression AndAlso DirectCast(e, UnaryExpression).UnaryExpressionType = UnaryExpressionType.Negative AndAlso
                 TypeOf DirectCast(e, UnaryExpression).Expression Is IntegerLiteral
                Return -CInt(DirectCast(DirectCast(e, UnaryExpression).Expression, IntegerLiteral).Value)
        End Select
        Dim tr As New Translator(Me, sc)
        Dim sql = "SELECT " & tr.Expr(e)
        Dim r = Exec(sql, tr.Params)
        Return r.Rows(0)(0)
    End Function

    Private Function Test(b As BooleanExpression, sc As Scope) As Boolean
        Dim tr As New Translator(Me, sc)
        Dim r = Exec("SELECT CASE WHEN " & tr.Cond(b) & " THEN 1 ELSE 0 END", tr.Params)
        Return CInt(r.Rows(0)(0)) = 1
    End Function

    Private Sub Assign(sc As Scope, name As String, value As Object)
        Dim v = sc.GetVar(name)
        v.Value = v.Type.Convert(value)
    End Sub

    '--- results -----------------------------------------------------------------------------------------

    ''' <summary>Names and T-SQL types of a result: as the select list wrote them, else as the catalog declares them.</summary>
    Public Function Describe(cols As IReadOnlyList(Of Schema.NpgsqlDbColumn), tr As Translator) As List(Of OutColumn)
        Dim n = cols.Count
        Dim names(n - 1) As String, types(n - 1) As SqlType
        Dim written = tr?.OutputNames
        If written IsNot Nothing AndAlso written.Count > 0 Then
            Dim stars = written.Where(Function(x) x Is Nothing).Count()
            If stars = 0 AndAlso written.Count = n Then
                For i = 0 To n - 1
                    names(i) = written(i) : types(i) = tr.OutputTypes(i)
                Next
            ElseIf stars = 1 Then
                Dim p = written.IndexOf(Nothing)
                For i = 0 To p - 1
                    names(i) = written(i) : types(i) = tr.OutputTypes(i)
                Next
                For k = 1 To written.Count - 1 - p
                    names(n - k) = written(written.Count - k) : types(n - k) = tr.OutputTypes(written.Count - k)
                Next
            End If
        End If
        Dim result As New List(Of OutColumn)
        For i = 0 To n - 1
            Dim c = cols(i)
            If c.TableOID <> 0 AndAlso c.ColumnAttributeNumber.GetValueOrDefault() > 0 AndAlso (names(i) Is Nothing OrElse types(i) Is Nothing) Then
                Dim info = Catalog.ByOid(Me, c.TableOID)
                Dim ci As ColumnInfo = Nothing
                If info IsNot Nothing AndAlso info.Columns.TryGetValue(c.ColumnAttributeNumber.Value, ci) Then
                    If names(i) Is Nothing Then names(i) = ci.Name
                    If types(i) Is Nothing Then types(i) = ci.Type
                End If
            End If
            If names(i) Is Nothing Then names(i) = If(c.ColumnName = "?column?", "", c.ColumnName)
            If types(i) Is Nothing Then types(i) = SqlType.FromPg(c.DataTypeName)
            result.Add(New OutColumn With {.Name = names(i), .Type = types(i)})
        Next
        Return result
    End Function

    Private Sub SendRows(sql As String, tr As Translator)
        Dim r = Exec(sql, tr.Params)
        If r.Columns Is Nothing Then Return
        Out.ResultSet(Describe(r.Columns, tr), r.Rows)
        RowCount = r.Rows.Count
        Out.Done(TdsWriter.DoneMore Or TdsWriter.DoneCount, &HC1, RowCount, InProc)
    End Sub

    Private Sub DoneCount(n As Long, cmd As Integer)
        RowCount = n
        Out.Done(TdsWriter.DoneMore Or If(NoCount, 0, TdsWriter.DoneCount), cmd, n, InProc)
    End Sub

    '--- statements ----------------------------------------------------------------------------------------

    Private Sub Run(st As TSqlStatement, sc As Scope)
        Dim tr As New Translator(Me, sc)
        Select Case True
            Case TypeOf st Is SelectStatement : RunSelect(DirectCast(st, SelectStatement), sc)
            Case TypeOf st Is InsertStatement
                Dim ins = DirectCast(st, InsertStatement)
                Dim target = tr.TargetName(ins.InsertSpecification.Target)
                Dim info = tr.TableOf(target)
                Dim idCol = info?.IdentityColumn
                Dim sql = tr.Ctes(ins.WithCtesAndXmlNamespaces) & tr.Insert(ins.InsertSpecification, idCol)
                Dim r = Exec(sql, tr.Params)
                ' an insert into a table without identity leaves @@IDENTITY NULL, as in SQL Server
                If idCol Is Nothing Then Identity = Nothing
                If idCol IsNot Nothing AndAlso r.Rows.Count > 0 Then
                    Identity = r.Rows(r.Rows.Count - 1)(0)
                    If ins.InsertSpecification.Columns.Any(Function(c) c.MultiPartIdentifier.Identifiers.Last().Value.Equals(idCol, StringComparison.OrdinalIgnoreCase)) Then
                        Exec($"SELECT tsql.identity_sync({Translator.Lit(target)}, {Translator.Lit(idCol)})")
                    End If
                End If
                DoneCount(r.Affected, &HC3)
            Case TypeOf st Is UpdateStatement
                Dim u = DirectCast(st, UpdateStatement)
                DoneCount(Exec(tr.Update(u.UpdateSpecification, u.WithCtesAndXmlNamespaces), tr.Params).Affected, &HC5)
            Case TypeOf st Is DeleteStatement
                Dim d = DirectCast(st, DeleteStatement)
                DoneCount(Exec(tr.Delete(d.DeleteSpecification, d.WithCtesAndXmlNamespaces), tr.Params).Affected, &HC4)
            Case TypeOf st Is TruncateTableStatement
                Exec("TRUNCATE TABLE " & tr.ObjectName(DirectCast(st, TruncateTableStatement).TableName) & " RESTART IDENTITY")
            Case TypeOf st Is DeclareVariableStatement
                ' a DECLARE met again (in a loop) keeps the variable's value, as the declaration is not a statement that runs in T-SQL
                For Each d In DirectCast(st, DeclareVariableStatement).Declarations
                    Dim v As Variable = Nothing
                    ' A second DECLARE of the same name in one batch reuses the variable and keeps
                    ' its first type here. SQL Server rejects a batch that declares a variable
                    ' twice (error 134).
                    If Not sc.Vars.TryGetValue(d.VariableName.Value, v) Then
                        v = New Variable With {.Name = d.VariableName.Value, .Type = SqlType.FromRef(d.DataType, False)}
                        sc.Vars(v.Name) = v
                    End If
                    If d.Value IsNot Nothing Then v.Value = v.Type.Convert(Eval(d.Value, sc))
                Next
            Case TypeOf st Is DeclareTableVariableStatement
                Dim body = DirectCast(st, DeclareTableVariableStatement).Body
                If sc.TableVars.ContainsKey(body.VariableName.Value) Then Return
                ' The table variable is a PostgreSQL table inside this session's transaction, so a
                ' ROLLBACK takes back its rows, and the table itself if the transaction created
                ' it. A SQL Server table variable keeps its rows through a rollback.
                Dim pgName = Translator.Q(body.VariableName.Value)
                Raw("DROP TABLE IF EXISTS " & pgName)
                ExecAll(tr.CreateTable(pgName, body.VariableName.Value, body.Definition, True))
                sc.TableVars(body.VariableName.Value) = pgName
            Case TypeOf st Is SetVariableStatement
                Dim s = DirectCast(st, SetVariableStatement)
                If s.Expression Is Nothing Then Throw New SqlError(40000, "The SQL Server stand-in does not support this SET statement.")
                Dim value As Object
                If s.AssignmentKind = AssignmentKind.Equals Then
                    value = Eval(s.Expression, sc)
                Else
                    value = Exec("SELECT " & Translator.Compound(tr.Expr(s.Variable), s.AssignmentKind, tr.Expr(s.Expression)), tr.Params).Rows(0)(0)
                End If
                Assign(sc, s.Variable.Name, value)
                RowCount = 1
            Case TypeOf st Is BeginTransactionStatement : BeginTran()
            Case TypeOf st Is CommitTransactionStatement : CommitTran()
            Case TypeOf st Is RollbackTransactionStatement : RollbackTran()
            ' SAVE TRANSACTION does nothing here, and ROLLBACK TRANSACTION with a savepoint name
            ' still rolls back everything through RollbackTran. In SQL Server that rollback undoes
            ' only the work after the savepoint and leaves @@TRANCOUNT unchanged.
            Case TypeOf st Is SaveTransactionStatement
            Case TypeOf st Is DeclareCursorStatement
                Dim d = DirectCast(st, DeclareCursorStatement)
                ' Declaring a cursor under a name that already exists silently replaces it here.
                ' SQL Server refuses with error 16915.
                Cursors(d.Name.Value) = New CursorState With {.Query = d.CursorDefinition.Select}
            Case TypeOf st Is OpenCursorStatement
                Dim c = GetCursor(DirectCast(st, CursorStatement))
                Dim ctr As New Translator(Me, sc)
                ' OPEN reads all rows at once, so later changes to the tables never show in FETCH.
                ' SQL Server's dynamic and keyset cursors can see such changes.
                c.Rows = Exec(ctr.Ctes(c.Query.WithCtesAndXmlNamespaces) & ctr.TopQuery(c.Query.QueryExpression, True), ctr.Params).Rows
                c.Pos = -1
            Case TypeOf st Is FetchCursorStatement : Fetch(DirectCast(st, FetchCursorStatement), sc)
            ' CLOSE of a cursor that is not open passes without error here. SQL Server raises
            ' 16917, "Cursor is not open".
            Case TypeOf st Is CloseCursorStatement : GetCursor(DirectCast(st, CursorStatement)).Rows = Nothing
            Case TypeOf st Is DeallocateCursorStatement
                Cursors.Remove(DirectCast(st, CursorStatement).Cursor.Name.Value)
            Case TypeOf st Is ExecuteStatement : Execute(DirectCast(st, ExecuteStatement).ExecuteSpecification, sc)
            Case TypeOf st Is PredicateSetStatement
                Dim p = DirectCast(st, PredicateSetStatement)
                ' Only NOCOUNT takes effect; the other options of this statement, such as
                ' ANSI_NULLS, are accepted and ignored. SQL Server honours them: with ANSI_NULLS
                ' OFF, for one, = NULL matches NULLs.
                If (p.Options And SetOptions.NoCount) <> 0 Then NoCount = p.IsOn
            Case TypeOf st Is SetIdentityInsertStatement
                Dim s = DirectCast(st, SetIdentityInsertStatement)
                Dim target = tr.ObjectName(s.Table)
                Dim info = Catalog.ByName(Me, target)
                ' SET IDENTITY_INSERT ON does nothing here, and OFF only re-syncs the identity
                ' sequence. In SQL Server, explicit values go into an identity column only while
                ' IDENTITY_INSERT is ON for that table.
                If info?.IdentityColumn IsNot Nothing AndAlso Not s.IsOn Then Exec($"SELECT tsql.identity_sync({Translator.Lit(target)}, {Translator.Lit(info.IdentityColumn)})")
            ' These statements are accepted and ignored here. In SQL Server, for example, SET
            ' ROWCOUNT n stops a statement after n rows, and the isolation level changes locking.
            Case TypeOf st Is SetTransactionIsolationLevelStatement, TypeOf st Is SetCommandStatement, TypeOf st Is SetRowCountStatement,
                 TypeOf st Is SetOnOffStatement, TypeOf st Is UpdateStatisticsStatement
            Case TypeOf st Is DbccStatement : Dbcc(DirectCast(st, DbccStatement), sc)
            Case TypeOf st Is PrintStatement
                Out.SendInfo(0, SqlType.ToText(Eval(DirectCast(st, PrintStatement).Expression, sc)), st.StartLine)
            Case TypeOf st Is RaiseErrorStatement
                Dim r = DirectCast(st, RaiseErrorStatement)
                ' RAISERROR here uses its first argument as text as it stands and ignores the
                ' state and any further arguments. SQL Server substitutes those arguments into %d
                ' and %s placeholders and looks up a numeric first argument as a message id.
                Dim msg = SqlType.ToText(Eval(r.FirstParameter, sc))
                Dim sev = CInt(Eval(r.SecondParameter, sc))
                If sev >= 11 Then Throw New SqlError(50000, msg, False, CByte(Math.Min(sev, 25)))
                Out.SendInfo(50000, msg, st.StartLine)
            Case TypeOf st Is UseStatement : UseDatabase(DirectCast(st, UseStatement).DatabaseName.Value)
            Case Else : Ddl.Run(Me, st, tr)
        End Select
    End Sub

    Private Sub RunSelect(st As SelectStatement, sc As Scope)
        Dim tr As New Translator(Me, sc)
        Dim spec = TryCast(st.QueryExpression, QuerySpecification)
        If spec IsNot Nothing AndAlso spec.SelectElements.Any(Function(e) TypeOf e Is SelectSetVariable) AndAlso spec.FromClause IsNot Nothing Then
            Dim assigned = spec.SelectElements.OfType(Of SelectSetVariable)().Select(Function(x) x.Variable.Name).ToList()
            Dim refs As New VariableNames
            For Each x In spec.SelectElements.OfType(Of SelectSetVariable)()
                x.Expression.Accept(refs)
            Next
            If refs.Names.Any(Function(n) assigned.Contains(n, StringComparer.OrdinalIgnoreCase)) Then Fold(st, spec, sc) : Return
        End If
        If spec IsNot Nothing AndAlso spec.SelectElements.Any(Function(e) TypeOf e Is SelectSetVariable) Then
            ' SELECT @a = x, @b = y FROM …: the last row wins; no row leaves the variables as they were
            Dim r = Exec(tr.Ctes(st.WithCtesAndXmlNamespaces) & tr.Query(st.QueryExpression, False), tr.Params)
            If r.Rows.Count > 0 Then
                Dim last = r.Rows(r.Rows.Count - 1)
                For i = 0 To spec.SelectElements.Count - 1
                    Dim sv = DirectCast(spec.SelectElements(i), SelectSetVariable)
                    Dim value = last(i)
                    If sv.AssignmentKind <> AssignmentKind.Equals Then
                        Dim tr2 As New Translator(Me, sc)
                        value = Exec("SELECT " & Translator.Compound(tr2.Expr(sv.Variable), sv.AssignmentKind, "$2"),
                                     tr2.Params.Concat({New NpgsqlParameter With {.Value = If(value, DBNull.Value)}}).ToList()).Rows(0)(0)
                    End If
                    Assign(sc, sv.Variable.Name, value)
                Next
            End If
            RowCount = r.Rows.Count
            Return
        End If
        Dim sql = tr.Ctes(st.WithCtesAndXmlNamespaces) & tr.TopQuery(st.QueryExpression, st.Into Is Nothing)
        If st.Into Is Nothing Then
            SendRows(sql, tr)
            Return
        End If
        ' SELECT … INTO: a new table with the columns and T-SQL types of the query, then its rows
        Dim pgCols = Exec(sql, tr.Params.Select(Function(p) p.Clone()).ToList(), True).Columns
        Dim cols = Describe(pgCols, tr)
        Dim target = tr.ObjectName(st.Into)
        ' Any name starting with "#", including "##", becomes a PostgreSQL TEMP table that only
        ' this session can see. A SQL Server ## table is global, and other sessions can see it.
        Dim temp = st.Into.BaseIdentifier.Value.StartsWith("#")
        Dim defs As New List(Of String), comments As New List(Of String)
        For i = 0 To cols.Count - 1
            Dim pgName = Translator.Q(If(pgCols(i).ColumnName = "?column?", cols(i).Name, pgCols(i).ColumnName))
            defs.Add(pgName & " " & cols(i).Type.PgType() & If(cols(i).Type.Kind = TKind.RowVersion, $" DEFAULT nextval({Translator.Lit(Translator.Q(DbSchema) & ".rowversion_seq")})", ""))
            comments.Add($"COMMENT ON COLUMN {target}.{pgName} IS {Translator.Lit(cols(i).Name & ":" & cols(i).Type.ToString())}")
        Next
        comments.Insert(0, $"CREATE {If(temp, "TEMP ", "")}TABLE {target} ({String.Join(", ", defs)})")
        comments.Add($"COMMENT ON TABLE {target} IS {Translator.Lit(st.Into.BaseIdentifier.Value)}")
        ExecAll(comments)
        If Not temp Then Catalog.Invalidate()
        DoneCount(Exec($"INSERT INTO {target} {sql}", tr.Params).Affected, &HC1)
    End Sub

    ''' <summary>SELECT @v = @v + … FROM …: the assignments run once per row, in order, each seeing the values the row before left.</summary>
    Private Sub Fold(st As SelectStatement, spec As QuerySpecification, sc As Scope)
        Dim items As New Translator(Me, sc)
        Dim rowTr As New Translator(Me, sc) With {.RowItems = New List(Of String), .ItemSource = items}
        Dim elements = spec.SelectElements.OfType(Of SelectSetVariable)().ToList()
        Dim exprs = elements.Select(Function(x) If(x.AssignmentKind = AssignmentKind.Equals, rowTr.Expr(x.Expression),
                                                   Translator.Compound(rowTr.Expr(x.Variable), x.AssignmentKind, rowTr.Expr(x.Expression)))).ToList()
        Dim baseSql = items.Ctes(st.WithCtesAndXmlNamespaces) & items.Spec(spec, False, If(rowTr.RowItems.Count = 0, "1", String.Join(", ", rowTr.RowItems)))
        Dim rows = Exec(baseSql, items.Params).Rows
        Dim names = rowTr.ParamNames()
        For Each row In rows
            Dim prms As New List(Of NpgsqlParameter)
            For Each n In names
                Dim v = sc.GetVar(n)
                prms.Add(New NpgsqlParameter With {.Value = If(v.Value, DBNull.Value), .NpgsqlDbType = v.Type.DbType()})
            Next
            Dim sql = "SELECT " & String.Join(", ", exprs)
            For k = 0 To rowTr.RowItems.Count - 1
                prms.Add(New NpgsqlParameter With {.Value = If(row(k), DBNull.Value)})
                sql = sql.Replace(ChrW(1) & k & ChrW(1), "$" & prms.Count)
            Next
            Dim values = Exec(sql, prms).Rows(0)
            For i = 0 To elements.Count - 1
                Assign(sc, elements(i).Variable.Name, values(i))
            Next
        Next
        RowCount = rows.Count
    End Sub

    Private Function GetCursor(st As CursorStatement) As CursorState
        Dim c As CursorState = Nothing
        If Cursors.TryGetValue(st.Cursor.Name.Value, c) Then Return c
        Throw New SqlError(16916, $"A cursor with the name '{st.Cursor.Name.Value}' does not exist.", False)
    End Function

    Private Sub Fetch(st As FetchCursorStatement, sc As Scope)
        Dim c = GetCursor(st)
        If c.Rows Is Nothing Then Throw New SqlError(16917, "Cursor is not open.", False)
        ' Every orientation works on any cursor here. In SQL Server, a cursor declared without
        ' SCROLL, STATIC, KEYSET or DYNAMIC is forward-only and allows only NEXT.
        Dim o = If(st.FetchType?.Orientation, FetchOrientation.Next)
        Select Case o
            Case FetchOrientation.First : c.Pos = 0
            Case FetchOrientation.Last : c.Pos = c.Rows.Count - 1
            Case FetchOrientation.Prior : c.Pos -= 1
            ' ABSOLUTE counts only from the start here: an offset of -1 lands before the first row
            ' and fetches nothing. SQL Server counts negative offsets back from the end, so -1
            ' gives the last row.
            Case FetchOrientation.Absolute : c.Pos = CInt(Eval(st.FetchType.RowOffset, sc)) - 1
            Case FetchOrientation.Relative : c.Pos += CInt(Eval(st.FetchType.RowOffset, sc))
            Case Else : c.Pos += 1
        End Select
        If c.Pos < 0 OrElse c.Pos >= c.Rows.Count Then
            c.Pos = Math.Max(-1, Math.Min(c.Pos, c.Rows.Count))
            FetchStatus = -1
            Return
        End If
        FetchStatus = 0
        Dim row = c.Rows(c.Pos)
        If st.IntoVariables.Count > 0 Then
            For i = 0 To st.IntoVariables.Count - 1
                Assign(sc, st.IntoVariables(i).Name, row(i))
            Next
        Else
            Dim tr As New Translator(Me, sc)
            Dim cols = Describe(Exec(tr.TopQuery(c.Query.QueryExpression), Nothing, True).Columns, tr)
            Out.ResultSet(cols, New List(Of Object()) From {row})
            Out.Done(TdsWriter.DoneMore Or TdsWriter.DoneCount, &HC1, 1, InProc)
        End If
    End Sub

    '--- EXEC, sp_* and DBCC ---------------------------------------------------------------------------------

    Private Sub Execute(spec As ExecuteSpecification, sc As Scope)
        If TypeOf spec.ExecutableEntity Is ExecutableStringList Then
            Dim text = String.Concat(DirectCast(spec.ExecutableEntity, ExecutableStringList).Strings.Select(Function(x) SqlType.ToText(If(Eval(x, sc), ""))))
            Nested(text, Nothing)
            Return
        End If
        Dim proc = DirectCast(spec.ExecutableEntity, ExecutableProcedureReference)
        If proc.ProcedureReference.ProcedureReference Is Nothing Then Throw New SqlError(40000, "The SQL Server stand-in does not support EXEC of a procedure variable.")
        Dim name = proc.ProcedureReference.ProcedureReference.Name.BaseIdentifier.Value
        Dim args As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim positional As New List(Of Object)
        ' These four procedures return at once and do nothing here. In SQL Server,
        ' sp_msforeachtable runs its command once per table, and sp_refreshview updates a view's
        ' metadata.
        If {"sp_msforeachtable", "sp_updatestats", "sp_recompile", "sp_refreshview"}.Contains(name.ToLowerInvariant()) Then Return
        For Each p In proc.Parameters
            ' a bare or quoted identifier passed to a procedure is a string
            Dim v = If(TypeOf p.ParameterValue Is ColumnReferenceExpression, DirectCast(p.ParameterValue, ColumnReferenceExpression).MultiPartIdentifier?.Identifiers.Last().Value,
                       If(TypeOf p.ParameterValue Is IdentifierLiteral, DirectCast(p.ParameterValue, Literal).Value, Eval(p.ParameterValue, sc)))
            If p.Variable IsNot Nothing Then args(p.Variable.Name) = v Else positional.Add(v)
        Next
        Dim result As Integer = 0
        Select Case name.ToLowerInvariant()
            Case "sp_getapplock"
                result = AppLock(args, positional)
            Case "sp_releaseapplock"
                Dim resource = CStr(If(args.GetValueOrDefault("@Resource"), positional.ElementAtOrDefault(0)))
                ' A Transaction-owned lock came from an _xact advisory function, which
                ' pg_advisory_unlock cannot free, so it stays held until the transaction ends. SQL
                ' Server's sp_releaseapplock frees it at once.
                Exec("SELECT pg_advisory_unlock(hashtext($1)), pg_advisory_unlock_shared(hashtext($1))",
                     New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = DbSchema & ":" & resource}})
            Case "sp_executesql"
                Dim stmt = SqlType.ToText(If(args.GetValueOrDefault("@stmt"), positional.ElementAtOrDefault(0)))
                Dim decl = CStr(If(args.GetValueOrDefault("@params"), positional.ElementAtOrDefault(1)))
                Dim vars = DeclareParams(decl)
                Dim i = 2
                For Each v In vars
                    Dim value As Object = Nothing
                    If args.TryGetValue(v.Name, value) Then
                        v.Value = v.Type.Convert(value)
                    ElseIf i < positional.Count Then
                        v.Value = v.Type.Convert(positional(i)) : i += 1
                    End If
                Next
                ' Values the batch leaves in parameters declared OUTPUT are not copied back to the
                ' caller's variables here. SQL Server writes them back to arguments marked OUTPUT.
                Nested(stmt, vars)
            Case Else
                ' Every procedure other than the ones named above, including user-defined ones,
                ' fails here with 2812. SQL Server runs any procedure that exists.
                Throw New SqlError(2812, $"Could not find stored procedure '{name}'.")
        End Select
        If spec.Variable IsNot Nothing Then Assign(sc, spec.Variable.Name, result)
    End Sub

    ''' <summary>EXEC('…') and sp_executesql: a batch of its own, with its own variables, in this session.</summary>
    Private Sub Nested(text As String, vars As IEnumerable(Of Variable))
        Dim errors As IList(Of ParseError) = Nothing
        Dim script = TryCast(New TSql160Parser(True).Parse(New IO.StringReader(text), errors), TSqlScript)
        If errors.Count > 0 Then Throw New SqlError(102, errors(0).Message)
        Dim sc As New Scope
        If vars IsNot Nothing Then
            For Each v In vars
                sc.Vars(v.Name) = v
            Next
        End If
        Try
            For Each b In script.Batches
                RunList(b.Statements, sc)
            Next
        Finally
            DropTableVars(sc)
        End Try
    End Sub

    ''' <summary>Reads a parameter list such as "@Index int, @img image, @m decimal(3,1)".</summary>
    Public Shared Function DeclareParams(decl As String) As List(Of Variable)
        Dim vars As New List(Of Variable)
        If String.IsNullOrWhiteSpace(decl) Then Return vars
        Dim depth = 0, start = 0
        Dim parts As New List(Of String)
        For i = 0 To decl.Length - 1
            Select Case decl(i)
                Case "("c : depth += 1
                Case ")"c : depth -= 1
                Case ","c : If depth = 0 Then parts.Add(decl.Substring(start, i - start)) : start = i + 1
            End Select
        Next
        parts.Add(decl.Substring(start))
        For Each p In parts
            Dim words = p.Trim().Split({" "c, ControlChars.Tab}, 2, StringSplitOptions.RemoveEmptyEntries)
            If words.Length < 2 Then Continue For
            Dim typeText = Text.RegularExpressions.Regex.Replace(words(1), "\s+(OUTPUT|OUT|READONLY)\s*$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            typeText = Text.RegularExpressions.Regex.Replace(typeText, "\s*=.*$", "")
            vars.Add(New Variable With {.Name = words(0), .Type = SqlType.Parse(typeText)})
        Next
        Return vars
    End Function

    ''' <summary>sp_getapplock over PostgreSQL advisory locks: 0 granted, -1 timed out.</summary>
    Private Function AppLock(args As Dictionary(Of String, Object), positional As List(Of Object)) As Integer
        Dim resource = CStr(If(args.GetValueOrDefault("@Resource"), positional.ElementAtOrDefault(0)))
        Dim mode = CStr(If(If(args.GetValueOrDefault("@LockMode"), positional.ElementAtOrDefault(1)), "Exclusive"))
        Dim owner = CStr(If(If(args.GetValueOrDefault("@LockOwner"), positional.ElementAtOrDefault(2)), "Transaction"))
        Dim timeout = CInt(If(If(args.GetValueOrDefault("@LockTimeout"), positional.ElementAtOrDefault(3)), -1))
        ' Every mode that does not start with "Shared", including Update and IntentShared, takes
        ' an exclusive lock here. SQL Server keeps these modes distinct, so Update, for one, is
        ' compatible with Shared.
        Dim fn = "pg_try_advisory" & If(owner.Equals("Session", StringComparison.OrdinalIgnoreCase), "", "_xact") & "_lock" &
                 If(mode.StartsWith("Shared", StringComparison.OrdinalIgnoreCase), "_shared", "")
        ' Outside a transaction, a Transaction-owned lock is reported as granted (0) with nothing
        ' locked. SQL Server fails this call instead.
        If TranCount = 0 AndAlso fn.Contains("_xact") Then Return 0
        Dim deadline = DateTime.UtcNow.AddMilliseconds(If(timeout < 0, Integer.MaxValue, timeout))
        Do
            Dim r = Exec($"SELECT {fn}(hashtext($1))", New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = DbSchema & ":" & resource}})
            ' A granted lock always returns 0, even after waiting. SQL Server returns 1 when the
            ' lock was granted only after other holders released it.
            If CBool(r.Rows(0)(0)) Then Return 0
            If DateTime.UtcNow >= deadline Then Return -1
            If _cancelled Then Throw New AttentionException()
            Threading.Thread.Sleep(20)
        Loop
    End Function

    Private Sub Dbcc(st As DbccStatement, sc As Scope)
        ' Every DBCC command other than CHECKIDENT is accepted and does nothing here.
        If st.Command <> DbccCommand.CheckIdent Then Return
        Dim table = SqlType.ToText(Eval(st.Literals(0).Value, sc))
        Dim tr As New Translator(Me, sc)
        Dim errors As IList(Of ParseError) = Nothing
        Dim nameFrag = New TSql160Parser(True).ParseSchemaObjectName(New IO.StringReader(table), errors)
        Dim target = tr.ObjectName(nameFrag)
        Dim info = Catalog.ByName(Me, target)
        If info Is Nothing Then Throw New SqlError(2501, $"Cannot find a table or object with the name ""{table}"".", False)
        If info.IdentityColumn Is Nothing Then Throw New SqlError(7997, $"'{table}' does not contain an identity column.", False)
        Dim seq = $"pg_get_serial_sequence({Translator.Lit(target)}, {Translator.Lit(info.IdentityColumn)})"
        If st.Literals.Count >= 3 AndAlso st.Literals(2).Value IsNot Nothing Then
            Dim n = Eval(st.Literals(2).Value, sc)
            Exec($"SELECT tsql.reseed({seq}, $1)", New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = System.Convert.ToInt64(n)}})
        ElseIf st.Literals.Count < 2 OrElse Not String.Equals(TryCast(st.Literals(1).Value, Literal)?.Value, "NORESEED", StringComparison.OrdinalIgnoreCase) Then
            Exec($"SELECT tsql.identity_sync({Translator.Lit(target)}, {Translator.Lit(info.IdentityColumn)})")
        End If
    End Sub
End Class
