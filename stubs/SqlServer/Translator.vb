' Stand-in for Microsoft SQL Server (see Program.vb): turns one parsed T-SQL statement or expression
' into PostgreSQL SQL. Variables become $n parameters; identifiers are folded to lower case; T-SQL
' built-ins call the functions of pgcompat.sql in schema tsql.
Imports System.Text
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports Npgsql

Public Class Translator
    Private ReadOnly S As Session
    Private ReadOnly Sc As Scope
    Public ReadOnly Params As New List(Of NpgsqlParameter)
    Private ReadOnly ParamIndex As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Names of the outermost select list as written; Nothing stands for a *.</summary>
    Public OutputNames As List(Of String)
    ''' <summary>Types the outermost select list states (CAST, CONVERT, variables); Nothing where unknown.</summary>
    Public OutputTypes As List(Of SqlType)
    ''' <summary>When set, unqualified columns are qualified with it (UPDATE of a common table expression).</summary>
    Private DefaultQualifier As String
    Private Aggregates As Integer

    Public Sub New(session As Session, scope As Scope)
        S = session : Sc = scope
    End Sub

    Public Shared Function Q(name As String) As String
        Return """" & name.ToLowerInvariant().Replace("""", """""") & """"
    End Function

    Public Shared Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Private Shared Function Unsupported(f As TSqlFragment) As SqlError
        Dim text = If(f.ScriptTokenStream IsNot Nothing AndAlso f.FirstTokenIndex >= 0,
            String.Concat(Enumerable.Range(f.FirstTokenIndex, Math.Min(f.LastTokenIndex - f.FirstTokenIndex + 1, 12)).Select(Function(i) f.ScriptTokenStream(i).Text)), f.GetType().Name)
        Return New SqlError(40000, $"The SQL Server stand-in does not support {f.GetType().Name}: {text}")
    End Function

    '--- parameters -------------------------------------------------------------------------

    Private Function AddParam(key As String, value As Object, t As SqlType) As String
        Dim p As String = Nothing
        If ParamIndex.TryGetValue(key, p) Then Return p
        Params.Add(New NpgsqlParameter With {.Value = If(value, DBNull.Value), .NpgsqlDbType = t.DbType()})
        p = "$" & Params.Count
        ParamIndex(key) = p
        Return p
    End Function

    ''' <summary>The variables bound as $1, $2, … in order (globals excluded, which row mode does not use).</summary>
    Public Function ParamNames() As List(Of String)
        Return ParamIndex.OrderBy(Function(kv) CInt(kv.Value.Substring(1))).Select(Function(kv) kv.Key).ToList()
    End Function

    Private Function Var(name As String) As String
        Dim v = Sc.GetVar(name)
        Return AddParam(name, v.Value, v.Type)
    End Function

    Private Function GlobalVar(name As String) As String
        Select Case name.ToUpperInvariant()
            Case "@@IDENTITY" : Return AddParam(name, S.Identity, New SqlType(TKind.BigInt))
            Case "@@ROWCOUNT" : Return AddParam(name, CInt(S.RowCount), New SqlType(TKind.Int))
            Case "@@ERROR" : Return AddParam(name, S.LastError, New SqlType(TKind.Int))
            Case "@@FETCH_STATUS" : Return AddParam(name, S.FetchStatus, New SqlType(TKind.Int))
            Case "@@TRANCOUNT" : Return AddParam(name, S.TranCount, New SqlType(TKind.Int))
            Case "@@SPID" : Return AddParam(name, CShort(S.SpId), New SqlType(TKind.SmallInt))
            ' @@DATEFIRST is always 7 here, whereas in SQL Server it follows SET DATEFIRST and the
            ' session language.
            Case "@@DATEFIRST" : Return "7"
            Case "@@DBTS" : Return $"(SELECT last_value FROM {Q(S.DbSchema)}.rowversion_seq)"
            ' @@VERSION is a fixed string here, whereas SQL Server reports its own build, edition
            ' and operating system.
            Case "@@VERSION" : Return Lit("Microsoft SQL Server 2019 (stand-in over PostgreSQL)")
            Case "@@SERVERNAME" : Return Lit(Environment.MachineName)
            ' @@LANGUAGE is always us_english here, whereas SQL Server reports the language set by
            ' SET LANGUAGE or the login's default.
            Case "@@LANGUAGE" : Return Lit("us_english")
            ' Only the global variables listed above are known here. Others that SQL Server
            ' defines, such as @@NESTLEVEL, @@PROCID or @@MAX_CONNECTIONS, raise error 137 here.
            Case Else : Throw New SqlError(137, $"Must declare the scalar variable ""{name}"".")
        End Select
    End Function

    '--- names --------------------------------------------------------------------------------

    ''' <summary>A table or view name; Nothing for the catalog views that are functions (see SpecialTable).</summary>
    Public Function ObjectName(n As SchemaObjectName) As String
        Dim b = n.BaseIdentifier.Value
        If b.StartsWith("#") Then Return Q(b)
        ' The schema part of the name (dbo in db.dbo.t) is dropped, and the database part becomes
        ' the PostgreSQL schema. So tables of one name in different SQL Server schemas map to the
        ' same PostgreSQL table here, while SQL Server keeps them apart.
        If n.DatabaseIdentifier IsNot Nothing AndAlso n.DatabaseIdentifier.Value <> "" Then Return Q(n.DatabaseIdentifier.Value) & "." & Q(b)
        Return Q(b)
    End Function

    ''' <summary>INFORMATION_SCHEMA, sys.* and sysobjects become set-returning functions of the database.</summary>
    Private Function SpecialTable(n As SchemaObjectName) As String
        Dim sch = n.SchemaIdentifier?.Value, b = n.BaseIdentifier.Value.ToLowerInvariant()
        Dim db = If(n.DatabaseIdentifier IsNot Nothing AndAlso n.DatabaseIdentifier.Value <> "", n.DatabaseIdentifier.Value.ToLowerInvariant(), S.DbSchema)
        If sch IsNot Nothing AndAlso sch.Equals("information_schema", StringComparison.OrdinalIgnoreCase) Then
            If b = "tables" OrElse b = "columns" Then Return $"tsql.information_schema_{b}({Lit(db)})"
            ' Only TABLES and COLUMNS exist here. SQL Server has further INFORMATION_SCHEMA views,
            ' such as VIEWS, ROUTINES and KEY_COLUMN_USAGE, which raise error 208 here.
            Throw New SqlError(208, $"Invalid object name 'INFORMATION_SCHEMA.{n.BaseIdentifier.Value}'.")
        End If
        If sch IsNot Nothing AndAlso sch.Equals("sys", StringComparison.OrdinalIgnoreCase) Then
            Select Case b
                Case "identity_columns" : Return $"tsql.identity_columns({Lit(db)})"
                Case "objects", "tables" : Return $"tsql.sys_objects({Lit(db)})" & If(b = "tables", " WHERE type = 'U'", "")
                Case "columns" : Return $"tsql.sys_columns({Lit(db)})"
                ' sys.databases gives only name, database_id and create_date here. SQL Server's
                ' view has many more columns, such as state_desc and compatibility_level.
                Case "databases" : Return "(SELECT name, dbid AS database_id, crdate AS create_date FROM master.sysdatabases)"
            End Select
            ' Catalog views other than those matched above, such as sys.indexes or sys.schemas,
            ' raise error 208 here, although SQL Server has them.
            Throw New SqlError(208, $"Invalid object name 'sys.{n.BaseIdentifier.Value}'.")
        End If
        If b = "sysobjects" Then Return $"tsql.sysobjects({Lit(db)})"
        If b = "sysdatabases" Then Return "master.sysdatabases"
        Return Nothing
    End Function

    Private Function Col(c As ColumnReferenceExpression) As String
        If c.ColumnType = ColumnType.Wildcard Then Return "*"
        If c.MultiPartIdentifier Is Nothing Then Throw Unsupported(c)
        Dim ids = c.MultiPartIdentifier.Identifiers
        Dim name = Q(ids(ids.Count - 1).Value)
        If ids.Count >= 2 Then Return Q(ids(ids.Count - 2).Value) & "." & name
        If DefaultQualifier IsNot Nothing Then Return DefaultQualifier & "." & name
        Return name
    End Function

    '--- types ----------------------------------------------------------------------------------

    ''' <summary>The FROM clauses of the queries being translated, the innermost last: where ExprType finds columns.</summary>
    Private ReadOnly Froms As New List(Of IList(Of TableReference))
    Private ReadOnly Tables As New Dictionary(Of String, TableInfo)
    Private ReadOnly CteDefs As New Dictionary(Of String, CommonTableExpression)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Types the next select list converts its items to (the columns of a UNION or of an INSERT … SELECT).</summary>
    Private ColumnTypes As List(Of SqlType)

    ''' <summary>The T-SQL type of an expression where the translator can tell it (literals, variables, conversions, columns of the
    ''' tables in scope, built-ins), else Nothing.</summary>
    Public Function ExprType(e As ScalarExpression) As SqlType
        Select Case True
            Case TypeOf e Is ParenthesisExpression : Return ExprType(DirectCast(e, ParenthesisExpression).Expression)
            ' Every string literal is typed nvarchar here, whereas SQL Server types a literal
            ' without the N prefix as varchar.
            Case TypeOf e Is StringLiteral : Return New SqlType(TKind.NVarChar, Math.Max(1, DirectCast(e, Literal).Value.Length))
            ' Any integer literal of ten or more digits is bigint here. SQL Server keeps
            ' 2147483647 as int and types a larger integer literal as decimal: 3000000000 is
            ' bigint here but decimal(10,0) in SQL Server.
            Case TypeOf e Is IntegerLiteral : Return New SqlType(If(DirectCast(e, Literal).Value.Length > 9, TKind.BigInt, TKind.Int))
            Case TypeOf e Is NumericLiteral : Return New SqlType(TKind.Decimal, 0, 38, -1)
            Case TypeOf e Is RealLiteral : Return New SqlType(TKind.Float)
            Case TypeOf e Is MoneyLiteral : Return New SqlType(TKind.Money, 0, 19, 4)
            Case TypeOf e Is BinaryLiteral : Return New SqlType(TKind.VarBinary, -1)
            Case TypeOf e Is VariableReference : Return Sc.GetVar(DirectCast(e, VariableReference).Name).Type
            Case TypeOf e Is CastCall : Return SqlType.FromRef(DirectCast(e, CastCall).DataType, True)
            Case TypeOf e Is TryCastCall : Return SqlType.FromRef(DirectCast(e, TryCastCall).DataType, True)
            Case TypeOf e Is ConvertCall : Return SqlType.FromRef(DirectCast(e, ConvertCall).DataType, True)
            Case TypeOf e Is TryConvertCall : Return SqlType.FromRef(DirectCast(e, TryConvertCall).DataType, True)
            Case TypeOf e Is ColumnReferenceExpression : Return TypeOfColumn(DirectCast(e, ColumnReferenceExpression))
            Case TypeOf e Is ScalarSubquery : Return QueryType(DirectCast(e, ScalarSubquery).QueryExpression, Nothing)
            Case TypeOf e Is UnaryExpression : Return ExprType(DirectCast(e, UnaryExpression).Expression)
            Case TypeOf e Is BinaryExpression
                Dim a = ExprType(DirectCast(e, BinaryExpression).FirstExpression), b = ExprType(DirectCast(e, BinaryExpression).SecondExpression)
                Return If(a Is Nothing OrElse b Is Nothing, Nothing, SqlType.Wider(a, b))
            Case TypeOf e Is SearchedCaseExpression
                Dim c = DirectCast(e, SearchedCaseExpression)
                Return Widest(c.WhenClauses.Select(Function(w) w.ThenExpression).Append(c.ElseExpression))
            Case TypeOf e Is SimpleCaseExpression
                Dim c = DirectCast(e, SimpleCaseExpression)
                Return Widest(c.WhenClauses.Select(Function(w) w.ThenExpression).Append(c.ElseExpression))
            Case TypeOf e Is CoalesceExpression : Return Widest(DirectCast(e, CoalesceExpression).Expressions)
            Case TypeOf e Is NullIfExpression : Return ExprType(DirectCast(e, NullIfExpression).FirstExpression)
            Case TypeOf e Is IIfCall : Return Widest({DirectCast(e, IIfCall).ThenExpression, DirectCast(e, IIfCall).ElseExpression})
            Case TypeOf e Is LeftFunctionCall, TypeOf e Is RightFunctionCall : Return New SqlType(TKind.NVarChar, -1)
            Case TypeOf e Is ParameterlessCall
                Return If(DirectCast(e, ParameterlessCall).ParameterlessCallType = ParameterlessCallType.CurrentTimestamp, New SqlType(TKind.DateTime), Nothing)
            Case TypeOf e Is FunctionCall AndAlso DirectCast(e, FunctionCall).CallTarget Is Nothing
                Dim f = DirectCast(e, FunctionCall)
                Dim a0 = f.Parameters.FirstOrDefault()
                Select Case f.FunctionName.Value.ToUpperInvariant()
                    Case "GETDATE", "GETUTCDATE", "DATEADD" : Return New SqlType(TKind.DateTime)
                    Case "SYSDATETIME", "SYSUTCDATETIME" : Return New SqlType(TKind.DateTime2)
                    Case "EOMONTH", "DATEFROMPARTS" : Return New SqlType(TKind.Date)
                    Case "DATEDIFF", "DATEPART", "YEAR", "MONTH", "DAY", "LEN", "CHARINDEX", "COUNT", "ASCII", "UNICODE", "ISNUMERIC", "ISDATE", "DATALENGTH", "OBJECT_ID"
                        Return New SqlType(TKind.Int)
                    Case "COUNT_BIG", "ROW_NUMBER", "RANK", "DENSE_RANK", "NTILE" : Return New SqlType(TKind.BigInt)
                    Case "ISNULL", "SUM", "MIN", "MAX", "AVG", "ABS", "ROUND", "FLOOR", "CEILING", "SIGN" : Return If(a0 Is Nothing, Nothing, ExprType(a0))
                    Case "SQRT", "POWER", "EXP", "LOG", "LOG10", "PI", "RAND", "SQUARE", "STDEV" : Return New SqlType(TKind.Float)
                    Case "NEWID", "NEWSEQUENTIALID" : Return New SqlType(TKind.Guid)
                    Case "DATENAME", "SUBSTRING", "LTRIM", "RTRIM", "TRIM", "UPPER", "LOWER", "REVERSE", "REPLACE", "SPACE", "REPLICATE", "CHAR", "NCHAR", "STR", "CONCAT"
                        Return New SqlType(TKind.NVarChar, -1)
                End Select
        End Select
        Return Nothing
    End Function

    Private Function Widest(list As IEnumerable(Of ScalarExpression)) As SqlType
        Dim t As SqlType = Nothing
        For Each x In list
            If x IsNot Nothing Then t = SqlType.Wider(t, ExprType(x))
        Next
        Return t
    End Function

    ''' <summary>The type of a column, from the tables of the FROM clauses in scope, the innermost first. A scope with a table whose
    ''' columns are unknown (a common table expression, a catalog function) ends the search.</summary>
    Private Function TypeOfColumn(c As ColumnReferenceExpression) As SqlType
        If c.MultiPartIdentifier Is Nothing Then Return Nothing
        Dim ids = c.MultiPartIdentifier.Identifiers
        Dim name = ids(ids.Count - 1).Value
        Dim qualifier = If(ids.Count >= 2, ids(ids.Count - 2).Value, Nothing)
        For k = Froms.Count - 1 To 0 Step -1
            Dim opaque = False
            For Each t In Leaves(Froms(k))
                Dim n = TryCast(t, NamedTableReference)
                If qualifier IsNot Nothing AndAlso Not qualifier.Equals(If(RefName(t), TryCast(t, TableReferenceWithAlias)?.Alias?.Value), StringComparison.OrdinalIgnoreCase) AndAlso
                   Not (n IsNot Nothing AndAlso qualifier.Equals(n.SchemaObject.BaseIdentifier.Value, StringComparison.OrdinalIgnoreCase)) Then Continue For
                Dim found As SqlType = Nothing
                Dim cte As CommonTableExpression = Nothing
                If n IsNot Nothing AndAlso n.SchemaObject.SchemaIdentifier Is Nothing Then CteDefs.TryGetValue(n.SchemaObject.BaseIdentifier.Value, cte)
                If TypeOf t Is QueryDerivedTable OrElse cte IsNot Nothing Then
                    Dim columns = If(cte IsNot Nothing, cte.Columns, DirectCast(t, QueryDerivedTable).Columns)
                    Dim i = columns.ToList().FindIndex(Function(x) x.Value.Equals(name, StringComparison.OrdinalIgnoreCase))
                    found = QueryType(If(cte IsNot Nothing, cte.QueryExpression, DirectCast(t, QueryDerivedTable).QueryExpression), If(i >= 0, Nothing, name), Math.Max(i, 0))
                    opaque = opaque OrElse found Is Nothing
                Else
                    Dim pgName = If(n IsNot Nothing, If(SpecialTable(n.SchemaObject) Is Nothing, ObjectName(n.SchemaObject), Nothing),
                                    If(TypeOf t Is VariableTableReference, Sc.GetTableVar(DirectCast(t, VariableTableReference).Variable.Name), Nothing))
                    Dim info = TableOf(pgName)
                    found = info?.Columns.Values.FirstOrDefault(Function(x) x.Name.Equals(name, StringComparison.OrdinalIgnoreCase))?.Type
                    opaque = opaque OrElse info Is Nothing
                End If
                If found IsNot Nothing OrElse qualifier IsNot Nothing Then Return found
            Next
            If opaque Then Return Nothing
        Next
        Return Nothing
    End Function

    Private Shared Function Leaves(refs As IEnumerable(Of TableReference)) As IEnumerable(Of TableReference)
        Return refs.SelectMany(Function(t) If(TypeOf t Is JoinTableReference, Leaves({DirectCast(t, JoinTableReference).FirstTableReference, DirectCast(t, JoinTableReference).SecondTableReference}),
                                             If(TypeOf t Is JoinParenthesisTableReference, Leaves({DirectCast(t, JoinParenthesisTableReference).Join}), {t})))
    End Function

    Public Function TableOf(pgName As String) As TableInfo
        If pgName Is Nothing Then Return Nothing
        Dim t As TableInfo = Nothing
        If Not Tables.TryGetValue(pgName, t) Then t = Catalog.ByName(S, pgName) : Tables(pgName) = t
        Return t
    End Function

    ''' <summary>The type of a column of a query, by name or else by position, in its first SELECT.</summary>
    Private Function QueryType(q As QueryExpression, name As String, Optional index As Integer = 0) As SqlType
        While TypeOf q Is BinaryQueryExpression OrElse TypeOf q Is QueryParenthesisExpression
            q = If(TypeOf q Is BinaryQueryExpression, DirectCast(q, BinaryQueryExpression).FirstQueryExpression, DirectCast(q, QueryParenthesisExpression).QueryExpression)
        End While
        Dim spec = TryCast(q, QuerySpecification)
        If spec Is Nothing Then Return Nothing
        Froms.Add(If(spec.FromClause?.TableReferences, New List(Of TableReference)))
        Try
            Dim items = spec.SelectElements
            If name Is Nothing Then
                Return If(index < items.Count AndAlso TypeOf items(index) Is SelectScalarExpression, ExprType(DirectCast(items(index), SelectScalarExpression).Expression), Nothing)
            End If
            For Each se In items.OfType(Of SelectScalarExpression)()
                Dim written = If(se.ColumnName?.Value, TryCast(se.Expression, ColumnReferenceExpression)?.MultiPartIdentifier?.Identifiers.Last().Value)
                If name.Equals(written, StringComparison.OrdinalIgnoreCase) Then Return ExprType(se.Expression)
            Next
            If Not items.Any(Function(el) TypeOf el Is SelectStarExpression) Then Return Nothing
            Dim ref As New MultiPartIdentifier
            ref.Identifiers.Add(New Identifier With {.Value = name})
            Return TypeOfColumn(New ColumnReferenceExpression With {.MultiPartIdentifier = ref})
        Finally
            Froms.RemoveAt(Froms.Count - 1)
        End Try
    End Function

    ''' <summary>An expression where SQL Server converts it to type t (ISNULL, CASE, COALESCE, UNION, INSERT, UPDATE): a string
    ''' literal converts here as SQL Server converts it ('' is 0, or 1900-01-01 for a date); a value of another family (a string
    ''' where a number goes, a number where a date goes) converts in PostgreSQL.</summary>
    Public Function Conform(e As ScalarExpression, t As SqlType) As String
        If t Is Nothing Then Return Expr(e)
        Dim x = e
        While TypeOf x Is ParenthesisExpression
            x = DirectCast(x, ParenthesisExpression).Expression
        End While
        If TypeOf x Is StringLiteral AndAlso Not t.IsString AndAlso Not t.IsBinary AndAlso t.Kind <> TKind.Guid Then
            Try
                Return Cast(Lit(SqlType.Canonical(t.Convert(DirectCast(x, StringLiteral).Value))), t)
            Catch ex As SqlError
                Return Expr(e) ' SQL Server fails only where the value is used; PostgreSQL fails as before
            End Try
        End If
        Dim et = ExprType(e)
        If et Is Nothing OrElse et.SameFamily(t) AndAlso Not (t.IsInteger AndAlso Not et.IsInteger) Then Return Expr(e)
        Return Cast(Expr(e), t) ' also a fraction into an integer, which SQL Server truncates
    End Function

    '--- expressions --------------------------------------------------------------------------

    ''' <summary>Row mode (SELECT @v = @v + col FROM …): columns, aggregates and subqueries become numbered
    ''' placeholders, and their SQL, made by ItemSource, is collected in RowItems.</summary>
    Public RowItems As List(Of String)
    Public ItemSource As Translator

    Public Function Expr(e As ScalarExpression) As String
        If RowItems IsNot Nothing AndAlso (TypeOf e Is ColumnReferenceExpression OrElse TypeOf e Is ScalarSubquery OrElse
                (TypeOf e Is FunctionCall AndAlso DirectCast(e, FunctionCall).OverClause Is Nothing AndAlso
                 {"COUNT", "COUNT_BIG", "SUM", "AVG", "MIN", "MAX", "STDEV"}.Contains(DirectCast(e, FunctionCall).FunctionName.Value.ToUpperInvariant()))) Then
            RowItems.Add(ItemSource.Expr(e))
            Return ChrW(1) & (RowItems.Count - 1) & ChrW(1)
        End If
        Select Case True
            Case TypeOf e Is ColumnReferenceExpression : Return Col(DirectCast(e, ColumnReferenceExpression))
            Case TypeOf e Is VariableReference : Return Var(DirectCast(e, VariableReference).Name)
            Case TypeOf e Is GlobalVariableExpression : Return GlobalVar(DirectCast(e, GlobalVariableExpression).Name)
            Case TypeOf e Is StringLiteral : Return Lit(FixDate(DirectCast(e, StringLiteral).Value))
            Case TypeOf e Is NullLiteral : Return "NULL"
            Case TypeOf e Is IntegerLiteral, TypeOf e Is NumericLiteral, TypeOf e Is RealLiteral : Return DirectCast(e, Literal).Value
            ' Only $, £ and € are stripped here. SQL Server also accepts other currency symbols,
            ' such as ¥, before a money literal.
            Case TypeOf e Is MoneyLiteral : Return DirectCast(e, Literal).Value.TrimStart("$"c, "£"c, "€"c)
            Case TypeOf e Is BinaryLiteral : Return $"'\x{If(DirectCast(e, Literal).Value.Length Mod 2 = 1, "0", "")}{DirectCast(e, Literal).Value.Substring(2)}'::bytea"
            Case TypeOf e Is DefaultLiteral : Return "DEFAULT"
            Case TypeOf e Is ParenthesisExpression : Return "(" & Expr(DirectCast(e, ParenthesisExpression).Expression) & ")"
            Case TypeOf e Is UnaryExpression
                Dim u = DirectCast(e, UnaryExpression)
                Select Case u.UnaryExpressionType
                    Case UnaryExpressionType.Negative : Return "(-" & Expr(u.Expression) & ")"
                    Case UnaryExpressionType.BitwiseNot : Return "(~" & Expr(u.Expression) & ")"
                    Case Else : Return Expr(u.Expression)
                End Select
            Case TypeOf e Is BinaryExpression
                Dim b = DirectCast(e, BinaryExpression)
                Dim op As String
                Select Case b.BinaryExpressionType
                    Case BinaryExpressionType.Add : op = " + "
                    Case BinaryExpressionType.Subtract : op = " - "
                    Case BinaryExpressionType.Multiply : op = " * "
                    Case BinaryExpressionType.Divide : op = " / "
                    Case BinaryExpressionType.Modulo : op = " % "
                    Case BinaryExpressionType.BitwiseAnd : op = " & "
                    Case BinaryExpressionType.BitwiseOr : op = " | "
                    Case BinaryExpressionType.BitwiseXor : op = " # "
                    Case Else : Throw Unsupported(e)
                End Select
                ' A binary literal beside an operator takes the other side's integer type: 0x10 is 16.
                Dim side = Function(x As ScalarExpression) If(TypeOf x Is BinaryLiteral, System.Convert.ToInt64(DirectCast(x, Literal).Value.Substring(2).PadLeft(1, "0"c), 16).ToString(), Expr(x))
                Return "(" & side(b.FirstExpression) & op & side(b.SecondExpression) & ")"
            Case TypeOf e Is FunctionCall : Return Func(DirectCast(e, FunctionCall))
            Case TypeOf e Is LeftFunctionCall
                Dim l = DirectCast(e, LeftFunctionCall)
                Return $"tsql.left({Str(l.Parameters(0))}, {Expr(l.Parameters(1))})"
            Case TypeOf e Is RightFunctionCall
                Dim r = DirectCast(e, RightFunctionCall)
                Return $"tsql.right({Str(r.Parameters(0))}, {Expr(r.Parameters(1))})"
            Case TypeOf e Is CastCall
                Dim c = DirectCast(e, CastCall)
                Return Cast(Expr(c.Parameter), SqlType.FromRef(c.DataType, True))
            Case TypeOf e Is TryCastCall
                Dim c = DirectCast(e, TryCastCall)
                Return Cast(Expr(c.Parameter), SqlType.FromRef(c.DataType, True))
            Case TypeOf e Is ConvertCall
                Dim c = DirectCast(e, ConvertCall)
                Return Convert(c.DataType, c.Parameter, c.Style)
            Case TypeOf e Is TryConvertCall
                Dim c = DirectCast(e, TryConvertCall)
                Return Convert(c.DataType, c.Parameter, c.Style)
            Case TypeOf e Is ScalarSubquery : Return "(" & SubQuery(DirectCast(e, ScalarSubquery).QueryExpression) & ")"
            Case TypeOf e Is SearchedCaseExpression
                Dim c = DirectCast(e, SearchedCaseExpression)
                Dim t = ExprType(c)
                Dim sb As New StringBuilder("CASE")
                For Each w In c.WhenClauses
                    sb.Append(" WHEN ").Append(Cond(w.WhenExpression)).Append(" THEN ").Append(Conform(w.ThenExpression, t))
                Next
                If c.ElseExpression IsNot Nothing Then sb.Append(" ELSE ").Append(Conform(c.ElseExpression, t))
                Return sb.Append(" END").ToString()
            Case TypeOf e Is SimpleCaseExpression
                Dim c = DirectCast(e, SimpleCaseExpression)
                Dim t = ExprType(c)
                Dim sb As New StringBuilder("CASE " & Expr(c.InputExpression))
                For Each w In c.WhenClauses
                    sb.Append(" WHEN ").Append(Expr(w.WhenExpression)).Append(" THEN ").Append(Conform(w.ThenExpression, t))
                Next
                If c.ElseExpression IsNot Nothing Then sb.Append(" ELSE ").Append(Conform(c.ElseExpression, t))
                Return sb.Append(" END").ToString()
            Case TypeOf e Is CoalesceExpression
                Dim t = ExprType(e)
                Return "COALESCE(" & String.Join(", ", DirectCast(e, CoalesceExpression).Expressions.Select(Function(x) Conform(x, t))) & ")"
            Case TypeOf e Is NullIfExpression
                Dim n = DirectCast(e, NullIfExpression)
                Return $"NULLIF({Expr(n.FirstExpression)}, {Expr(n.SecondExpression)})"
            Case TypeOf e Is IIfCall
                Dim i = DirectCast(e, IIfCall)
                Dim t = ExprType(i)
                Return $"CASE WHEN {Cond(i.Predicate)} THEN {Conform(i.ThenExpression, t)} ELSE {Conform(i.ElseExpression, t)} END"
            Case TypeOf e Is ParameterlessCall
                Select Case DirectCast(e, ParameterlessCall).ParameterlessCallType
                    Case ParameterlessCallType.CurrentTimestamp : Return "tsql.getdate()"
                    Case ParameterlessCallType.CurrentDate : Return "CAST(tsql.getdate() AS date)"
                    ' Every other niladic call (USER, SESSION_USER, SYSTEM_USER, CURRENT_USER)
                    ' gives 'dbo' here. SQL Server gives the current database user, and for
                    ' SYSTEM_USER the login name.
                    Case Else : Return Lit("dbo")
                End Select
        End Select
        Throw Unsupported(e)
    End Function

    ''' <summary>An argument where T-SQL wants a string: numbers, money and dates convert as CAST(… AS nvarchar) does.</summary>
    Private Function Str(e As ScalarExpression) As String
        If TypeOf e Is StringLiteral Then Return Expr(e)
        Return $"tsql.to_str({Expr(e)}, -1)"
    End Function

    ''' <summary>SQL Server reads 'yyyy-MM-dd HH:mm:ss:fff' with a colon before the milliseconds; PostgreSQL needs a point.</summary>
    Private Shared ReadOnly ColonMs As New RegularExpressions.Regex("^(\d{4}-\d\d-\d\d[ T]\d{1,2}:\d\d:\d\d):(\d{1,3})$")
    Private Shared Function FixDate(s As String) As String
        Return If(s.Length >= 20 AndAlso s.Length <= 27, ColonMs.Replace(s, "$1.$2"), s)
    End Function

    Public Function Cast(x As String, t As SqlType) As String
        Select Case t.Kind
            Case TKind.Int : Return $"tsql.to_int({x})"
            Case TKind.BigInt, TKind.RowVersion : Return $"tsql.to_bigint({x})"
            Case TKind.SmallInt, TKind.TinyInt : Return $"tsql.to_smallint({x})"
            Case TKind.Bit : Return $"tsql.to_bit({x})"
            Case TKind.DateTime, TKind.SmallDateTime, TKind.DateTime2 : Return $"tsql.to_dt({x})"
            Case TKind.Date : Return $"CAST(tsql.to_dt({x}) AS date)"
            Case TKind.Money, TKind.SmallMoney : Return $"CAST(tsql.to_money({x}) AS {t.PgType()})"
            Case TKind.Time : Return $"tsql.to_time({x})"
            Case TKind.VarBinary, TKind.Binary, TKind.Image : Return $"tsql.to_bin({x})"
            Case TKind.Xml : Return $"CAST({x} AS text)"
            Case Else
                If t.IsString Then Return $"tsql.to_str({x}, {t.Length})"
                Return $"CAST({x} AS {t.PgType()})"
        End Select
    End Function

    Private Function Convert(dt As DataTypeReference, p As ScalarExpression, style As ScalarExpression) As String
        Dim t = SqlType.FromRef(dt, True)
        If style Is Nothing Then Return Cast(Expr(p), t)
        If t.IsString Then Return $"tsql.to_str(tsql.convert_str({Expr(p)}, {Expr(style)}), {t.Length})"
        If t.IsDateTime Then Return Cast($"tsql.str_to_dt(({Expr(p)})::text, {Expr(style)})", t)
        Return Cast(Expr(p), t)
    End Function

    Private Shared Function DatePart(e As ScalarExpression) As String
        Dim p = If(TypeOf e Is ColumnReferenceExpression, DirectCast(e, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value,
                   If(TypeOf e Is Literal, DirectCast(e, Literal).Value, ""))
        Select Case p.ToLowerInvariant()
            Case "yy", "yyyy", "year" : Return "'year'"
            Case "qq", "q", "quarter" : Return "'quarter'"
            Case "mm", "m", "month" : Return "'month'"
            Case "dy", "y", "dayofyear" : Return "'dayofyear'"
            Case "dd", "d", "day" : Return "'day'"
            Case "wk", "ww", "week" : Return "'week'"
            Case "dw", "w", "weekday" : Return "'weekday'"
            Case "hh", "hour" : Return "'hour'"
            Case "mi", "n", "minute" : Return "'minute'"
            Case "ss", "s", "second" : Return "'second'"
            Case "ms", "millisecond" : Return "'millisecond'"
            ' Dateparts that SQL Server also accepts, such as microsecond, nanosecond, iso_week
            ' and tzoffset, raise error 155 here.
            Case Else : Throw New SqlError(155, $"'{p}' is not a recognized datepart option.")
        End Select
    End Function

    Private Function Func(f As FunctionCall) As String
        Dim name = f.FunctionName.Value.ToUpperInvariant()
        Dim a = f.Parameters
        Dim args = Function() String.Join(", ", a.Select(AddressOf Expr))
        Dim over = If(f.OverClause Is Nothing, "", " " & OverSql(f.OverClause))
        Dim distinct = If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "")
        If f.CallTarget IsNot Nothing Then
            If TypeOf f.CallTarget Is MultiPartIdentifierCallTarget Then Return $"{Q(f.FunctionName.Value)}({args()})"
            Throw Unsupported(f)
        End If
        Select Case name
            Case "ISNULL"
                ' the result has the type of the first argument, and the second converts to it
                Dim t = ExprType(a(0))
                If t IsNot Nothing Then Return $"COALESCE({Expr(a(0))}, {Conform(a(1), t)})"
                If TypeOf a(1) Is StringLiteral AndAlso DirectCast(a(1), StringLiteral).Value = "" AndAlso Not TypeOf a(0) Is Literal Then
                    Dim x = Expr(a(0))
                    Return $"COALESCE({x}, tsql.blank_of({x}))"
                End If
                If TypeOf a(1) Is IntegerLiteral AndAlso Not TypeOf a(0) Is Literal Then Return $"tsql.isnull({args()})"
                Return $"COALESCE({args()})"
            Case "GETDATE", "SYSDATETIME", "GETUTCDATE", "SYSUTCDATETIME" : Return "tsql.getdate()"
            Case "DATEADD" : Return $"tsql.dateadd({DatePart(a(0))}, {Expr(a(1))}, tsql.to_dt({Expr(a(2))}))"
            Case "DATEDIFF" : Return $"tsql.datediff({DatePart(a(0))}, tsql.to_dt({Expr(a(1))}), tsql.to_dt({Expr(a(2))}))"
            Case "DATEPART" : Return $"tsql.datepart({DatePart(a(0))}, tsql.to_dt({Expr(a(1))}))"
            Case "DATENAME" : Return $"tsql.datename({DatePart(a(0))}, tsql.to_dt({Expr(a(1))}))"
            Case "YEAR", "MONTH", "DAY" : Return $"tsql.datepart('{name.ToLowerInvariant()}', tsql.to_dt({Expr(a(0))}))"
            Case "DATEFROMPARTS" : Return $"make_date({args()})"
            Case "EOMONTH" : Return $"tsql.eomonth(tsql.to_dt({Expr(a(0))}){If(a.Count > 1, ", " & Expr(a(1)), "")})"
            Case "LEN" : Return $"tsql.len({Str(a(0))})"
            Case "DATALENGTH" : Return $"octet_length({Expr(a(0))})"
            Case "CHARINDEX" : Return $"tsql.charindex({Str(a(0))}, {Str(a(1))}{If(a.Count > 2, ", " & Expr(a(2)), "")})"
            Case "SUBSTRING" : Return $"tsql.substring({If(TypeOf a(0) Is BinaryLiteral, Expr(a(0)), Str(a(0)))}, {Expr(a(1))}, {Expr(a(2))})"
            Case "LTRIM", "RTRIM", "TRIM", "UPPER", "LOWER", "REVERSE" : Return $"tsql.{name.ToLowerInvariant()}({Str(a(0))})"
            Case "REPLACE" : Return $"tsql.replace({Str(a(0))}, {Str(a(1))}, {Str(a(2))})"
            Case "SPACE", "REPLICATE", "CHAR" : Return $"tsql.{name.ToLowerInvariant()}({args()})"
            Case "NCHAR" : Return $"tsql.char({args()})"
            Case "ASCII", "UNICODE" : Return $"ascii({args()})"
            Case "STR" : Return $"tsql.str({args()})"
            Case "ROUND" : Return $"tsql.round({args()})"
            Case "ABS", "FLOOR", "CEILING", "SIGN", "SQRT", "POWER", "EXP", "PI", "SIN", "COS", "TAN"
                Return $"{name.ToLowerInvariant()}({args()})"
            Case "SQUARE" : Return $"power({args()}, 2)"
            Case "LOG" : Return If(a.Count = 1, $"ln({args()})", $"log({Expr(a(1))}, {Expr(a(0))})")
            Case "LOG10" : Return $"log({args()})"
            ' Any argument is dropped here, so RAND(seed) gives a fresh random value each time,
            ' whereas in SQL Server a seed makes the sequence repeatable.
            Case "RAND" : Return "random()"
            ' NEWSEQUENTIALID gives a random uuid here, whereas SQL Server's values increase from
            ' one call to the next on a machine.
            Case "NEWID", "NEWSEQUENTIALID" : Return "gen_random_uuid()"
            Case "COUNT" : Aggregates += 1 : Return $"CAST(count({distinct}{If(a.Count = 0, "*", args())}){over} AS integer)"
            Case "COUNT_BIG" : Aggregates += 1 : Return $"count({distinct}{If(a.Count = 0, "*", args())}){over}"
            Case "SUM", "AVG" : Aggregates += If(over = "", 1, 0) : Return $"tsql.{name.ToLowerInvariant()}({distinct}{args()}){over}"
            Case "MIN", "MAX" : Aggregates += If(over = "", 1, 0) : Return $"{name.ToLowerInvariant()}({distinct}{args()}){over}"
            Case "STDEV" : Aggregates += 1 : Return $"stddev_samp({args()}){over}"
            Case "ROW_NUMBER", "RANK", "DENSE_RANK", "NTILE" : Return $"{name.ToLowerInvariant()}({args()}){over}"
            ' a sub-select, so that a filter on the catalog views looks the name up once, not on every row
            Case "OBJECT_ID" : Return $"(SELECT tsql.object_id({Expr(a(0))}, {If(a.Count > 1, Expr(a(1)), "NULL")}, {Lit(S.DbSchema)}))"
            Case "OBJECTPROPERTY" : Return $"tsql.objectproperty({args()})"
            ' The argument is ignored, so DB_NAME(id) always names the session's database here,
            ' whereas SQL Server names the database with that id.
            Case "DB_NAME" : Return Lit(S.Db)
            Case "DB_ID" : Return $"(SELECT dbid FROM master.sysdatabases WHERE name = {If(a.Count > 0, Expr(a(0)), Lit(S.Db))})"
            ' Always 'dbo' here, and any id passed to USER_NAME is ignored. SQL Server returns the
            ' current database user, or the user with the given id.
            Case "USER_NAME", "CURRENT_USER" : Return Lit("dbo")
            Case "SUSER_SNAME", "SUSER_NAME", "SYSTEM_USER" : Return Lit(S.UserName)
            Case "HOST_NAME" : Return Lit(S.HostName)
            Case "APP_NAME" : Return Lit(S.AppName)
            ' SCOPE_IDENTITY gives the same value as @@IDENTITY here. In SQL Server the two differ
            ' when a trigger inserts into another identity table, because SCOPE_IDENTITY sees only
            ' the current scope.
            Case "SCOPE_IDENTITY" : Return GlobalVar("@@IDENTITY")
            Case "ISNUMERIC" : Return $"tsql.isnumeric({Str(a(0))})"
            Case "ISDATE" : Return $"tsql.isdate({Str(a(0))})"
            Case "CONCAT" : Return $"CAST(concat({args()}) AS tsql.citext)"
        End Select
        ' Built-ins not listed above, such as FORMAT, STRING_AGG or DATEDIFF_BIG, raise error 195
        ' here, though SQL Server has them.
        Throw New SqlError(195, $"'{f.FunctionName.Value}' is not a recognized built-in function name.")
    End Function

    Private Function OverSql(o As OverClause) As String
        Dim parts As New List(Of String)
        If o.Partitions IsNot Nothing AndAlso o.Partitions.Count > 0 Then parts.Add("PARTITION BY " & String.Join(", ", o.Partitions.Select(AddressOf Expr)))
        If o.OrderByClause IsNot Nothing Then parts.Add(OrderBy(o.OrderByClause))
        ' A ROWS or RANGE frame in the OVER clause is not read here, so the window uses
        ' PostgreSQL's default frame, whereas SQL Server applies the frame as written.
        Return "OVER (" & String.Join(" ", parts) & ")"
    End Function

    '--- conditions ----------------------------------------------------------------------------

    Public Function Cond(b As BooleanExpression) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = DirectCast(b, BooleanComparisonExpression)
                Return "(" & Operand(c.FirstExpression, c.SecondExpression) & CompareOp(c.ComparisonType) & Operand(c.SecondExpression, c.FirstExpression) & ")"
            Case TypeOf b Is BooleanBinaryExpression
                Dim c = DirectCast(b, BooleanBinaryExpression)
                Return "(" & Cond(c.FirstExpression) & If(c.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & Cond(c.SecondExpression) & ")"
            Case TypeOf b Is BooleanNotExpression : Return "(NOT " & Cond(DirectCast(b, BooleanNotExpression).Expression) & ")"
            Case TypeOf b Is BooleanParenthesisExpression : Return "(" & Cond(DirectCast(b, BooleanParenthesisExpression).Expression) & ")"
            Case TypeOf b Is BooleanIsNullExpression
                Dim c = DirectCast(b, BooleanIsNullExpression)
                Return "(" & Expr(c.Expression) & If(c.IsNot, " IS NOT NULL)", " IS NULL)")
            Case TypeOf b Is InPredicate
                Dim c = DirectCast(b, InPredicate)
                Dim list = If(c.Subquery IsNot Nothing, SubQuery(c.Subquery.QueryExpression), String.Join(", ", c.Values.Select(AddressOf Expr)))
                Return "(" & Expr(c.Expression) & If(c.NotDefined, " NOT IN (", " IN (") & list & "))"
            Case TypeOf b Is LikePredicate
                Dim c = DirectCast(b, LikePredicate)
                Dim esc = If(c.EscapeExpression Is Nothing, "''", Expr(c.EscapeExpression))
                ' ILIKE matches regardless of case, whatever the collation. PostgreSQL patterns
                ' also have no [ ] character classes, so T-SQL's '[a-c]%' matches only a literal
                ' bracket here.
                Return $"({Str(c.FirstExpression)}{If(c.NotDefined, " NOT", "")} ILIKE {Str(c.SecondExpression)} ESCAPE {esc})"
            Case TypeOf b Is BooleanTernaryExpression
                Dim c = DirectCast(b, BooleanTernaryExpression)
                Return "(" & Expr(c.FirstExpression) & If(c.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT BETWEEN ", " BETWEEN ") &
                    Expr(c.SecondExpression) & " AND " & Expr(c.ThirdExpression) & ")"
            Case TypeOf b Is ExistsPredicate : Return "(EXISTS (" & SubQuery(DirectCast(b, ExistsPredicate).Subquery.QueryExpression) & "))"
            Case TypeOf b Is SubqueryComparisonPredicate
                Dim c = DirectCast(b, SubqueryComparisonPredicate)
                Dim kind = If(c.SubqueryComparisonPredicateType = SubqueryComparisonPredicateType.All, " ALL (", " ANY (")
                Return "(" & Expr(c.Expression) & CompareOp(c.ComparisonType) & kind & SubQuery(c.Subquery.QueryExpression) & "))"
        End Select
        Throw Unsupported(b)
    End Function

    ''' <summary>'' compares as a string, so that a number compared with it sees 0, as in SQL Server; so does a string compared
    ''' with money, which converts it as money.</summary>
    Private Function Operand(e As ScalarExpression, other As ScalarExpression) As String
        If TypeOf e Is StringLiteral AndAlso (DirectCast(e, StringLiteral).Value = "" OrElse {TKind.Money, TKind.SmallMoney}.Contains(If(ExprType(other)?.Kind, TKind.Int))) Then Return $"CAST({Expr(e)} AS tsql.citext)"
        Return Expr(e)
    End Function

    Private Shared Function CompareOp(t As BooleanComparisonType) As String
        Select Case t
            Case BooleanComparisonType.Equals : Return " = "
            Case BooleanComparisonType.GreaterThan : Return " > "
            Case BooleanComparisonType.LessThan : Return " < "
            Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : Return " >= "
            Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : Return " <= "
            Case BooleanComparisonType.NotEqualToBrackets, BooleanComparisonType.NotEqualToExclamation : Return " <> "
            Case BooleanComparisonType.IsDistinctFrom : Return " IS DISTINCT FROM "
            Case BooleanComparisonType.IsNotDistinctFrom : Return " IS NOT DISTINCT FROM "
            Case Else : Throw New SqlError(4147, "The query uses non-ANSI outer join operators (""*="" or ""=*"").")
        End Select
    End Function

    '--- queries ---------------------------------------------------------------------------------

    ''' <summary>The outermost query of a statement: records the names and types of its select list.</summary>
    Public Function TopQuery(q As QueryExpression, Optional defaultOrder As Boolean = False) As String
        OutputNames = New List(Of String) : OutputTypes = New List(Of SqlType)
        Dim first = q
        While Not TypeOf first Is QuerySpecification
            If TypeOf first Is BinaryQueryExpression Then
                first = DirectCast(first, BinaryQueryExpression).FirstQueryExpression
            ElseIf TypeOf first Is QueryParenthesisExpression Then
                first = DirectCast(first, QueryParenthesisExpression).QueryExpression
            Else
                Exit While
            End If
        End While
        Dim spec = TryCast(first, QuerySpecification)
        If spec IsNot Nothing Then
            For Each el In spec.SelectElements
                If TypeOf el Is SelectStarExpression Then
                    OutputNames.Add(Nothing) : OutputTypes.Add(Nothing)
                ElseIf TypeOf el Is SelectScalarExpression Then
                    Dim se = DirectCast(el, SelectScalarExpression)
                    Dim name = ""
                    If se.ColumnName IsNot Nothing Then
                        name = se.ColumnName.Value
                    ElseIf TypeOf se.Expression Is ColumnReferenceExpression AndAlso DirectCast(se.Expression, ColumnReferenceExpression).MultiPartIdentifier IsNot Nothing Then
                        name = DirectCast(se.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
                    End If
                    OutputNames.Add(name)
                    OutputTypes.Add(StatedType(se.Expression))
                Else
                    OutputNames.Add("") : OutputTypes.Add(Nothing)
                End If
            Next
        End If
        Return Query(q, defaultOrder)
    End Function

    ''' <summary>The type an expression states by itself, if any.</summary>
    Private Function StatedType(e As ScalarExpression) As SqlType
        While TypeOf e Is ParenthesisExpression
            e = DirectCast(e, ParenthesisExpression).Expression
        End While
        If TypeOf e Is CastCall Then Return SqlType.FromRef(DirectCast(e, CastCall).DataType, True)
        If TypeOf e Is ConvertCall Then Return SqlType.FromRef(DirectCast(e, ConvertCall).DataType, True)
        If TypeOf e Is VariableReference Then Return Sc.GetVar(DirectCast(e, VariableReference).Name).Type
        If TypeOf e Is FunctionCall AndAlso DirectCast(e, FunctionCall).FunctionName.Value.Equals("ISNULL", StringComparison.OrdinalIgnoreCase) Then Return ExprType(e)
        Return Nothing
    End Function

    Public Function SubQuery(q As QueryExpression) As String
        Return Query(q, False)
    End Function

    Public Function Query(q As QueryExpression, defaultOrder As Boolean) As String
        Dim sql As String
        If TypeOf q Is QuerySpecification Then
            Return Spec(DirectCast(q, QuerySpecification), defaultOrder)
        ElseIf TypeOf q Is QueryParenthesisExpression Then
            sql = "(" & Query(DirectCast(q, QueryParenthesisExpression).QueryExpression, False) & ")"
        ElseIf TypeOf q Is BinaryQueryExpression Then
            Dim b = DirectCast(q, BinaryQueryExpression)
            Dim op = If(b.BinaryQueryExpressionType = BinaryQueryExpressionType.Union, " UNION ",
                        If(b.BinaryQueryExpressionType = BinaryQueryExpressionType.Except, " EXCEPT ", " INTERSECT ")) & If(b.All, "ALL ", "")
            ' each column takes the type of highest precedence among the branches, as in SQL Server
            Dim types = If(ColumnTypes, BranchTypes(b))
            ColumnTypes = types
            sql = Branch(b.FirstQueryExpression) & op
            ColumnTypes = types
            sql &= Branch(b.SecondQueryExpression)
            ColumnTypes = Nothing
        Else
            Throw Unsupported(q)
        End If
        If q.OrderByClause IsNot Nothing Then sql &= " " & OrderBy(q.OrderByClause)
        Return sql
    End Function

    ''' <summary>The column types of a UNION, EXCEPT or INTERSECT: by position, the widest among its SELECTs.</summary>
    Private Function BranchTypes(b As BinaryQueryExpression) As List(Of SqlType)
        Dim specs As New List(Of QuerySpecification), pending As New Stack(Of QueryExpression)({b})
        While pending.Count > 0
            Dim q = pending.Pop()
            If TypeOf q Is BinaryQueryExpression Then
                pending.Push(DirectCast(q, BinaryQueryExpression).SecondQueryExpression) : pending.Push(DirectCast(q, BinaryQueryExpression).FirstQueryExpression)
            ElseIf TypeOf q Is QueryParenthesisExpression Then
                pending.Push(DirectCast(q, QueryParenthesisExpression).QueryExpression)
            ElseIf TypeOf q Is QuerySpecification AndAlso DirectCast(q, QuerySpecification).SelectElements.All(Function(el) TypeOf el Is SelectScalarExpression) Then
                specs.Add(DirectCast(q, QuerySpecification))
            Else
                Return Nothing
            End If
        End While
        Dim n = specs(0).SelectElements.Count
        If specs.Any(Function(x) x.SelectElements.Count <> n) Then Return Nothing
        Dim types = Enumerable.Repeat(Of SqlType)(Nothing, n).ToList()
        For Each qs In specs
            For i = 0 To n - 1
                types(i) = SqlType.Wider(types(i), QueryType(qs, Nothing, i))
            Next
        Next
        Return types
    End Function

    Private Function Branch(q As QueryExpression) As String
        Dim s = TryCast(q, QuerySpecification)
        Dim sql = Query(q, False)
        If s IsNot Nothing AndAlso (s.TopRowFilter IsNot Nothing OrElse s.OrderByClause IsNot Nothing) Then Return "(" & sql & ")"
        Return sql
    End Function

    Private Function OrderBy(o As OrderByClause) As String
        Return "ORDER BY " & String.Join(", ", o.OrderByElements.Select(
            Function(e) Expr(e.Expression) & If(e.SortOrder = SortOrder.Descending, " DESC", "")))
    End Function

    Public Function Spec(q As QuerySpecification, defaultOrder As Boolean, Optional selectList As String = Nothing) As String
        Dim saved = Aggregates
        Aggregates = 0
        Dim types = If(ColumnTypes?.Count = q.SelectElements.Count AndAlso q.SelectElements.All(Function(el) TypeOf el Is SelectScalarExpression), ColumnTypes, Nothing)
        ColumnTypes = Nothing
        Froms.Add(If(q.FromClause?.TableReferences, New List(Of TableReference)))
        Dim sb As New StringBuilder("SELECT ")
        If q.UniqueRowFilter = UniqueRowFilter.Distinct Then sb.Append("DISTINCT ")
        sb.Append(If(selectList, String.Join(", ", q.SelectElements.Select(Function(el, i) SelectItem(el, types?(i))))))
        If q.FromClause IsNot Nothing Then sb.Append(" FROM ").Append(String.Join(", ", q.FromClause.TableReferences.Select(AddressOf TableRef)))
        If q.WhereClause IsNot Nothing Then sb.Append(" WHERE ").Append(Cond(q.WhereClause.SearchCondition))
        If q.GroupByClause IsNot Nothing Then
            sb.Append(" GROUP BY ").Append(String.Join(", ", q.GroupByClause.GroupingSpecifications.Select(
                Function(g) If(TypeOf g Is ExpressionGroupingSpecification, Expr(DirectCast(g, ExpressionGroupingSpecification).Expression), Throw1(g)))))
        End If
        If q.HavingClause IsNot Nothing Then sb.Append(" HAVING ").Append(Cond(q.HavingClause.SearchCondition))
        If q.OrderByClause IsNot Nothing Then
            sb.Append(" ").Append(OrderBy(q.OrderByClause))
        ElseIf (defaultOrder OrElse q.TopRowFilter IsNot Nothing) AndAlso Aggregates = 0 AndAlso q.GroupByClause Is Nothing AndAlso
               q.UniqueRowFilter <> UniqueRowFilter.Distinct AndAlso q.FromClause IsNot Nothing AndAlso q.FromClause.TableReferences.Count = 1 Then
            sb.Append(KeyOrder(q.FromClause.TableReferences(0)))
        End If
        If q.TopRowFilter IsNot Nothing Then
            Dim pct = TryCast(q.TopRowFilter.Expression, IntegerLiteral)
            ' WITH TIES is not read here, so TOP n WITH TIES returns at most n rows, whereas SQL
            ' Server also returns the rows tied with the last one.
            If Not q.TopRowFilter.Percent Then
                sb.Append(" LIMIT ").Append(Expr(q.TopRowFilter.Expression))
            ElseIf pct Is Nothing OrElse pct.Value <> "100" Then
                ' Only TOP 100 PERCENT is accepted here, whereas SQL Server accepts any
                ' percentage.
                Throw Unsupported(q.TopRowFilter)
            End If
        End If
        Aggregates = saved
        Froms.RemoveAt(Froms.Count - 1)
        Return sb.ToString()
    End Function

    Private Function Throw1(f As TSqlFragment) As String
        Throw Unsupported(f)
    End Function

    ''' <summary>Without ORDER BY, SQL Server returns the rows of one table in the order of its clustered primary key.</summary>
    Private Function KeyOrder(t As TableReference) As String
        Dim n = TryCast(t, NamedTableReference)
        If n Is Nothing OrElse SpecialTable(n.SchemaObject) IsNot Nothing Then Return ""
        Dim info = Catalog.ByName(S, ObjectName(n.SchemaObject))
        If info Is Nothing OrElse info.KeyColumns.Count = 0 Then Return ""
        Dim prefix = If(n.Alias IsNot Nothing, Q(n.Alias.Value), ObjectName(n.SchemaObject)) & "."
        Return " ORDER BY " & String.Join(", ", info.KeyColumns.Select(Function(c) prefix & Q(c)))
    End Function

    Private Function SelectItem(el As SelectElement, t As SqlType) As String
        If TypeOf el Is SelectStarExpression Then
            Dim st = DirectCast(el, SelectStarExpression)
            If st.Qualifier Is Nothing Then Return "*"
            Return Q(st.Qualifier.Identifiers.Last().Value) & ".*"
        End If
        If TypeOf el Is SelectScalarExpression Then
            Dim se = DirectCast(el, SelectScalarExpression)
            Dim x = Conform(se.Expression, t)
            If se.ColumnName IsNot Nothing Then Return x & " AS " & Q(se.ColumnName.Value)
            Return x
        End If
        If TypeOf el Is SelectSetVariable Then
            Return Expr(DirectCast(el, SelectSetVariable).Expression)
        End If
        Throw Unsupported(el)
    End Function

    Public Function TableRef(t As TableReference) As String
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = DirectCast(t, NamedTableReference)
                Dim special = SpecialTable(n.SchemaObject)
                Dim aliasName = If(n.Alias IsNot Nothing, n.Alias.Value, If(special IsNot Nothing, n.SchemaObject.BaseIdentifier.Value, Nothing))
                If special IsNot Nothing AndAlso Not special.StartsWith("tsql.") AndAlso Not special.StartsWith("master.") Then special = "(" & special & ")"
                Return If(special, ObjectName(n.SchemaObject)) & If(aliasName IsNot Nothing, " AS " & Q(aliasName), "")
            Case TypeOf t Is VariableTableReference
                Dim v = DirectCast(t, VariableTableReference)
                Return Sc.GetTableVar(v.Variable.Name) & If(v.Alias IsNot Nothing, " AS " & Q(v.Alias.Value), "")
            Case TypeOf t Is QualifiedJoin
                Dim j = DirectCast(t, QualifiedJoin)
                Dim kind As String
                Select Case j.QualifiedJoinType
                    Case QualifiedJoinType.LeftOuter : kind = " LEFT JOIN "
                    Case QualifiedJoinType.RightOuter : kind = " RIGHT JOIN "
                    Case QualifiedJoinType.FullOuter : kind = " FULL JOIN "
                    Case Else : kind = " JOIN "
                End Select
                Return TableRef(j.FirstTableReference) & kind & JoinSide(j.SecondTableReference) & " ON " & Cond(j.SearchCondition)
            Case TypeOf t Is UnqualifiedJoin
                Dim j = DirectCast(t, UnqualifiedJoin)
                Select Case j.UnqualifiedJoinType
                    Case UnqualifiedJoinType.CrossJoin : Return TableRef(j.FirstTableReference) & " CROSS JOIN " & JoinSide(j.SecondTableReference)
                    Case UnqualifiedJoinType.CrossApply : Return TableRef(j.FirstTableReference) & " CROSS JOIN LATERAL " & JoinSide(j.SecondTableReference)
                    Case Else : Return TableRef(j.FirstTableReference) & " LEFT JOIN LATERAL " & JoinSide(j.SecondTableReference) & " ON true"
                End Select
            Case TypeOf t Is JoinParenthesisTableReference
                Return "(" & TableRef(DirectCast(t, JoinParenthesisTableReference).Join) & ")"
            Case TypeOf t Is QueryDerivedTable
                Dim d = DirectCast(t, QueryDerivedTable)
                Dim cols = If(d.Columns IsNot Nothing AndAlso d.Columns.Count > 0, "(" & String.Join(", ", d.Columns.Select(Function(c) Q(c.Value))) & ")", "")
                Return "(" & SubQuery(d.QueryExpression) & ") AS " & Q(If(d.Alias?.Value, "derived")) & cols
            Case TypeOf t Is InlineDerivedTable
                Dim d = DirectCast(t, InlineDerivedTable)
                Dim rows = String.Join(", ", d.RowValues.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(AddressOf Expr)) & ")"))
                Return "(VALUES " & rows & ") AS " & Q(d.Alias.Value) & "(" & String.Join(", ", d.Columns.Select(Function(c) Q(c.Value))) & ")"
        End Select
        Throw Unsupported(t)
    End Function

    Private Function JoinSide(t As TableReference) As String
        If TypeOf t Is JoinTableReference Then Return "(" & TableRef(t) & ")"
        Return TableRef(t)
    End Function

    Public Function Ctes(w As WithCtesAndXmlNamespaces) As String
        If w Is Nothing OrElse w.CommonTableExpressions.Count = 0 Then Return ""
        For Each c In w.CommonTableExpressions
            CteDefs(c.ExpressionName.Value) = c
        Next
        Return "WITH RECURSIVE " & String.Join(", ", w.CommonTableExpressions.Select(
            Function(c) Q(c.ExpressionName.Value) & If(c.Columns.Count > 0, "(" & String.Join(", ", c.Columns.Select(Function(x) Q(x.Value))) & ")", "") &
                " AS (" & SubQuery(c.QueryExpression) & ")")) & " "
    End Function

    '--- data modification -------------------------------------------------------------------------

    ''' <summary>The PostgreSQL name of a DML target (a table, #temp table or table variable).</summary>
    Public Function TargetName(t As TableReference) As String
        If TypeOf t Is NamedTableReference Then Return ObjectName(DirectCast(t, NamedTableReference).SchemaObject)
        If TypeOf t Is VariableTableReference Then Return Sc.GetTableVar(DirectCast(t, VariableTableReference).Variable.Name)
        Throw Unsupported(t)
    End Function

    Public Function Insert(ins As InsertSpecification, Optional returning As String = Nothing) As String
        Dim sb As New StringBuilder("INSERT INTO " & TargetName(ins.Target))
        ' the values convert to the columns' types as SQL Server converts them; without a column list they go, as there,
        ' to the columns other than the identity and rowversion ones
        Dim info = TableOf(TargetName(ins.Target))
        Dim cols = If(info Is Nothing, New List(Of ColumnInfo), If(ins.Columns.Count > 0,
            ins.Columns.Select(Function(c) info.Columns.Values.FirstOrDefault(Function(x) x.Name.Equals(c.MultiPartIdentifier.Identifiers.Last().Value, StringComparison.OrdinalIgnoreCase))),
            info.Columns.OrderBy(Function(kv) kv.Key).Select(Function(kv) kv.Value).Where(Function(c) c.PgName <> info.IdentityColumn AndAlso c.Type.Kind <> TKind.RowVersion)).ToList())
        If ins.Columns.Count > 0 Then
            sb.Append(" (").Append(String.Join(", ", ins.Columns.Select(Function(c) Q(c.MultiPartIdentifier.Identifiers.Last().Value)))).Append(")")
        ElseIf cols.Count > 0 AndAlso Not (TypeOf ins.InsertSource Is ValuesInsertSource AndAlso DirectCast(ins.InsertSource, ValuesInsertSource).IsDefaultValues) Then
            sb.Append(" (").Append(String.Join(", ", cols.Select(Function(c) Q(c.PgName)))).Append(")")
        End If
        Dim colType = Function(i As Integer) If(i < cols.Count, cols(i)?.Type, Nothing)
        Select Case True
            Case TypeOf ins.InsertSource Is ValuesInsertSource
                Dim v = DirectCast(ins.InsertSource, ValuesInsertSource)
                If v.IsDefaultValues Then
                    sb.Append(" DEFAULT VALUES")
                Else
                    sb.Append(" VALUES ").Append(String.Join(", ", v.RowValues.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(Function(x, i) Conform(x, colType(i)))) & ")")))
                End If
            Case TypeOf ins.InsertSource Is SelectInsertSource
                ColumnTypes = Enumerable.Range(0, cols.Count).Select(colType).ToList()
                sb.Append(" ").Append(SubQuery(DirectCast(ins.InsertSource, SelectInsertSource).Select))
                ColumnTypes = Nothing
            Case Else
                Throw Unsupported(ins.InsertSource)
        End Select
        If returning IsNot Nothing Then sb.Append(" RETURNING ").Append(Q(returning))
        Return sb.ToString()
    End Function

    ''' <summary>The value of a SET clause, converted to the type of the column it sets as SQL Server converts it.</summary>
    Private Function SetValue(a As AssignmentSetClause, info As TableInfo) As String
        Dim name = a.Column.MultiPartIdentifier.Identifiers.Last().Value
        Dim value = Conform(a.NewValue, info?.Columns.Values.FirstOrDefault(Function(x) x.Name.Equals(name, StringComparison.OrdinalIgnoreCase))?.Type)
        If a.AssignmentKind <> AssignmentKind.Equals Then value = Compound(Col(a.Column), a.AssignmentKind, value)
        Return value
    End Function

    Private Function SetClauses(clauses As IList(Of SetClause), Optional info As TableInfo = Nothing) As String
        Return String.Join(", ", clauses.Select(Function(c)
                                                     Dim a = TryCast(c, AssignmentSetClause)
                                                     If a Is Nothing OrElse a.Column Is Nothing Then Throw Unsupported(c)
                                                     Dim target = Q(a.Column.MultiPartIdentifier.Identifiers.Last().Value)
                                                     Dim value = SetValue(a, info)
                                                     Return target & " = " & value
                                                 End Function))
    End Function

    Public Shared Function Compound(target As String, kind As AssignmentKind, value As String) As String
        Select Case kind
            Case AssignmentKind.AddEquals : Return $"({target} + {value})"
            Case AssignmentKind.SubtractEquals : Return $"({target} - {value})"
            Case AssignmentKind.MultiplyEquals : Return $"({target} * {value})"
            Case AssignmentKind.DivideEquals : Return $"({target} / {value})"
            Case AssignmentKind.ModEquals : Return $"({target} % {value})"
            Case Else : Return value
        End Select
    End Function

    ''' <summary>Finds, in a FROM clause, the table that an UPDATE or DELETE names as its target: by alias or name, or (byTable)
    ''' as SQL Server does where none is so named, the table of that name under an alias (UPDATE @t SET … FROM @t a JOIN …).</summary>
    Private Shared Function FindTarget(refs As IEnumerable(Of TableReference), name As String, Optional byTable As Boolean = False) As TableReferenceWithAlias
        For Each t In refs
            Select Case True
                Case TypeOf t Is NamedTableReference
                    Dim n = DirectCast(t, NamedTableReference)
                    If If(If(byTable, Nothing, n.Alias?.Value), n.SchemaObject.BaseIdentifier.Value).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return n
                Case TypeOf t Is VariableTableReference
                    Dim v = DirectCast(t, VariableTableReference)
                    If If(If(byTable, Nothing, v.Alias?.Value), v.Variable.Name).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return v
                Case TypeOf t Is JoinTableReference
                    Dim j = DirectCast(t, JoinTableReference)
                    Dim r = FindTarget({j.FirstTableReference, j.SecondTableReference}, name, byTable)
                    If r IsNot Nothing Then Return r
                Case TypeOf t Is JoinParenthesisTableReference
                    Dim r = FindTarget({DirectCast(t, JoinParenthesisTableReference).Join}, name, byTable)
                    If r IsNot Nothing Then Return r
            End Select
        Next
        Return Nothing
    End Function

    Private Shared Function RefName(t As TableReference) As String
        If TypeOf t Is NamedTableReference Then Dim n = DirectCast(t, NamedTableReference) : Return If(n.Alias?.Value, n.SchemaObject.BaseIdentifier.Value)
        If TypeOf t Is VariableTableReference Then Dim v = DirectCast(t, VariableTableReference) : Return If(v.Alias?.Value, v.Variable.Name)
        Return Nothing
    End Function

    ''' <summary>UPDATE; T-SQL's UPDATE alias … FROM a JOIN b becomes an UPDATE joined to its FROM by ctid.</summary>
    Public Function Update(u As UpdateSpecification, w As WithCtesAndXmlNamespaces) As String
        Dim cteSql = Ctes(w)
        Dim tname = RefName(u.Target)
        Dim cte = w?.CommonTableExpressions.FirstOrDefault(Function(c) c.ExpressionName.Value.Equals(tname, StringComparison.OrdinalIgnoreCase))
        If cte IsNot Nothing Then Return UpdateCte(u, w, cte)
        ' UPDATE TOP (n) raises an error here, whereas SQL Server updates n rows of its choosing.
        If u.TopRowFilter IsNot Nothing Then Throw Unsupported(u.TopRowFilter)
        Dim found = If(u.FromClause Is Nothing, Nothing, If(FindTarget(u.FromClause.TableReferences, tname), FindTarget(u.FromClause.TableReferences, tname, True)))
        Froms.Add(If(u.FromClause?.TableReferences, New List(Of TableReference)).Concat(If(found Is Nothing, {u.Target}, {})).ToList())
        Dim info = TableOf(TargetName(If(found, u.Target)))
        Dim whereSql = If(u.WhereClause IsNot Nothing, Cond(u.WhereClause.SearchCondition), Nothing)
        If u.FromClause Is Nothing Then
            Return cteSql & "UPDATE " & TableRef(u.Target) & " SET " & SetClauses(u.SetClauses, info) & If(whereSql IsNot Nothing, " WHERE " & whereSql, "")
        End If
        Dim fromSql = String.Join(", ", u.FromClause.TableReferences.Select(AddressOf TableRef))
        If found Is Nothing Then
            Return cteSql & "UPDATE " & TableRef(u.Target) & " SET " & SetClauses(u.SetClauses, info) & " FROM " & fromSql & If(whereSql IsNot Nothing, " WHERE " & whereSql, "")
        End If
        ' the new values are computed where T-SQL computes them, among the FROM tables only
        Dim targets As New List(Of String), values As New List(Of String)
        For Each c In u.SetClauses
            Dim a = TryCast(c, AssignmentSetClause)
            If a Is Nothing OrElse a.Column Is Nothing Then Throw Unsupported(c)
            Dim value = SetValue(a, info)
            targets.Add(Q(a.Column.MultiPartIdentifier.Identifiers.Last().Value) & " = ""__s"".""__v" & targets.Count & """")
            values.Add(value & " AS ""__v" & values.Count & """")
        Next
        Dim inner = "SELECT " & Q(RefName(found)) & ".ctid AS ""__ctid"", " & String.Join(", ", values) & " FROM " & fromSql & If(whereSql IsNot Nothing, " WHERE " & whereSql, "")
        Return cteSql & "UPDATE " & TargetName(found) & " AS ""__t"" SET " & String.Join(", ", targets) & " FROM (" & inner & ") AS ""__s"" WHERE ""__t"".ctid = ""__s"".""__ctid"""
    End Function

    ''' <summary>UPDATE of a common table expression over one table: the expression carries the rows' ctid.</summary>
    Private Function UpdateCte(u As UpdateSpecification, w As WithCtesAndXmlNamespaces, cte As CommonTableExpression) As String
        Dim qs = TryCast(cte.QueryExpression, QuerySpecification)
        If qs Is Nothing OrElse qs.FromClause Is Nothing OrElse qs.FromClause.TableReferences.Count <> 1 Then Throw Unsupported(cte)
        Dim baseRef = qs.FromClause.TableReferences(0)
        Dim others = w.CommonTableExpressions.Where(Function(c) c IsNot cte).ToList()
        Dim sb As New StringBuilder("WITH RECURSIVE ")
        For Each c In others
            sb.Append(Q(c.ExpressionName.Value)).Append(" AS (").Append(SubQuery(c.QueryExpression)).Append("), ")
        Next
        Dim cteName = Q(cte.ExpressionName.Value)
        Dim inner = Spec(qs, False)
        Dim self = If(TypeOf baseRef Is VariableTableReference AndAlso DirectCast(baseRef, VariableTableReference).Alias Is Nothing,
                      TargetName(baseRef), Q(RefName(baseRef)))
        inner = "SELECT " & self & ".ctid AS ""__ctid"", " & inner.Substring("SELECT ".Length)
        sb.Append(cteName).Append(" AS (").Append(inner).Append(") ")
        DefaultQualifier = cteName
        Dim sets = SetClauses(u.SetClauses)
        Dim whereSql = If(u.WhereClause IsNot Nothing, " AND " & Cond(u.WhereClause.SearchCondition), "")
        DefaultQualifier = Nothing
        Return sb.ToString() & "UPDATE " & TargetName(baseRef) & " AS ""__t"" SET " & sets & " FROM " & cteName & " WHERE ""__t"".ctid = " & cteName & ".""__ctid""" & whereSql
    End Function

    Public Function Delete(d As DeleteSpecification, w As WithCtesAndXmlNamespaces) As String
        Dim cteSql = Ctes(w)
        ' DELETE TOP (n) raises an error here, whereas SQL Server deletes n rows of its choosing.
        If d.TopRowFilter IsNot Nothing Then Throw Unsupported(d.TopRowFilter)
        Dim whereSql = If(d.WhereClause IsNot Nothing, Cond(d.WhereClause.SearchCondition), Nothing)
        If d.FromClause Is Nothing Then
            Return cteSql & "DELETE FROM " & TableRef(d.Target) & If(whereSql IsNot Nothing, " WHERE " & whereSql, "")
        End If
        Dim found = FindTarget(d.FromClause.TableReferences, RefName(d.Target))
        Dim fromSql = String.Join(", ", d.FromClause.TableReferences.Select(AddressOf TableRef))
        If found Is Nothing Then
            Return cteSql & "DELETE FROM " & TableRef(d.Target) & " USING " & fromSql & If(whereSql IsNot Nothing, " WHERE " & whereSql, "")
        End If
        Dim inner = "SELECT " & Q(RefName(found)) & ".ctid AS ""__ctid"" FROM " & fromSql & If(whereSql IsNot Nothing, " WHERE " & whereSql, "")
        Return cteSql & "DELETE FROM " & TargetName(found) & " AS ""__t"" USING (" & inner & ") AS ""__s"" WHERE ""__t"".ctid = ""__s"".""__ctid"""
    End Function

    '--- DDL -------------------------------------------------------------------------------------------

    ''' <summary>CREATE TABLE for a table, #temp table or table variable, with the comments that keep the T-SQL names and types.</summary>
    Public Function CreateTable(pgName As String, origName As String, def As TableDefinition, temp As Boolean) As List(Of String)
        Dim cols As New List(Of String), after As New List(Of String)
        after.Add($"COMMENT ON TABLE {pgName} IS {Lit(origName)}")
        For Each c In def.ColumnDefinitions
            Dim colSql = ColumnSql(pgName, c, after)
            cols.Add(colSql)
        Next
        For Each k In def.TableConstraints
            cols.Add(ConstraintSql(k, Nothing))
        Next
        If def.Indexes IsNot Nothing Then
            For Each ix In def.Indexes
                after.Add($"CREATE {If(ix.Unique, "UNIQUE ", "")}INDEX ON {pgName} (" & String.Join(", ", ix.Columns.Select(Function(x) Col(x.Column) & If(x.SortOrder = SortOrder.Descending, " DESC", ""))) & ")")
            Next
        End If
        Dim result As New List(Of String) From {$"CREATE {If(temp, "TEMP ", "")}TABLE {pgName} ({String.Join(", ", cols)})"}
        result.AddRange(after)
        Return result
    End Function

    Public Function ColumnSql(pgName As String, c As ColumnDefinition, after As List(Of String)) As String
        If c.DataType Is Nothing Then Throw Unsupported(c)
        Dim t = SqlType.FromRef(c.DataType, False)
        Dim name = Q(c.ColumnIdentifier.Value)
        Dim sb As New StringBuilder(name & " " & t.PgType())
        If c.IdentityOptions IsNot Nothing Then
            Dim seed = If(c.IdentityOptions.IdentitySeed IsNot Nothing, Expr(c.IdentityOptions.IdentitySeed), "1")
            Dim inc = If(c.IdentityOptions.IdentityIncrement IsNot Nothing, Expr(c.IdentityOptions.IdentityIncrement), "1")
            sb.Append($" GENERATED BY DEFAULT AS IDENTITY (START WITH {seed} INCREMENT BY {inc} MINVALUE -2147483648)")
        End If
        If t.Kind = TKind.RowVersion Then
            Dim seq = Lit(Q(S.DbSchema) & ".rowversion_seq")
            sb.Append($" NOT NULL DEFAULT nextval({seq})")
            after.Add($"CREATE TRIGGER {Q("rv_" & c.ColumnIdentifier.Value)} BEFORE UPDATE ON {pgName} FOR EACH ROW EXECUTE FUNCTION tsql.rowversion_trg({Lit(c.ColumnIdentifier.Value.ToLowerInvariant())}, {seq})")
        End If
        If c.DefaultConstraint IsNot Nothing Then sb.Append(" DEFAULT ").Append(Expr(c.DefaultConstraint.Expression))
        For Each k In c.Constraints
            If TypeOf k Is NullableConstraintDefinition Then
                If t.Kind <> TKind.RowVersion Then sb.Append(If(DirectCast(k, NullableConstraintDefinition).Nullable, " NULL", " NOT NULL"))
            Else
                sb.Append(" ").Append(ConstraintSql(k, c.ColumnIdentifier.Value))
            End If
        Next
        after.Add($"COMMENT ON COLUMN {pgName}.{name} IS {Lit(c.ColumnIdentifier.Value & ":" & t.ToString())}")
        Return sb.ToString()
    End Function

    Public Function ConstraintSql(k As ConstraintDefinition, column As String) As String
        Dim name = If(k.ConstraintIdentifier IsNot Nothing, "CONSTRAINT " & Q(k.ConstraintIdentifier.Value) & " ", "")
        Select Case True
            Case TypeOf k Is UniqueConstraintDefinition
                Dim u = DirectCast(k, UniqueConstraintDefinition)
                Dim kind = If(u.IsPrimaryKey, "PRIMARY KEY", "UNIQUE")
                If u.Columns.Count = 0 Then Return name & kind
                Return name & kind & " (" & String.Join(", ", u.Columns.Select(Function(c) Col(c.Column))) & ")"
            Case TypeOf k Is DefaultConstraintDefinition
                Return "DEFAULT " & Expr(DirectCast(k, DefaultConstraintDefinition).Expression)
            Case TypeOf k Is CheckConstraintDefinition
                Return name & "CHECK " & Cond(DirectCast(k, CheckConstraintDefinition).CheckCondition)
            Case TypeOf k Is ForeignKeyConstraintDefinition
                Dim f = DirectCast(k, ForeignKeyConstraintDefinition)
                Dim refs = ObjectName(f.ReferenceTableName) & If(f.ReferencedTableColumns.Count > 0, " (" & String.Join(", ", f.ReferencedTableColumns.Select(Function(c) Q(c.Value))) & ")", "")
                ' Only ON DELETE CASCADE, ON DELETE SET NULL and ON UPDATE CASCADE carry over. SQL
                ' Server also supports SET DEFAULT, and SET NULL on update; these are dropped
                ' here, leaving PostgreSQL's NO ACTION.
                Dim actions = If(f.DeleteAction = DeleteUpdateAction.Cascade, " ON DELETE CASCADE", If(f.DeleteAction = DeleteUpdateAction.SetNull, " ON DELETE SET NULL", "")) &
                              If(f.UpdateAction = DeleteUpdateAction.Cascade, " ON UPDATE CASCADE", "")
                If column IsNot Nothing AndAlso f.Columns.Count = 0 Then Return name & "REFERENCES " & refs & actions
                Return name & "FOREIGN KEY (" & String.Join(", ", f.Columns.Select(Function(c) Q(c.Value))) & ") REFERENCES " & refs & actions
        End Select
        Throw Unsupported(k)
    End Function
End Class
