' Stand-in for Microsoft SQL Server. The programs reach SQL Server only through System.Data.SqlClient,
' and no SQL Server can be had here, so this small server takes its place: it listens on 127.0.0.1
' (port 1433 unless --port says otherwise), speaks TDS to the client (Tds.vb), parses each T-SQL batch
' with Microsoft's ScriptDom parser and runs it statement by statement (Session.vb) on PostgreSQL
' through Npgsql, translating each statement (Translator.vb, Ddl.vb) and calling the T-SQL built-ins
' of pgcompat.sql. Each T-SQL database is a schema of the PostgreSQL database "sqlserver".
' Start it with start.sh, which first starts a PostgreSQL cluster of its own.
Imports System.Net
Imports System.Net.Sockets
Imports Npgsql

Module Program
    Public DataSource As NpgsqlDataSource
    ''' <summary>The folder of PostgreSQL's pg_dump and psql (--pgbin), which BACKUP and RESTORE run; empty: the PATH.</summary>
    Public PgBin As String = ""

    Sub Main(args As String())
        Dim port = 1433
        Dim pg = "Host=/var/run/postgresql;Username=postgres;Database=postgres"
        For i = 0 To args.Length - 2
            If args(i) = "--port" Then port = CInt(args(i + 1))
            If args(i) = "--pg" Then pg = args(i + 1)
            If args(i) = "--pgbin" Then PgBin = args(i + 1)
        Next
        Using admin As New NpgsqlConnection(pg)
            admin.Open()
            Using c As New NpgsqlCommand("SELECT 1 FROM pg_database WHERE datname = 'sqlserver'", admin)
                If c.ExecuteScalar() Is Nothing Then
                    Using create As New NpgsqlCommand("CREATE DATABASE sqlserver", admin)
                        create.ExecuteNonQuery()
                    End Using
                End If
            End Using
        End Using
        Dim csb As New NpgsqlConnectionStringBuilder(pg) With {.Database = "sqlserver", .MaxPoolSize = 190, .Timeout = 30, .IncludeErrorDetail = True, .SearchPath = "master, tsql, pg_catalog"}
        Using setup As New NpgsqlConnection(csb.ConnectionString)
            setup.Open()
            Using r As New IO.StreamReader(GetType(Program).Assembly.GetManifestResourceStream("pgcompat.sql"))
                Using c As New NpgsqlCommand(r.ReadToEnd(), setup)
                    c.ExecuteNonQuery()
                End Using
            End Using
        End Using
        DataSource = NpgsqlDataSource.Create(csb.ConnectionString)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}")
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(AddressOf New TdsConnection(client).Serve) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
