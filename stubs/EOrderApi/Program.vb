' Stand-in for the vendor's e-order server, the REST API that lanlaTor/src/clsApiSvc.vb and the
' back office's e-order screens call at mdGetEOrderURL() & "/api/...". An HttpListener program: each
' POST's JSON (or multipart, for images) body is answered from the stand-in's own database "gatethis"
' on the SQL Server stand-in (Schema.sql), in the shape its callers read. It also serves the files
' uploaded to it under /img/ (the ImageURL setting), the connection test page, and takes an order as a
' customer's phone sends it (POST /api/Customer/AddOrder, see the README).
' Start: mono EOrderApi.exe --port 8120 --sql "Server=127.0.0.1,1433;User ID=sa;Password="
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Program

    ''' <summary>A refusal the caller shows: sent as a JSON string, whose text clsApiSvc throws.</summary>
    Public Class ApiError
        Inherits Exception
        Public Sub New(ByVal szMsg As String)
            MyBase.New(szMsg)
        End Sub
    End Class

    ''' <summary>One call: its fields, the files of a multipart body, and the address it came to.</summary>
    Public Class Req
        Public Body As New JObject
        Public Files As New Dictionary(Of String, KeyValuePair(Of String, Byte()))
        Public Host As String

        Public Function Str(ByVal szKey As String) As String
            Dim t As JToken = Body(szKey)
            Return If(t Is Nothing OrElse t.Type = JTokenType.Null, "", CStr(t).Trim)
        End Function

        Public Function Num(ByVal szKey As String) As Decimal
            Dim d As Decimal
            Decimal.TryParse(Str(szKey), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, d)
            Return d
        End Function

        Public Function Flag(ByVal szKey As String) As Boolean
            Dim sz As String = Str(szKey).ToLower
            Return sz = "true" OrElse sz = "1"
        End Function

        ''' <summary>A list the callers send as JSON text in one field (ListOfItemPrice, …) or as an array.</summary>
        Public Function List(ByVal szKey As String) As JArray
            Dim t As JToken = Body(szKey)
            If t Is Nothing OrElse t.Type = JTokenType.Null Then Return New JArray
            If t.Type = JTokenType.Array Then Return t
            Return If(CStr(t).Trim = "", New JArray, JArray.Parse(CStr(t)))
        End Function

        ''' <summary>The ids of a comma list ("12,13") or a single number.</summary>
        Public Function Ids(ByVal szKey As String) As List(Of Integer)
            Return Str(szKey).Split(","c).Where(Function(s) s.Trim <> "").Select(Function(s) CInt(s.Trim)).ToList
        End Function
    End Class

    Private _szConn As String
    Private ReadOnly _dicApi As New Dictionary(Of String, Func(Of Req, JToken))(StringComparer.OrdinalIgnoreCase) From {
        {"Back/GetMchtConfig", AddressOf Merchant.GetMchtConfig}, {"Back/EditMchtConfig", AddressOf Merchant.EditMchtConfig},
        {"Back/MchtImage", AddressOf Merchant.MchtImage}, {"Back/GetShopStatus", AddressOf Merchant.GetShopStatus},
        {"Back/SetShopStatus", AddressOf Merchant.SetShopStatus}, {"Common/GetImageList", AddressOf Merchant.GetImageList},
        {"Order/GetItemList", AddressOf Menus.GetItemList}, {"Order/GetItemInfo", AddressOf Menus.GetItemInfo},
        {"Order/AddEditItem", AddressOf Menus.AddEditItem}, {"Order/DeleteItem", AddressOf Menus.DeleteItem},
        {"Order/DeleteExcessItem", AddressOf Menus.DeleteExcessItem}, {"Order/AddMenuProp", AddressOf Menus.AddMenuProp},
        {"Order/AddMenuCmb", AddressOf Menus.AddMenuCmb}, {"Order/DelMenuCmb", AddressOf Menus.DelMenuCmb},
        {"Order/GetItemPrcList", AddressOf Menus.GetItemPrcList}, {"Order/UpdateImage", AddressOf Menus.UpdateImage},
        {"Order/UpdateItemInfo", AddressOf Menus.UpdateItemInfo}, {"Order/GetTimeSessionList", AddressOf Menus.GetTimeSessionList},
        {"Order/AddEditTimeSession", AddressOf Menus.AddEditTimeSession}, {"Order/GetTmSchdList", AddressOf Menus.GetTmSchdList},
        {"Order/AddTimeSchd", AddressOf Menus.AddTimeSchd},
        {"Order/GetOrderList", AddressOf Orders.GetOrderList}, {"Back/GetAutoSendOrderList", AddressOf Orders.GetAutoSendOrderList},
        {"Back/HasNewOrder", AddressOf Orders.HasNewOrder}, {"Back/GetUnNotifyList", AddressOf Orders.GetUnNotifyList},
        {"Back/SetDtlLoaded", AddressOf Orders.SetDtlLoaded}, {"Order/SetHdrRefId", AddressOf Orders.SetHdrRefId},
        {"Order/SetTrnHdrDate", AddressOf Orders.SetTrnHdrDate}, {"Order/GetTableQRCodeList", AddressOf Orders.GetTableQRCodeList},
        {"Order/GetTableQRCode", AddressOf Orders.GetTableQRCode}, {"Order/GenTableQRCode", AddressOf Orders.GenTableQRCode},
        {"Order/SetActiveTableQRCode", AddressOf Orders.SetActiveTableQRCode}, {"Order/DelTableQRCode", AddressOf Orders.DelTableQRCode},
        {"Customer/AddOrder", AddressOf Orders.AddOrder}}

    Sub Main(ByVal args() As String)
        Dim nPort As Integer = 8120
        _szConn = "Server=127.0.0.1;User ID=sa;Password="
        For i As Integer = 0 To args.Length - 2
            If args(i) = "--port" Then nPort = CInt(args(i + 1))
            If args(i) = "--sql" Then _szConn = args(i + 1)
        Next
        MakeDatabase("gatethis", "Schema.sql")
        MakeDatabase("lanremex", "Lanremex.sql")

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & nPort & "/")
        listener.Start()
        Console.WriteLine("e-order stand-in listening on port " & nPort)
        ' One call at a time: each reads and writes the database in a few statements.
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Serve(ctx)
            Catch ex As Exception
                Console.WriteLine(Now.ToString("s") & " " & ctx.Request.Url.AbsolutePath & " : " & ex.ToString)
                Try
                    Reply(ctx, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message))
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub MakeDatabase(ByVal szName As String, ByVal szScript As String)
        Using cn As New SqlClient.SqlConnection(_szConn & ";Database=master"), cmd As New SqlClient.SqlCommand(" IF NOT EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name=@p0) CREATE DATABASE " & szName, cn)
            cmd.Parameters.AddWithValue("@p0", szName)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        Using st As Stream = GetType(Program).Assembly.GetManifestResourceStream(szScript), sr As New StreamReader(st)
            Using cn As New SqlClient.SqlConnection(_szConn & ";Database=" & szName), cmd As New SqlClient.SqlCommand(sr.ReadToEnd, cn)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub Serve(ByVal ctx As HttpListenerContext)
        Dim szPath As String = ctx.Request.Url.AbsolutePath
        If ctx.Request.HttpMethod = "GET" Then
            If szPath = "/testconnection.html" Then
                Reply(ctx, 200, "text/html", Encoding.UTF8.GetBytes("<html><body>OK</body></html>"))
            ElseIf szPath.StartsWith("/img/") AndAlso Files.Read(Uri.UnescapeDataString(szPath.Substring(5))) IsNot Nothing Then
                Reply(ctx, 200, "application/octet-stream", Files.Read(Uri.UnescapeDataString(szPath.Substring(5))))
            Else
                Reply(ctx, 404, "text/plain", Encoding.UTF8.GetBytes("Not Found"))
            End If
            Return
        End If

        Dim api As Func(Of Req, JToken) = Nothing
        If Not szPath.StartsWith("/api/") OrElse Not _dicApi.TryGetValue(szPath.Substring(5), api) Then
            Reply(ctx, 404, "text/plain", Encoding.UTF8.GetBytes("Not Found"))
            Return
        End If
        Dim abBody() As Byte
        Using ms As New MemoryStream
            ctx.Request.InputStream.CopyTo(ms)
            abBody = ms.ToArray
        End Using
        Dim r As New Req With {.Host = ctx.Request.Url.Authority}
        If ctx.Request.ContentType IsNot Nothing AndAlso ctx.Request.ContentType.StartsWith("multipart/form-data") Then
            ReadMultipart(abBody, ctx.Request.ContentType.Split({"boundary="}, StringSplitOptions.None)(1), r)
        ElseIf abBody.Length > 0 Then
            r.Body = JObject.Parse(Encoding.UTF8.GetString(abBody))
        End If

        Dim ret As JToken
        Try
            ret = api(r)
        Catch ex As ApiError
            ret = New JValue(ex.Message)
        End Try
        ' No trailing newline: the image calls read the raw text and want it to end with ] or }.
        Reply(ctx, 200, "application/json; charset=utf-8", Encoding.UTF8.GetBytes(ret.ToString(Formatting.None)))
    End Sub

    Private Sub Reply(ByVal ctx As HttpListenerContext, ByVal nStatus As Integer, ByVal szType As String, ByVal abData() As Byte)
        ctx.Response.StatusCode = nStatus
        ctx.Response.ContentType = szType
        ctx.Response.ContentLength64 = abData.Length
        ctx.Response.OutputStream.Write(abData, 0, abData.Length)
        ctx.Response.OutputStream.Close()
    End Sub

    ''' <summary>
    ''' The parts clsHttpFileUpload.Upload writes: a form field ("name") becomes a body field, a file
    ''' ("name"; filename) goes to Files under its field name.
    ''' </summary>
    Private Sub ReadMultipart(ByVal abBody() As Byte, ByVal szBoundary As String, ByVal r As Req)
        Dim enc As Encoding = Encoding.GetEncoding(28591) ' one char a byte, so offsets stay byte offsets
        Dim szBody As String = enc.GetString(abBody)
        For Each szPart As String In szBody.Split({"--" & szBoundary}, StringSplitOptions.None)
            Dim nHead As Integer = szPart.IndexOf(vbCrLf & vbCrLf)
            If nHead < 0 Then Continue For
            Dim szHead As String = szPart.Substring(0, nHead)
            Dim szData As String = szPart.Substring(nHead + 4)
            If szData.EndsWith(vbCrLf) Then szData = szData.Substring(0, szData.Length - 2)
            Dim mName = RegularExpressions.Regex.Match(szHead, "name=""([^""]*)""")
            Dim mFile = RegularExpressions.Regex.Match(szHead, "filename=""([^""]*)""")
            If Not mName.Success Then Continue For
            If mFile.Success Then
                r.Files(mName.Groups(1).Value) = New KeyValuePair(Of String, Byte())(Encoding.UTF8.GetString(enc.GetBytes(mFile.Groups(1).Value)), enc.GetBytes(szData))
            Else
                r.Body(mName.Groups(1).Value) = Encoding.UTF8.GetString(enc.GetBytes(szData))
            End If
        Next
    End Sub

