' Stand-in for Microsoft SQL Server (see Program.vb): what the server knows of a table or view: its
' name and its columns' names as declared and their T-SQL types, kept as comments in PostgreSQL's
' catalog ('Name' on the table, 'Name:type' on each column), and its identity and key columns.
Imports System.Collections.Concurrent
Imports Npgsql

Public Class ColumnInfo
    Public Name As String
    Public PgName As String
    Public Type As SqlType
End Class

Public Class TableInfo
    Public Oid As UInteger
    Public Name As String
    Public IsTemp As Boolean
    Public ReadOnly Columns As New Dictionary(Of Integer, ColumnInfo)
    ''' <summary>PostgreSQL name of the identity column, or Nothing.</summary>
    Public IdentityColumn As String
    ''' <summary>PostgreSQL names of the primary key's columns, in key order.</summary>
    Public ReadOnly KeyColumns As New List(Of String)
End Class

Public Module Catalog
    Private ReadOnly ByOidCache As New ConcurrentDictionary(Of UInteger, TableInfo)
    Private ReadOnly ByNameCache As New ConcurrentDictionary(Of String, TableInfo)

    ''' <summary>Forgets everything; called after DDL on a permanent object.</summary>
    Public Sub Invalidate()
        ByOidCache.Clear()
        ByNameCache.Clear()
    End Sub

    Private Const InfoSql As String =
        "SELECT c.oid, c.relpersistence = 't', coalesce(obj_description(c.oid, 'pg_class'), c.relname), a.attnum, a.attname, " &
        "col_description(c.oid, a.attnum), a.attidentity <> '', format_type(a.atttypid, a.atttypmod), " &
        "(SELECT array_position(i.indkey::int2[], a.attnum) FROM pg_index i WHERE i.indrelid = c.oid AND i.indisprimary) " &
        "FROM pg_class c JOIN pg_attribute a ON a.attrelid = c.oid AND a.attnum > 0 AND NOT a.attisdropped WHERE c.oid = "

    Public Function ByOid(s As Session, oid As UInteger) As TableInfo
        Dim t As TableInfo = Nothing
        If ByOidCache.TryGetValue(oid, t) Then Return t
        t = Load(s, InfoSql & "$1::oid", CLng(oid))
        If t IsNot Nothing AndAlso Not t.IsTemp Then ByOidCache(oid) = t
        Return t
    End Function

    ''' <summary>A table by its PostgreSQL name as the translator writes it, e.g. "ttrnhdr" or "mpos"."ttrnhdr".</summary>
    Public Function ByName(s As Session, pgName As String) As TableInfo
        Dim key = s.DbSchema & "|" & pgName
        Dim t As TableInfo = Nothing
        If Not pgName.StartsWith("""#") AndAlso Not pgName.StartsWith("""@") AndAlso ByNameCache.TryGetValue(key, t) Then Return t
        t = Load(s, InfoSql & "to_regclass($1)", pgName)
        If t IsNot Nothing AndAlso Not t.IsTemp Then ByNameCache(key) = t : ByOidCache(t.Oid) = t
        Return t
    End Function

    Private Function Load(s As Session, sql As String, arg As Object) As TableInfo
        Dim r = s.Exec(sql, New List(Of NpgsqlParameter) From {New NpgsqlParameter With {.Value = arg}})
        If r.Rows.Count = 0 Then Return Nothing
        Dim t As New TableInfo With {.Oid = CUInt(r.Rows(0)(0)), .IsTemp = CBool(r.Rows(0)(1)), .Name = CStr(r.Rows(0)(2))}
        Dim keys As New SortedDictionary(Of Integer, String)
        For Each row In r.Rows
            Dim c As New ColumnInfo With {.PgName = CStr(row(4))}
            Dim comment = TryCast(row(5), String)
            If comment IsNot Nothing AndAlso comment.Contains(":"c) Then
                Dim p = comment.IndexOf(":"c)
                c.Name = comment.Substring(0, p)
                c.Type = SqlType.Parse(comment.Substring(p + 1))
            Else
                c.Name = c.PgName
                c.Type = SqlType.FromPg(CStr(row(7)))
            End If
            t.Columns(CInt(row(3))) = c
            If CBool(row(6)) Then t.IdentityColumn = c.PgName
            If row(8) IsNot Nothing Then keys(CInt(row(8))) = c.PgName
        Next
        t.KeyColumns.AddRange(keys.Values)
        Return t
    End Function
End Module
