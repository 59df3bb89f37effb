' E-order stand-in: the merchant (configuration, shop status, pictures) and the files kept for it.
Imports Newtonsoft.Json.Linq

Module Merchant

    ''' <summary>
    ''' The fields of a merchant's configuration (ListOfMcht, as dlgEOrder_Setting reads and
    ''' EditMchtConfig writes them) with the values a merchant starts with.
    ''' </summary>
    Private ReadOnly _joDefault As JObject = JObject.Parse("{ez:'',ks:'',kr:'',ov:'',oe:0.0,od:0.0,jx:'',bp:'',tn:'',to:'',tp:'',tq:'',tr:'',ts:''," &
        "mo:false,mp:false,mq:false,ok:false,ms:0.0,mt:0.0,tc:0.0,td:0.0,te:0.0,tf:0.0,ta:0.0,tb:0.0,oy:0,ol:0,rs:0.0,rt:'',bl:0.0,bm:0.0," &
        "oz:'',sc:'',ly:'',y:'',en:'',rj:'',ri:'',rk:'',ho:'',se:'',sf:'',sg:'',si:'',sh:'',tj:false,tk:'',tw:'',tx:0,ty:'',tz:'',rl:''," &
        "ua:'',ub:15,uh:0,mv:'',kq:''}")

    ''' <summary>
    ''' The merchant of the code. The vendor registers a merchant when it gives the shop its code;
    ''' here a code is registered, with a blank configuration, the first time the shop calls with it.
    ''' </summary>
    Public Function Id(ByVal r As Req) As Integer
        Dim szCode As String = r.Str("kp")
        If szCode = "" Then Throw New ApiError("Merchant Code Empty")
        Dim o As Object = Value(" SELECT odrmchhdrid FROM TOdrMchHdr WHERE odrmchhdrCode=@p0 AND odrmchhdrActive=1 ", szCode)
        If o IsNot Nothing Then Return CInt(o)
        Return CInt(Value(" INSERT INTO TOdrMchHdr(odrmchhdrCode,odrmchhdrActive,odrmchhdrAccessUrl,odrmchhdrConfig) VALUES(@p0,1,@p1,@p2); SELECT SCOPE_IDENTITY() ",
                          szCode, r.Host & "/" & Uri.EscapeDataString(szCode), _joDefault.ToString))
    End Function

    Public Function Config(ByVal nMcht As Integer) As JObject
        Dim jo As JObject = _joDefault.DeepClone
        jo.Merge(JObject.Parse(CStr(Value(" SELECT odrmchhdrConfig FROM TOdrMchHdr WHERE odrmchhdrid=@p0 ", nMcht))))
        Return jo
    End Function

    Private Sub SaveConfig(ByVal nMcht As Integer, ByVal jo As JObject)
        Exec(" UPDATE TOdrMchHdr SET odrmchhdrConfig=@p1 WHERE odrmchhdrid=@p0 ", nMcht, jo.ToString)
    End Sub

    Public Function GetMchtConfig(ByVal r As Req) As JToken
        Dim jo As JObject = Config(Id(r))
        jo("kp") = r.Str("kp")
        Return New JObject From {{"ListOfMcht", New JArray(jo)}}
    End Function

    ''' <summary>Takes every configuration field sent; "on" is the setting password, kept only when typed.</summary>
    Public Function EditMchtConfig(ByVal r As Req) As JToken
        Dim nMcht As Integer = Id(r)
        Dim jo As JObject = Config(nMcht)
        For Each p As JProperty In r.Body.Properties
            If _joDefault(p.Name) IsNot Nothing Then jo(p.Name) = p.Value
        Next
        SaveConfig(nMcht, jo)
        If r.Str("on") <> "" Then Exec(" UPDATE TOdrMchHdr SET odrmchhdrPwd=@p1 WHERE odrmchhdrid=@p0 ", nMcht, r.Str("on"))
        Return Saved()
    End Function

    ''' <summary>The logo (mv) and banner (kq): a file part replaces the picture, an empty field clears it.</summary>
    Public Function MchtImage(ByVal r As Req) As JToken
        Dim nMcht As Integer = Id(r)
        Dim jo As JObject = Config(nMcht)
        For Each szKey As String In {"mv", "kq"}
            If r.Files.ContainsKey(szKey) Then
                jo(szKey) = Files.Store(nMcht, r.Files(szKey).Key, r.Files(szKey).Value).Value
            ElseIf r.Body(szKey) IsNot Nothing Then
                jo(szKey) = ""
            End If
        Next
        SaveConfig(nMcht, jo)
        Return Saved()
    End Function

    ''' <summary>Open (th) and listening (ti) as the shop last set them, with the time it did.</summary>
    Public Function GetShopStatus(ByVal r As Req) As JToken
        Dim dt As DataTable = Rows(" SELECT odrmchhdrCode AS kp, odrmchhdrIsOpen AS th, odrmchhdrIsSignal AS ti, odrmchhdrStatusTime AS tv FROM TOdrMchHdr WHERE odrmchhdrid=@p0 ", Id(r))
        Stamps(dt, False, "tv")
        Return Arr(dt)(0)
    End Function

    ''' <summary>A value of -1 leaves that status as it was.</summary>
    Public Function SetShopStatus(ByVal r As Req) As JToken
        Exec(" UPDATE TOdrMchHdr SET odrmchhdrIsOpen=CASE WHEN @p1<0 THEN odrmchhdrIsOpen ELSE @p1 END, odrmchhdrIsSignal=CASE WHEN @p2<0 THEN odrmchhdrIsSignal ELSE @p2 END, odrmchhdrStatusTime=@p3 WHERE odrmchhdrid=@p0 ",
             Id(r), CInt(r.Num("th")), CInt(r.Num("ti")), DateTime.UtcNow)
        Return Saved()
    End Function

    ''' <summary>
    ''' The pictures kept for the merchant whose chat account token (jx) is the one sent: id (ih),
    ''' caption as the chat encodes it (g), time (n), thumbnail (kw) and full-size (kx) file names.
    ''' </summary>
    Public Function GetImageList(ByVal r As Req) As JToken
        Dim szToken As String = r.Str("jx")
        Dim dtMcht As DataTable = Rows(" SELECT odrmchhdrid, odrmchhdrConfig FROM TOdrMchHdr WHERE odrmchhdrActive=1 ")
        Dim nMcht As Integer = 0
        For Each dr As DataRow In dtMcht.Rows
            If szToken <> "" AndAlso CStr(JObject.Parse(dr(1))("jx")) = szToken Then nMcht = dr(0)
        Next
        If nMcht = 0 Then Throw New ApiError("Chat Account Not Found")
        Dim dt As DataTable = Rows(" SELECT odrmchhdrid AS z, odrfileid AS ih, N'I'+odrfileCaption AS g, odrfileCreateDate AS n, odrfileName AS kw, odrfileName AS kx FROM TOdrFile WHERE odrmchhdrid=@p0 ORDER BY odrfileid ", nMcht)
        Stamps(dt, False, "n")
        Return Arr(dt)
    End Function

