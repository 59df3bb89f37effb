Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Compression

''' <summary>
''' The HQ web service stand-in's way to its HQ database in the SQL Server stand-in (a database made by the
''' program itself, whose TCompany row holds the company code the branches send), and to its data folder.
''' One connection, values always as parameters @p0, @p1, …; a table name comes only from TSyncCtrl.
''' </summary>
Public Class clsHQDB
    Implements IDisposable

    Private _sqlConn As SqlConnection

    ''' <summary>
    ''' HQ's schema number: the programs' checks want TCommon 10's comInt32 at 1000 in HQ's database (branch
    ''' id 9999) and at 1437 in a branch's, the number their update stamps in any database it runs on.
    ''' </summary>
    Private Const _nHQSchema As Integer = 1000
    Private Const _nHQBchid As Integer = 9999

    ''' <summary>A setting: the environment variable first, then Web.config's appSettings.</summary>
    Public Shared Function GetSetting(ByVal szEnv As String, ByVal szKey As String) As String
        Dim szValue As String = Environment.GetEnvironmentVariable(szEnv)
        If String.IsNullOrEmpty(szValue) Then szValue = ConfigurationManager.AppSettings(szKey)
        Return If(szValue, "")
    End Function

    Public Shared Function GetHQDBName() As String
        Return GetSetting("HQ_DBNAME", "HQDBName")
    End Function

    ''' <summary>A folder under the data folder (upload, files, work), made when missing.</summary>
    Public Shared Function GetDataFolder(ByVal szSub As String) As String
        Dim szFolder As String = Path.Combine(GetSetting("HQ_DATA", "HQDataFolder"), szSub)
        Directory.CreateDirectory(szFolder)
        Return szFolder
    End Function

    Public Sub New(Optional ByVal szDBName As String = "")
        Dim szPort As String = GetSetting("SQLSERVER_PORT", "SQLServerPort")
        _sqlConn = New SqlConnection(String.Format("Server=127.0.0.1,{0};Database={1};User ID=sa;Password=;Pooling=false", szPort, If(szDBName = "", GetHQDBName(), szDBName)))
        _sqlConn.Open()
        ' Serving the HQ database keeps it, once its Company Info holds HQ's branch id, at HQ's schema number.
        If szDBName = "" Then Exec(" IF OBJECT_ID('TCompany') IS NOT NULL UPDATE TCommon SET comInt32=@p0 WHERE comid=10 AND comInt32<>@p0 AND (SELECT TOP 1 bchid FROM TCompany)=@p1 ", _nHQSchema, _nHQBchid)
    End Sub

    Private Function NewCommand(ByVal szSQL As String, ByVal prms() As Object) As SqlCommand
        Dim cmd As New SqlCommand(szSQL, _sqlConn)
        cmd.CommandTimeout = 3600
        For i As Integer = 0 To prms.Length - 1
            If TypeOf prms(i) Is SqlParameter Then
                Dim prm As SqlParameter = CType(CType(prms(i), ICloneable).Clone(), SqlParameter)
                prm.ParameterName = "@p" & i
                cmd.Parameters.Add(prm)
            Else
                cmd.Parameters.AddWithValue("@p" & i, If(prms(i), DBNull.Value))
            End If
        Next
        Return cmd
    End Function

    Public Function FillSet(ByVal szSQL As String, ByVal ParamArray prms() As Object) As DataSet
        Dim ds As New DataSet
        Using da As New SqlDataAdapter(NewCommand(szSQL, prms))
            da.Fill(ds)
        End Using
        Return ds
    End Function

    ''' <summary>The first table the batch reads, on its own (so that it can join another data set).</summary>
    Public Function Fill(ByVal szSQL As String, ByVal ParamArray prms() As Object) As DataTable
        Dim ds As DataSet = FillSet(szSQL, prms)
        Dim dt As DataTable = ds.Tables(0)
        ds.Tables.Remove(dt)
        Return dt
    End Function

    Public Function Exec(ByVal szSQL As String, ByVal ParamArray prms() As Object) As Integer
        Return NewCommand(szSQL, prms).ExecuteNonQuery()
    End Function

    Public Function Scalar(ByVal szSQL As String, ByVal ParamArray prms() As Object) As Object
        Return NewCommand(szSQL, prms).ExecuteScalar()
    End Function

    ''' <summary>True when the company code is the one of the HQ database (its TCompany row).</summary>
    Public Function IsCompany(ByVal szCompany As String) As Boolean
        Return CInt(Scalar(" SELECT COUNT(*) FROM TCompany WHERE cmpMchtId=@p0 AND cmpMchtId<>'' ", If(szCompany, ""))) > 0
    End Function

    ''' <summary>The HQ's own branch id: its master data are the rows of this bchid.</summary>
    Public Function GetHQBchid() As Integer
        Dim oBchid As Object = Scalar(" SELECT TOP 1 bchid FROM TCompany ")
        Return If(oBchid Is Nothing OrElse oBchid Is DBNull.Value, 0, CInt(oBchid))
    End Function

    ''' <summary>
    ''' Adds the branch, and HQ itself, to HQ's branch list (TBchInfo of the HQ's branch id) when they are
    ''' not listed yet: HQ knows its branches from their calls, and keeps its master data for each branch
    ''' of the list. The group is the program's own default, ALL; the other columns as the program's own
    ''' branch record has them (dlgDBManage.InsertBchInfoRecord). HQ also keeps the branch's own row under
    ''' the branch's id, as the branch holds it after Download, which HQ's reports join the branch's sales to.
    ''' </summary>
    Public Sub RegisterBranch(ByVal nBchid As Integer)
        Dim nHQBchid As Integer = GetHQBchid()
        For Each aId As Integer() In {({nHQBchid, nHQBchid}), ({nHQBchid, nBchid}), ({nBchid, nBchid})}
            Exec(" IF NOT EXISTS(SELECT * FROM TBchInfo WHERE bchid=@p0 AND bchinfoid=@p1) " &
                 " INSERT INTO TBchInfo(bchinfoid,bchinfoCode,bchinfoName,bchinfoActive,bchinfoGroupEditName,bchinfoIsBranch,bchinfoPriceGroup,bchinfoDebtorCode,bchinfoDepositCode,bchinfoAccNo,bchinfoProjNo,bchinfoFullAddr,bchinfoRegNo,bchinfoGSTNo,bchinfoRndAdjCode,bchid) " &
                 " VALUES(@p1,@p2,@p2,1,N'ALL',@p3,0,N'',N'',N'',N'',N'',N'',N'',N'',@p0) ",
                 aId(0), aId(1), If(aId(1) = nHQBchid, "HQ", CStr(aId(1))), aId(1) <> nHQBchid)
        Next
    End Sub

    ''' <summary>The tables TSyncCtrl lists at HQ for the given sync type (-1: any), with their key and rowversion columns.</summary>
    Public Function GetSyncTables(ByVal nSyncType As Integer) As DataTable
        Return Fill(" SELECT syncTblName, MAX(syncUniqueCol) AS syncUniqueCol, MAX(syncHqRowVerCol) AS syncHqRowVerCol FROM TSyncCtrl WHERE syncType=@p0 OR @p0=-1 GROUP BY syncTblName ORDER BY syncTblName ", nSyncType)
    End Function

    ''' <summary>
    ''' Stores the rows a branch sent for one table: each row replaces the row of the same key and branch
    ''' (nBchid; below 0, the rows keep their own bchid and are only added). Only the table's own columns
    ''' are written, rowversion columns left to the database.
    ''' </summary>
    Public Sub SaveRows(ByVal dt As DataTable, ByVal szUniqueCol As String, ByVal nBchid As Integer)
        Dim szTable As String = dt.TableName
        Dim dtCol As DataTable = Fill(" SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=@p0 AND DATA_TYPE<>'timestamp' ", szTable)
        Dim lstCol As New List(Of String)
        For Each drCol As DataRow In dtCol.Rows
            If dt.Columns.Contains(drCol(0)) Then lstCol.Add(dt.Columns(drCol(0)).ColumnName)
        Next
        Dim bIdentity As Boolean = CInt(Scalar(" SELECT COUNT(*) FROM sys.identity_columns WHERE object_id=OBJECT_ID(@p0) ", szTable)) > 0
        Dim szInsert As String = " INSERT INTO " & szTable & " (" & String.Join(",", lstCol) & ") VALUES (" & String.Join(",", lstCol.Select(Function(c, i) "@p" & (i + 2))) & ") "
        If bIdentity Then szInsert = " SET IDENTITY_INSERT " & szTable & " ON " & szInsert & " SET IDENTITY_INSERT " & szTable & " OFF "
        For Each dr As DataRow In dt.Rows
            Dim prms As New List(Of Object) From {nBchid, If(szUniqueCol = "", Nothing, dr(szUniqueCol))}
            For Each szCol As String In lstCol
                prms.Add(If(szCol = "bchid" AndAlso nBchid >= 0, nBchid, If(dr(szCol) Is DBNull.Value, NullOf(dt.Columns(szCol).DataType), dr(szCol))))
            Next
            If szUniqueCol <> "" AndAlso nBchid >= 0 Then Exec(" DELETE FROM " & szTable & " WHERE bchid=@p0 AND " & szUniqueCol & "=@p1 ", prms.ToArray())
            Exec(szInsert, prms.ToArray())
        Next
    End Sub

    ''' <summary>A NULL typed as the column it goes to, so that the database takes it for that column.</summary>
    Private Shared Function NullOf(ByVal tp As Type) As SqlParameter
        Dim nType As SqlDbType = SqlDbType.NVarChar
        Select Case Type.GetTypeCode(tp)
            Case TypeCode.Int32 : nType = SqlDbType.Int
            Case TypeCode.Int64 : nType = SqlDbType.BigInt
            Case TypeCode.Int16 : nType = SqlDbType.SmallInt
            Case TypeCode.Byte : nType = SqlDbType.TinyInt
            Case TypeCode.Boolean : nType = SqlDbType.Bit
            Case TypeCode.Decimal : nType = SqlDbType.Money
            Case TypeCode.Double, TypeCode.Single : nType = SqlDbType.Float
            Case TypeCode.DateTime : nType = SqlDbType.DateTime
        End Select
        If tp Is GetType(Byte()) Then nType = SqlDbType.VarBinary
        Return New SqlParameter With {.SqlDbType = nType, .Value = DBNull.Value}
    End Function

    ''' <summary>The programs' form of a data set on the wire: its XML with schema, gzip-compressed.</summary>
    Public Shared Function CompressData(ByVal ds As DataSet) As Byte()
        Using ms As New MemoryStream()
            Using zip As New GZipStream(ms, CompressionMode.Compress)
                ds.WriteXml(zip, XmlWriteMode.WriteSchema)
            End Using
            Return ms.ToArray()
        End Using
    End Function

    Public Shared Function DecompressData(ByVal data() As Byte) As DataSet
        Dim ds As New DataSet
        Using zip As New GZipStream(New MemoryStream(data), CompressionMode.Decompress)
            ds.ReadXml(zip, XmlReadMode.ReadSchema)
        End Using
        Return ds
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _sqlConn.Dispose()
    End Sub

End Class