#Region "Database"

    Private Function Command(ByVal cn As SqlClient.SqlConnection, ByVal szSQL As String, ByVal aVal() As Object) As SqlClient.SqlCommand
        Dim cmd As New SqlClient.SqlCommand(szSQL, cn)
        For i As Integer = 0 To aVal.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(aVal(i), DBNull.Value))
        Next
        Return cmd
    End Function

    ''' <summary>The first result table of a batch on "gatethis" whose values are @p0, @p1, …</summary>
    Public Function Rows(ByVal szSQL As String, ByVal ParamArray aVal() As Object) As DataTable
        Dim dt As New DataTable
        Using cn As New SqlClient.SqlConnection(_szConn & ";Database=gatethis"), cmd = Command(cn, szSQL, aVal), da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>The first value of the batch's result, or Nothing.</summary>
    Public Function Value(ByVal szSQL As String, ByVal ParamArray aVal() As Object) As Object
        Dim dt As DataTable = Rows(szSQL, aVal)
        Return If(dt.Rows.Count = 0 OrElse dt.Rows(0)(0) Is DBNull.Value, Nothing, dt.Rows(0)(0))
    End Function

    Public Sub Exec(ByVal szSQL As String, ByVal ParamArray aVal() As Object)
        Using cn As New SqlClient.SqlConnection(_szConn & ";Database=gatethis"), cmd = Command(cn, szSQL, aVal)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

#End Region

#Region "Replies"

    ''' <summary>The rows as the JSON array the callers turn into a DataTable.</summary>
    Public Function Arr(ByVal dt As DataTable) As JArray
        Return JArray.FromObject(dt)
    End Function

    ''' <summary>
    ''' Turns the named date columns into the callers' time stamps: milliseconds since 1970 (0 for
    ''' none). The database keeps UTC; bLocal gives the stamp of the local time, as the schedule date
    ''' (ld) is read without ToLocalTime.
    ''' </summary>
    Public Sub Stamps(ByVal dt As DataTable, ByVal bLocal As Boolean, ByVal ParamArray aCol() As String)
        For Each szCol As String In aCol
            Dim nOrd As Integer = dt.Columns(szCol).Ordinal
            Dim col As DataColumn = dt.Columns.Add(szCol & "#", GetType(Long))
            For Each dr As DataRow In dt.Rows
                dr(col) = If(dr(szCol) Is DBNull.Value, 0L, ToStamp(DateTime.SpecifyKind(dr(szCol), DateTimeKind.Utc), bLocal))
            Next
            dt.Columns.Remove(szCol)
            col.ColumnName = szCol
            col.SetOrdinal(nOrd)
        Next
    End Sub

    Public Function ToStamp(ByVal dtUtc As DateTime, ByVal bLocal As Boolean) As Long
        Return CLng(((If(bLocal, dtUtc.ToLocalTime, dtUtc)) - New DateTime(1970, 1, 1)).TotalMilliseconds)
    End Function

    ''' <summary>The date of a caller's time stamp; bLocal: the stamp was of a local time, kept as UTC.</summary>
    Public Function FromStamp(ByVal lStamp As Long, ByVal bLocal As Boolean) As DateTime
        Dim dt As DateTime = New DateTime(1970, 1, 1).AddMilliseconds(lStamp)
        Return If(bLocal, DateTime.SpecifyKind(dt, DateTimeKind.Local).ToUniversalTime, dt)
    End Function

    Public Function Saved() As JObject
        Return New JObject From {{"ht", "Record Saved"}}
    End Function

#End Region

End Module