End Module

''' <summary>Files uploaded to the stand-in, served back by name under /img/.</summary>
Module Files

    ''' <summary>Keeps the bytes; returns the file's id and the name it is served under.</summary>
    Public Function Store(ByVal nMcht As Integer, ByVal szFileName As String, ByVal abData() As Byte) As KeyValuePair(Of Integer, String)
        Dim szCaption As String = IO.Path.GetFileName(szFileName.Replace("\", "/"))
        Dim nId As Integer = CInt(Value(" INSERT INTO TOdrFile(odrmchhdrid,odrfileCaption,odrfileCreateDate,odrfileData) VALUES(@p0,@p1,@p3,@p2); SELECT SCOPE_IDENTITY() ", nMcht, szCaption, abData, DateTime.UtcNow))
        Dim szName As String = nId & "_" & Text.RegularExpressions.Regex.Replace(szCaption, "[^A-Za-z0-9._-]", "_")
        Exec(" UPDATE TOdrFile SET odrfileName=@p1 WHERE odrfileid=@p0 ", nId, szName)
        Return New KeyValuePair(Of Integer, String)(nId, szName)
    End Function

    Public Function Read(ByVal szName As String) As Byte()
        Return Value(" SELECT odrfileData FROM TOdrFile WHERE odrfileName=@p0 ", szName)
    End Function

End Module
