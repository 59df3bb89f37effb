' Stand-in for Microsoft SQL Server (see Program.vb): the DDL that schema scripts and the program use:
' databases (PostgreSQL schemas) with their BACKUP and RESTORE (pg_dump and psql), tables, views, triggers,
' indexes, ALTER TABLE and DROP.
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports Npgsql

Friend Module Ddl
    Public Sub Run(s As Session, st As TSqlStatement, tr As Translator)
        Select Case True
            Case TypeOf st Is CreateTableStatement
                Dim c = DirectCast(st, CreateTableStatement)
                Dim temp = c.SchemaObjectName.BaseIdentifier.Value.StartsWith("#")
                s.ExecAll(tr.CreateTable(tr.ObjectName(c.SchemaObjectName), c.SchemaObjectName.BaseIdentifier.Value, c.Definition, temp))
                If Not temp Then Catalog.Invalidate()
            Case TypeOf st Is AlterTableAddTableElementStatement
                Dim a = DirectCast(st, AlterTableAddTableElementStatement)
                Dim t = tr.ObjectName(a.SchemaObjectName)
                Dim after As New List(Of String)
                For Each c In a.Definition.ColumnDefinitions
                    s.Exec($"ALTER TABLE {t} ADD COLUMN {tr.ColumnSql(t, c, after)}")
                Next
                For Each k In a.Definition.TableConstraints
                    Dim d = TryCast(k, DefaultConstraintDefinition)
                    If d IsNot Nothing AndAlso d.Column IsNot Nothing Then
                        s.Exec($"ALTER TABLE {t} ALTER COLUMN {Translator.Q(d.Column.Value)} SET DEFAULT {tr.Expr(d.Expression)}")
                    Else
                        s.Exec($"ALTER TABLE {t} ADD {tr.ConstraintSql(k, Nothing)}")
                    End If
                Next
                If after.Count > 0 Then s.ExecAll(after)
                Catalog.Invalidate()
            Case TypeOf st Is AlterTableAlterColumnStatement
                Dim a = DirectCast(st, AlterTableAlterColumnStatement)
                Dim t = tr.ObjectName(a.SchemaObjectName)
                Dim col = Translator.Q(a.ColumnIdentifier.Value)
                If a.DataType IsNot Nothing Then
                    Dim newType = SqlType.FromRef(a.DataType, False)
                    Dim info = Catalog.ByName(s, t)
                    Dim old = info?.Columns.Values.FirstOrDefault(Function(x) x.PgName.Equals(a.ColumnIdentifier.Value, StringComparison.OrdinalIgnoreCase))
                    If old Is Nothing Then Throw New SqlError(4924, $"ALTER TABLE ALTER COLUMN failed because column '{a.ColumnIdentifier.Value}' does not exist in table '{a.SchemaObjectName.BaseIdentifier.Value}'.")
                    If old.Type.PgType() <> newType.PgType() Then s.Exec($"ALTER TABLE {t} ALTER COLUMN {col} TYPE {newType.PgType()} USING {col}::{newType.PgType()}")
                    s.Exec($"COMMENT ON COLUMN {t}.{col} IS {Translator.Lit(old.Name & ":" & newType.ToString())}")
                End If
                If a.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull Then s.Exec($"ALTER TABLE {t} ALTER COLUMN {col} SET NOT NULL")
                If a.AlterTableAlterColumnOption = AlterTableAlterColumnOption.Null Then s.Exec($"ALTER TABLE {t} ALTER COLUMN {col} DROP NOT NULL")
                Catalog.Invalidate()
            Case TypeOf st Is AlterTableDropTableElementStatement
                Dim a = DirectCast(st, AlterTableDropTableElementStatement)
                Dim t = tr.ObjectName(a.SchemaObjectName)
                For Each e In a.AlterTableDropTableElements
                    If e.TableElementType = TableElementType.Column Then
                        s.Exec($"ALTER TABLE {t} DROP COLUMN {If(e.IsIfExists, "IF EXISTS ", "")}{Translator.Q(e.Name.Value)}")
                    Else
                        ' SQL Server names its DEFAULT constraints; here a default is no constraint, so a missing one is no error
                        s.Exec($"ALTER TABLE {t} DROP CONSTRAINT IF EXISTS {Translator.Q(e.Name.Value)}")
                    End If
                Next
                Catalog.Invalidate()
            ' ALTER TABLE … CHECK/NOCHECK CONSTRAINT and ENABLE/DISABLE TRIGGER are accepted and
            ' do nothing in this stub, whereas SQL Server turns the constraint's checking or the
            ' trigger off or on.
            Case TypeOf st Is AlterTableConstraintModificationStatement, TypeOf st Is AlterTableTriggerModificationStatement
            Case TypeOf st Is ViewStatementBody
                CreateView(s, DirectCast(st, ViewStatementBody), tr)
            Case TypeOf st Is CreateTriggerStatement
                CreateTrigger(s, DirectCast(st, CreateTriggerStatement), tr)
            Case TypeOf st Is CreateIndexStatement
                Dim c = DirectCast(st, CreateIndexStatement)
                Dim t = tr.ObjectName(c.OnName)
                Dim cols = String.Join(", ", c.Columns.Select(Function(x) Translator.Q(x.Column.MultiPartIdentifier.Identifiers.Last().Value) & If(x.SortOrder = SortOrder.Descending, " DESC", "")))
                Dim incl = If(c.IncludeColumns.Count > 0, " INCLUDE (" & String.Join(", ", c.IncludeColumns.Select(Function(x) Translator.Q(x.MultiPartIdentifier.Identifiers.Last().Value))) & ")", "")
                Dim where = If(c.FilterPredicate IsNot Nothing, " WHERE " & tr.Cond(c.FilterPredicate), "")
                ' CLUSTERED and the WITH (…) options are not read, so each index is a plain
                ' PostgreSQL index in this stub; in SQL Server a clustered index also orders the
                ' table's own storage.
                s.Exec($"CREATE {If(c.Unique, "UNIQUE ", "")}INDEX {IndexName(c.OnName.BaseIdentifier.Value, c.Name.Value)} ON {t} ({cols}){incl}{where}")
            Case TypeOf st Is DropIndexStatement
                For Each clause In DirectCast(st, DropIndexStatement).DropIndexClauses
                    Dim c = TryCast(clause, DropIndexClause)
                    If c IsNot Nothing Then s.Exec($"DROP INDEX IF EXISTS {IndexName(c.Object.BaseIdentifier.Value, c.Index.Value)}")
                Next
            Case TypeOf st Is DropTableStatement, TypeOf st Is DropViewStatement
                Dim d = DirectCast(st, DropObjectsStatement)
                Dim kind = If(TypeOf st Is DropTableStatement, "TABLE", "VIEW")
                For Each o In d.Objects
                    Dim name = tr.ObjectName(o)
                    If Not d.IsIfExists AndAlso Not CBool(s.Exec($"SELECT to_regclass($1) IS NOT NULL", New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = name}}).Rows(0)(0)) Then
                        Throw New SqlError(3701, $"Cannot drop the {kind.ToLowerInvariant()} '{o.BaseIdentifier.Value}', because it does not exist or you do not have permission.", False, 11)
                    End If
                    s.Exec($"DROP {kind} IF EXISTS {name}")
                Next
                Catalog.Invalidate()
            Case TypeOf st Is CreateDatabaseStatement
                CreateDatabase(s, DirectCast(st, CreateDatabaseStatement).DatabaseName.Value)
            Case TypeOf st Is DropDatabaseStatement
                For Each n In DirectCast(st, DropDatabaseStatement).Databases
                    Dim name = n.Value
                    If name.Equals("master", StringComparison.OrdinalIgnoreCase) OrElse name.Equals("tempdb", StringComparison.OrdinalIgnoreCase) Then
                        Throw New SqlError(3708, $"Cannot drop the database '{name}' because it is a system database.", False)
                    End If
                    ' Only the calling session's own database counts as in use in this stub; SQL
                    ' Server also refuses with error 3702 while any other connection is using the
                    ' database.
                    If name.Equals(s.Db, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3702, $"Cannot drop database ""{name}"" because it is currently in use.", False)
                    Dim r = s.Exec("DELETE FROM master.sysdatabases WHERE name = $1", New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = name, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext}})
                    If r.Affected = 0 Then Throw New SqlError(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.", False, 11)
                    s.Exec($"DROP SCHEMA {Translator.Q(name)} CASCADE")
                Next
                Catalog.Invalidate()
            Case TypeOf st Is BackupDatabaseStatement
                Dim b = DirectCast(st, BackupDatabaseStatement)
                Dim r = s.Exec("SELECT name::text FROM master.sysdatabases WHERE name = $1", New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = b.DatabaseName.Value, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext}})
                If r.Rows.Count = 0 Then Throw New SqlError(911, $"Database '{b.DatabaseName.Value}' does not exist. Make sure that the name is entered correctly.")
                Dim file = DiskFile(b.Devices)
                If Not IO.Directory.Exists(IO.Path.GetDirectoryName(IO.Path.GetFullPath(file))) Then Throw New SqlError(3201, $"Cannot open backup device '{file}'. Operating system error 3(The system cannot find the path specified.).")
                ' The backup is a plain SQL script from pg_dump, written over the file; SQL Server
                ' writes backup media and by default (NOINIT) appends a new backup set to an
                ' existing file.
                PgTool("pg_dump", {"--no-owner", "-n", Translator.Q(CStr(r.Rows(0)(0))), "-f", file}, "BACKUP DATABASE is terminating abnormally.")
            Case TypeOf st Is RestoreStatement AndAlso DirectCast(st, RestoreStatement).Kind = RestoreStatementKind.Database
                Dim rs = DirectCast(st, RestoreStatement)
                RestoreDatabase(s, rs.DatabaseName.Value, DiskFile(rs.Devices))
            Case Else
                Throw New SqlError(40000, $"The SQL Server stand-in does not support {st.GetType().Name}.")
        End Select
    End Sub

    ''' <summary>The file of TO DISK or FROM DISK = N'…'; the programs give Windows paths.</summary>
    Private Function DiskFile(devices As IList(Of DeviceInfo)) As String
        Dim file = TryCast(devices.FirstOrDefault(Function(d) d.DeviceType = DeviceType.Disk)?.PhysicalDevice, Literal)
        If file Is Nothing Then Throw New SqlError(40000, "The SQL Server stand-in backs up and restores only TO or FROM DISK = '<file>'.")
        Return file.Value.Replace("\"c, "/"c)
    End Function

    ''' <summary>RESTORE DATABASE … FROM DISK: the backup (a pg_dump of one schema) replaces the database, or makes it, in one
    ''' transaction; a backup of another database is restored under the name given while that database stays as it is.</summary>
    Private Sub RestoreDatabase(s As Session, name As String, file As String)
        ' WITH options such as REPLACE or MOVE are not read here: the target schema is always
        ' dropped and rebuilt, whereas SQL Server refuses to overwrite an existing database from
        ' another database's backup unless REPLACE is given.
        If name.Equals(s.Db, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3102, $"RESTORE cannot process database '{name}' because it is in use by this session. It is recommended that the master database be used when performing this operation.")
        If Not IO.File.Exists(file) Then Throw New SqlError(3201, $"Cannot open backup device '{file}'. Operating system error 2(The system cannot find the file specified.).")
        Dim m = Text.RegularExpressions.Regex.Match(IO.File.ReadAllText(file), "^CREATE SCHEMA ""?(.+?)""?;$", Text.RegularExpressions.RegexOptions.Multiline)
        If Not m.Success Then Throw New SqlError(3241, $"The media family on device '{file}' is incorrectly formed. SQL Server cannot process this media family.")
        Dim source = Translator.Q(m.Groups(1).Value), target = Translator.Q(name), held = Translator.Q("tsql_restore_held")
        Dim rename = Function(a As String, b As String) $"DO $$ BEGIN IF to_regnamespace({Translator.Lit(a)}) IS NOT NULL THEN ALTER SCHEMA {a} RENAME TO {b}; END IF; END $$"
        Dim steps As New List(Of String) From {"-X", "-q", "-v", "ON_ERROR_STOP=1", "--single-transaction", "-c", $"DROP SCHEMA IF EXISTS {target} CASCADE"}
        If source = target Then
            steps.AddRange({"-f", file})
        Else
            steps.AddRange({"-c", rename(source, held), "-f", file, "-c", $"ALTER SCHEMA {source} RENAME TO {target}", "-c", rename(held, source)})
        End If
        PgTool("psql", steps, "RESTORE DATABASE is terminating abnormally.")
        s.Exec("INSERT INTO master.sysdatabases(name, filename) VALUES ($1, $2) ON CONFLICT (name) DO NOTHING",
               New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = name, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext},
                                                  New NpgsqlParameter With {.Value = name & ".mdf", .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext}})
        Catalog.Invalidate()
    End Sub

    ''' <summary>Runs pg_dump or psql (from --pgbin, else the PATH) on the stand-in's PostgreSQL database; a failure is error 3013.</summary>
    Private Sub PgTool(tool As String, args As IEnumerable(Of String), failure As String)
        Dim cs As New NpgsqlConnectionStringBuilder(DataSource.ConnectionString)
        Dim psi As New Diagnostics.ProcessStartInfo(IO.Path.Combine(PgBin, tool)) With {.RedirectStandardError = True, .RedirectStandardOutput = True}
        For Each a In {"-h", cs.Host, "-p", cs.Port.ToString(), "-U", cs.Username, "-d", cs.Database}.Concat(args)
            psi.ArgumentList.Add(a)
        Next
        Using p = Diagnostics.Process.Start(psi)
            Dim err = p.StandardError.ReadToEndAsync()
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New SqlError(3013, failure & " " & err.Result.Trim())
        End Using
    End Sub

    ''' <summary>SQL Server names indexes per table, PostgreSQL per schema.</summary>
    Private Function IndexName(table As String, index As String) As String
        Return Translator.Q(table & "." & index)
    End Function

    Public Sub CreateDatabase(s As Session, name As String)
        Dim p = New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = name, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext}}
        If s.Exec("SELECT 1 FROM master.sysdatabases WHERE name = $1", p).Rows.Count > 0 Then
            Throw New SqlError(1801, $"Database '{name}' already exists. Choose a different database name.", False)
        End If
        Dim sch = Translator.Q(name)
        ' No data or log files are made in this stub, only a schema and a sysdatabases row whose
        ' filename is the name plus ".mdf"; SQL Server creates those files and honours ON and LOG
        ' ON clauses.
        s.Exec($"CREATE SCHEMA {sch}")
        s.Exec($"CREATE SEQUENCE {sch}.rowversion_seq MINVALUE 1")
        s.Exec("INSERT INTO master.sysdatabases(name, filename) VALUES ($1, $2)",
               New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = name, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext},
                                                  New NpgsqlParameter With {.Value = name & ".mdf", .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Citext}})
    End Sub

    ''' <summary>CREATE TRIGGER … AFTER (or FOR) INSERT, UPDATE, DELETE: a PL/pgSQL function of the database holding the body's
    ''' statements, run once a statement as in SQL Server by a trigger for each event, which sees the rows the statement took away
    ''' or put in as the transition tables deleted and inserted.</summary>
    Private Sub CreateTrigger(s As Session, t As CreateTriggerStatement, tr As Translator)
        If t.TriggerType = TriggerType.InsteadOf OrElse t.TriggerObject.TriggerScope <> TriggerScope.Normal Then Throw New SqlError(40000, "The SQL Server stand-in supports only AFTER triggers on a table.")
        Dim body As New List(Of String)
        For Each b In t.StatementList.Statements
            Select Case True
                Case TypeOf b Is InsertStatement : body.Add(tr.Ctes(DirectCast(b, InsertStatement).WithCtesAndXmlNamespaces) & tr.Insert(DirectCast(b, InsertStatement).InsertSpecification))
                Case TypeOf b Is UpdateStatement : body.Add(tr.Update(DirectCast(b, UpdateStatement).UpdateSpecification, DirectCast(b, UpdateStatement).WithCtesAndXmlNamespaces))
                Case TypeOf b Is DeleteStatement : body.Add(tr.Delete(DirectCast(b, DeleteStatement).DeleteSpecification, DirectCast(b, DeleteStatement).WithCtesAndXmlNamespaces))
                ' SET statements such as SET NOCOUNT ON in a trigger body are dropped here, while
                ' SQL Server applies them for the trigger's run.
                Case TypeOf b Is PredicateSetStatement
                Case Else : Throw New SqlError(40000, $"The SQL Server stand-in does not support {b.GetType().Name} in a trigger.")
            End Select
        Next
        If tr.Params.Count > 0 Then Throw New SqlError(40000, "The SQL Server stand-in does not support variables in a trigger.")
        Dim name = t.Name.BaseIdentifier.Value, fn = Translator.Q(s.DbSchema) & "." & Translator.Q(name)
        s.Exec($"CREATE FUNCTION {fn}() RETURNS trigger LANGUAGE plpgsql AS $tsql$ BEGIN {String.Join("; ", body.Append("RETURN NULL"))}; END $tsql$")
        For Each a In t.TriggerActions
            Dim ev = a.TriggerActionType.ToString().ToUpperInvariant()
            Dim refs = If(ev = "INSERT", "", "OLD TABLE AS deleted ") & If(ev = "DELETE", "", "NEW TABLE AS inserted ")
            ' A trigger for several events becomes one PostgreSQL trigger per event, the second
            ' and later named after the trigger plus "_" and the event, while SQL Server keeps a
            ' single trigger object under the one name.
            s.Exec($"CREATE TRIGGER {Translator.Q(If(a Is t.TriggerActions(0), name, name & "_" & ev))} AFTER {ev} ON {tr.ObjectName(t.TriggerObject.Name)} REFERENCING {refs}FOR EACH STATEMENT EXECUTE FUNCTION {fn}()")
        Next
    End Sub

    ''' <summary>CREATE/ALTER VIEW: the view itself, then comments with the names and types of its columns.</summary>
    Private Sub CreateView(s As Session, v As ViewStatementBody, tr As Translator)
        Dim name = tr.ObjectName(v.SchemaObjectName)
        Dim sel = v.SelectStatement
        Dim sql = tr.Ctes(sel.WithCtesAndXmlNamespaces) & tr.TopQuery(sel.QueryExpression)
        Dim colList = If(v.Columns.Count > 0, " (" & String.Join(", ", v.Columns.Select(Function(c) Translator.Q(c.Value))) & ")", "")
        Dim cols = s.Describe(s.Exec(sql, Nothing, True).Columns, tr)
        If TypeOf v Is CreateViewStatement Then
            s.Exec($"CREATE VIEW {name}{colList} AS {sql}")
        Else
            Try
                s.Exec($"CREATE OR REPLACE VIEW {name}{colList} AS {sql}")
            Catch ex As SqlError
                s.Exec($"DROP VIEW IF EXISTS {name}")
                s.Exec($"CREATE VIEW {name}{colList} AS {sql}")
            End Try
        End If
        Dim pgCols = s.Exec($"SELECT * FROM {name}", Nothing, True).Columns
        Dim comments As New List(Of String) From {$"COMMENT ON VIEW {name} IS {Translator.Lit(v.SchemaObjectName.BaseIdentifier.Value)}"}
        For i = 0 To Math.Min(cols.Count, pgCols.Count) - 1
            Dim colName = If(v.Columns.Count > i, v.Columns(i).Value, cols(i).Name)
            comments.Add($"COMMENT ON COLUMN {name}.{Translator.Q(pgCols(i).ColumnName)} IS {Translator.Lit(colName & ":" & cols(i).Type.ToString())}")
        Next
        s.ExecAll(comments)
        Catalog.Invalidate()
    End Sub
End Module
