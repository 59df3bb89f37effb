' Wraps a JSON-over-HTTP order service for the POS. Each shared call builds a JObject body, posts
' it to a path under the base URL from mdGetEOrderURL, and turns the reply into a DataSet,
' DataTable, flag or token. Almost every call goes through GetJsonResponse, which checks
' connectivity, posts with WebClient, parses the reply into a JSON token, and logs and rethrows
' failures; the two image uploads use clsHttpFileUpload and read the raw body instead. Callers
' classify a reply only by its first and last characters: an array, an object, or anything else,
' which is thrown with the reply text. Instance members keep a result in _objRet for screens that
' read it after the call.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Text

Public Class clsApiSvc

    ''' <summary>
    ''' Posts objData as UTF-8 JSON through WebRequest and returns the parsed reply, logging elapsed
    ''' milliseconds for each stage through clsCommon.LogException. Unlike GetJsonResponse it does
    ''' not throw: on any failure it returns the exception's message string, so a caller must check
    ''' whether the result is a String before treating it as JSON. The return type is implicit, so
    ''' it is Object.
    ''' </summary>
    Public Shared Function GetJsonResponse_WebReq(ByVal szUrl As String, ByVal objData As Object)
        Dim objRetVal As Object
        Dim stReqStream As System.IO.Stream = Nothing
        Dim stResStream As System.IO.Stream = Nothing
        Dim wrRes As WebResponse = Nothing
        Dim srResponse As System.IO.StreamReader = Nothing
        Dim dtStart As DateTime
        Dim dtTmStart As DateTime

        ' dtTmStart stays fixed for the ALL total, while dtStart is reset after every stage log,
        ' so stages 1 to 6 each report only their own span. For example, stages of 5, 40, 300, 1,
        ' 20 and 2 ms give an ALL figure near 368.
        dtTmStart = Now
        dtStart = Now
        Dim szJSON As String

        Try
            Dim wrReq As WebRequest = WebRequest.Create(szUrl)
            wrReq.Method = "POST"
            wrReq.ContentType = "application/json"
            ' With Proxy set to Nothing the request goes straight to the host and skips any system
            ' proxy settings; the process's default credentials are attached in case the server
            ' asks for Windows authentication.
            wrReq.Proxy = Nothing
            wrReq.Credentials = CredentialCache.DefaultCredentials

            ' ContentLength must come from the encoded byte count, not the string length, and must
            ' be set before the request stream is opened; any multi-byte UTF-8 character makes the
            ' two counts differ.
            Dim byteArray As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(objData))
            wrReq.ContentLength = byteArray.Length


            clsCommon.LogException(szUrl & " : GetJsonResponse.1.TotalMilliseconds : " & (Now - dtStart).TotalMilliseconds)
            dtStart = Now

            stReqStream = wrReq.GetRequestStream()
            stReqStream.Write(byteArray, 0, byteArray.Length)
            ' The body must be fully written and the request stream closed before GetResponse is
            ' called.
            stReqStream.Close()

            clsCommon.LogException(szUrl & " : GetJsonResponse.2.TotalMilliseconds : " & (Now - dtStart).TotalMilliseconds)
            dtStart = Now

            ' GetResponse throws WebException for HTTP error statuses as well as for network
            ' failures, so a 4xx or 5xx reply lands in the Catch and comes back as a message
            ' string rather than as parsed JSON.
            wrRes = wrReq.GetResponse()

            clsCommon.LogException(szUrl & " : GetJsonResponse.3.TotalMilliseconds : " & (Now - dtStart).TotalMilliseconds)
            dtStart = Now

            stResStream = wrRes.GetResponseStream()

            clsCommon.LogException(szUrl & " : GetJsonResponse.4.TotalMilliseconds : " & (Now - dtStart).TotalMilliseconds)
            dtStart = Now

            srResponse = New System.IO.StreamReader(stResStream)
            szJSON = srResponse.ReadToEnd()

            clsCommon.LogException(szUrl & " : GetJsonResponse.5.TotalMilliseconds : " & (Now - dtStart).TotalMilliseconds)
            dtStart = Now

            srResponse.Close()
            stResStream.Close()
            wrRes.Close()

            Dim objTmp As Object
            ' DeserializeObject with no target type yields a JObject for an object reply, a JArray
            ' for an array, and a JValue for a bare value.
            objTmp = JsonConvert.DeserializeObject(szJSON)

            clsCommon.LogException(szUrl & " : GetJsonResponse.6.TotalMilliseconds : " & (Now - dtStart).TotalMilliseconds)
            dtStart = Now

            clsCommon.LogException(szUrl & " : GetJsonResponse.ALL.TotalMilliseconds : " & (Now - dtTmStart).TotalMilliseconds)
            objRetVal = objTmp
        Catch ex As Exception
            ' On failure the exception's message becomes the return value, and the full exception
            ' goes to the log.
            objRetVal = ex.Message
            clsCommon.LogException("clsApiSvc.GetJsonResponse.Error : ", ex)
        Finally
            ' Each reader, stream and response is closed only if it was created, which covers
            ' failures part way through; any error from this cleanup is swallowed so it cannot
            ' replace objRetVal.
            Try
                If srResponse IsNot Nothing Then srResponse.Close()
                If stResStream IsNot Nothing Then stResStream.Close()
                If wrRes IsNot Nothing Then wrRes.Close()
                If stReqStream IsNot Nothing Then stReqStream.Close()
            Catch
            End Try
        End Try

        GetJsonResponse_WebReq = objRetVal
    End Function

    ''' <summary>
    ''' Transport used by nearly every call below: posts objBody as indented UTF-8 JSON with
    ''' WebClient and returns the reply parsed into a JSON token. It throws before any network work
    ''' when clsCommon.CheckForInternetConnection reports no connection. On any later failure it
    ''' logs the URL and the body and rethrows, so callers see exceptions rather than error strings.
    ''' </summary>
    Public Shared Function GetJsonResponse(ByVal Url As String, ByVal objBody As Object) As Object
        If clsCommon.CheckForInternetConnection() = False Then
            Throw New Exception("No Internet Connection")
        End If
        Dim dtStart As DateTime
        dtStart = Now
        ' Using disposes the WebClient on every path, including the rethrow from the Catch.
        Using aWebClient As New WebClient
            Try
                aWebClient.Proxy = Nothing
                ' The content-type header is set before UploadData so the server parses the body
                ' as JSON; the same UTF8Encoding instance later decodes the reply bytes.
                aWebClient.Headers.Add("content-type", "application/json")
                Dim encoding As New UTF8Encoding
                Dim aRawBytes As Byte()
                Dim aRawBytesReturned As Byte()
                Dim szJsonString As String
                aRawBytes = encoding.GetBytes(JsonConvert.SerializeObject(objBody, Formatting.Indented))
                ' UploadData throws WebException on a non-success HTTP status, so error replies
                ' reach the Catch instead of the parse step.
                aRawBytesReturned = aWebClient.UploadData(Url, "post", aRawBytes)
                szJsonString = encoding.GetString(aRawBytesReturned)

                Dim objTmp As Object
                ' The result is a JToken. Callers test its ToString text, which for a JObject or
                ' JArray is re-rendered JSON, so it starts with { or [ whatever whitespace the raw
                ' reply had. A bare string reply renders as its plain text with no brackets and
                ' therefore falls into each caller's throwing branch.
                objTmp = JsonConvert.DeserializeObject(szJsonString)

                GetJsonResponse = objTmp

            Catch ex As Exception
                ' The body is serialized again for the log line, so the logged text matches what
                ' was sent.
                clsCommon.LogException("clsApiSvc.PostRequest.Error URL=" & Url & ", Body=" & JsonConvert.SerializeObject(objBody, Formatting.Indented) & " : ", ex)
                Throw ex
            End Try
        End Using
        Return GetJsonResponse
    End Function

    ''' <summary>
    ''' Fetches orders for a header ID and time range from /api/Order/GetOrderList. An object reply
    ''' becomes a DataSet with one table per array property. An array reply matches the first
    ''' branch, which does nothing, so the function returns Nothing. Any other reply, such as a bare
    ''' message, is thrown with its text. SchdType is enumEOrder_SchdType.Non when omitted.
    ''' </summary>
    Public Shared Function GetOrderList(ByVal OdrTrnHdrID As Long, ByVal TimeFrom As Long, ByVal TimeTo As Long, ByVal Type As enumEOrder_TranHdrSchType _
                                        , Optional ByVal SchdType As enumEOrder_SchdType = enumEOrder_SchdType.Non) As DataSet
        Dim dsRet As DataSet = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("lf", OdrTrnHdrID)
            objTObj.Add("cr", TimeFrom)
            objTObj.Add("cs", TimeTo)
            objTObj.Add("gm", Type)
            objTObj.Add("mw", SchdType)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetOrderList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                ' Serializing the token back to text and deserializing it as a DataSet uses
                ' Json.NET's DataSet converter. A reply such as
                ' {"ListOfTrnHdr":[{...}],"ListOfTrnDtl":[{...}]} becomes a DataSet with tables
                ' ListOfTrnHdr and ListOfTrnDtl, and each table's column types are inferred from
                ' the first row of its array.
                dsRet = JsonConvert.DeserializeObject(Of DataSet)(JsonConvert.SerializeObject(objRet))
            Else
                Throw New Exception("clsApiSvc.GetOrderList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dsRet
    End Function

    ''' <summary>
    ''' The merchant's online order lines not yet loaded into the POS, as GetOrderList returns them
    ''' (tables ListOfTrnHdr and ListOfTrnDtl). The caller marks the lines it sends with
    ''' SetDtlLoaded. Like the other calls, the service path is the function's name.
    ''' </summary>
    Public Shared Function GetAutoSendOrderList() As DataSet
        ' Only the three fields shared with the other calls are sent; no ID or time range narrows
        ' the result.
        Dim objTObj As New JObject
        objTObj.Add("av", "5000")
        objTObj.Add("f", 40000)
        objTObj.Add("kp", gszEOderMchtCode)
        Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/GetAutoSendOrderList", objTObj)
        ' Unlike GetOrderList, an array reply is rejected here as well, so a successful call
        ' always returns a DataSet.
        If Not (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
            Throw New Exception("clsApiSvc.GetAutoSendOrderList : " & objRet.ToString)
        End If
        Return JsonConvert.DeserializeObject(Of DataSet)(JsonConvert.SerializeObject(objRet))
    End Function

    ''' <summary>
    ''' Posts a reference ID and table number for an order header ID to /api/Order/SetHdrRefId. Any
    ''' object or array reply counts as success; only a reply that renders without brackets throws,
    ''' and it carries the reply text.
    ''' </summary>
    Public Shared Sub SetHdrRefId(ByVal szRefID As String, ByVal szTblNo As String, ByVal nOdrHdrId As Integer)
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("ma", szRefID)
            objTObj.Add("lz", szTblNo)
            objTObj.Add("iy", nOdrHdrId)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/SetHdrRefId", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                Return
            Else
                Throw New Exception("clsApiSvc.SetHdrRefId : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Asks the service to set a date of kind nType on the header with reference szRefID, also
    ''' sending the current user name from glUsrName. It returns True only for an object reply. An
    ''' array reply returns False without throwing, and anything else throws.
    ''' </summary>
    Public Shared Function SetTrnHdrDate(ByVal szRefID As String, ByVal nType As enumEOrder_SetTransDate) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("gm", nType)
            objTObj.Add("ma", szRefID)
            objTObj.Add("x", glUsrName)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/SetTrnHdrDate", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.SetTrnHdrDate : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Marks one order line, by ID, as loaded or not loaded, with no result returned. The ID goes
    ''' out as a JSON string because it arrives as String, whereas SetHdrRefId sends a number under
    ''' the same key "iy". Object and array replies both count as success.
    ''' </summary>
    Public Shared Sub SetDtlLoaded(ByVal szDtlID As String, ByVal bLoad As Boolean)
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("iy", szDtlID)
            objTObj.Add("ib", bLoad)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/SetDtlLoaded", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                Return
            Else
                Throw New Exception("clsApiSvc.SetDtlLoaded : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Looks up time sessions by ID and name. The rows come back through ByRef dtRetVal, and the
    ''' Boolean says whether it was filled. Only an array reply fills it and returns True. An object
    ''' reply returns False and leaves dtRetVal as the caller passed it.
    ''' </summary>
    Public Shared Function GetTimeSessionList(ByVal lTimeSsnID As Long, ByVal szTimeSsnName As String, ByRef dtRetVal As DataTable) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("la", lTimeSsnID)
            objTObj.Add("lb", szTimeSsnName)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetTimeSessionList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                ' Json.NET turns an array of objects into a DataTable with one row per element and
                ' one column per property; an empty array gives a table with no columns.
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
            Else
                Throw New Exception("clsApiSvc.GetTimeSessionList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Reply handling is the same as in GetTimeSessionList. The body carries only the "av" and
    ''' merchant fields, without the "f" field most other calls send, and the path is
    ''' /api/Order/GetTmSchdList.
    ''' </summary>
    Public Shared Function GetTimeSchdList(ByRef dtRetVal As DataTable) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetTmSchdList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
            Else
                Throw New Exception("clsApiSvc.GetTmSchdList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Lists the table QR entries for the merchant. An array reply fills dtRetVal and returns True,
    ''' an object reply returns False, and any other reply throws.
    ''' </summary>
    Public Shared Function GetTableQRList(ByRef dtRetVal As DataTable) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetTableQRCodeList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
            Else
                Throw New Exception("clsApiSvc.GetTableQRCodeList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Sends a time session with its ID as given, name, time window, active flag and four
    ''' service-mode flags. The service's array reply comes back in dtRetVal with True. As with the
    ''' other list calls, an object reply returns False without throwing.
    ''' </summary>
    Public Shared Function AddEditTimeSsn(ByVal lTimeSsnID As Long, ByVal szTimeSsnName As String, ByVal bCanDineIn As Boolean, ByVal lTimeFrom As Long, ByVal lTimeTo As Long, ByVal bCanTakeAway As Boolean, ByVal bCanDelivery As Boolean, ByVal bCanScanAndOrder As Boolean, ByVal bActive As Boolean, ByRef dtRetVal As DataTable) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("la", lTimeSsnID)
            objTObj.Add("lb", szTimeSsnName)
            ' lTimeFrom and lTimeTo are sent as Long values without conversion, under the same
            ' keys GetOrderList uses for its time range.
            objTObj.Add("cr", lTimeFrom)
            objTObj.Add("cs", lTimeTo)
            objTObj.Add("lc", bActive)
            objTObj.Add("mo", bCanDineIn)
            objTObj.Add("mp", bCanTakeAway)
            objTObj.Add("mq", bCanDelivery)
            objTObj.Add("ok", bCanScanAndOrder)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddEditTimeSession", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
            Else
                Throw New Exception("clsApiSvc.AddEditTimeSsn : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Saves a batch of schedule rows passed as a JArray, nested in the body under ListOfTmSchd. It
    ''' returns True only when the object reply's ht field equals Record Saved. An object reply with
    ''' any other ht, or an array reply, gives False.
    ''' </summary>
    Public Shared Function AddTimeSchd(ByVal aryBody As JArray) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("ListOfTmSchd", aryBody)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddTimeSchd", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                ' The comparison is late bound on the reply token and needs the exact text Record
                ' Saved to set bRetVal.
                If (objRet("ht") = "Record Saved") Then
                    bRetVal = True
                End If
            Else
                Throw New Exception("clsApiSvc.AddTimeSchd : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Fetches the item catalogue of kind nType, sending zero IDs and an empty text filter. An
    ''' object reply becomes a DataSet, an array reply is rejected as Invalid Format, and bare
    ''' replies are thrown with their text.
    ''' </summary>
    Public Shared Function GetItemList(ByVal nType As Integer) As DataSet
        Dim dsRet As DataSet = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("la", 0)
            objTObj.Add("le", 0)
            objTObj.Add("mr", "")
            objTObj.Add("gm", nType)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetItemList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                dsRet = JsonConvert.DeserializeObject(Of DataSet)(JsonConvert.SerializeObject(objRet))
            Else
                Throw New Exception("clsApiSvc.GetItemList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dsRet
    End Function

    ''' <summary>
    ''' Fetches one item by its ID plus two more item IDs, always with type 1, as a DataSet; reply
    ''' handling is the same as in GetItemList.
    ''' </summary>
    Public Shared Function GetItemInfo(ByVal lItemID As Long, ByVal nMnItmID As Integer, ByVal nStoItmID As Integer) As DataSet
        Dim dsRet As DataSet = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("kt", lItemID)
            objTObj.Add("lu", nMnItmID)
            objTObj.Add("lv", nStoItmID)
            objTObj.Add("gm", 1)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetItemInfo", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                dsRet = JsonConvert.DeserializeObject(Of DataSet)(JsonConvert.SerializeObject(objRet))
            Else
                Throw New Exception("clsApiSvc.GetItemInfo : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dsRet
    End Function

    ''' <summary>
    ''' Deletes an item by ID. An object reply is success and an array reply throws Invalid Format,
    ''' so the function either returns True or throws, never returning False.
    ''' </summary>
    Public Shared Function DeleteItem(ByVal lItemID As Long) As Boolean
        Dim bOK As Boolean = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("kt", lItemID)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/DeleteItem", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                bOK = True
            Else
                Throw New Exception("clsApiSvc.DeleteItem : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' Lists images for the given token. Unlike the merchant calls it sends no merchant code and
    ''' posts under /api/Common. An array reply becomes the returned DataTable; an object reply and
    ''' a bare reply both throw.
    ''' </summary>
    Public Shared Function GetImageList(ByVal szChatAccHdrToken As String) As DataTable
        Dim dtRetVal As DataTable = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("jx", szChatAccHdrToken)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Common/GetImageList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                Throw New Exception("clsApiSvc.GetImageList : Invalid Format")
            Else
                Throw New Exception("clsApiSvc.GetImageList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dtRetVal
    End Function

    ''' <summary>
    ''' Links a file ID to an item. The service's array reply fills dtRetVal and returns True, while
    ''' an object reply throws Invalid Format, so the Boolean is either True or replaced by an
    ''' exception.
    ''' </summary>
    Public Shared Function UpdateItemInfo(ByVal lItemID As Long, ByVal lFileID As Long, ByRef dtRetVal As DataTable) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("kt", lItemID)
            objTObj.Add("ih", lFileID)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/UpdateItemInfo", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                Throw New Exception("clsApiSvc.UpdateItemInfo : Invalid Format")
            Else
                Throw New Exception("clsApiSvc.UpdateItemInfo : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Sends the files described by usData through clsHttpFileUpload.Upload rather than
    ''' GetJsonResponse, so no connectivity check or failure log runs here. The reply body is read
    ''' as text and checked directly, and an array reply is deserialized straight into dtRetVal.
    ''' </summary>
    Public Shared Function UpdateImage(ByRef usData() As clsHttpFileUpload.UploadSpec, ByRef dtRetVal As DataTable) As Boolean
        Dim bRetVal = False
        Dim wrRes As HttpWebResponse
        Try
            wrRes = clsHttpFileUpload.Upload(mdGetEOrderURL() & "/api/Order/UpdateImage", Nothing, Nothing, usData)
            Dim stResStream As System.IO.Stream = wrRes.GetResponseStream()
            Dim sData As String
            Dim srResponse As New System.IO.StreamReader(stResStream)
            sData = srResponse.ReadToEnd()
            ' The response is closed before the reader and stream, which is fine because the whole
            ' body is already in sData.
            wrRes.Close()
            srResponse.Close()
            stResStream.Close()

            ' The shape test runs on the raw body rather than on a re-rendered token. Leading or
            ' trailing whitespace around the JSON therefore sends it to the last branch, which
            ' throws with the body text.
            If (sData.ToString.StartsWith("[") AndAlso sData.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(sData)
                bRetVal = True
            ElseIf (sData.ToString.StartsWith("{") AndAlso sData.ToString.EndsWith("}")) Then
                Throw New Exception("clsApiSvc.UpdateImage : Invalid Format")
            Else
                Throw New Exception("clsApiSvc.UpdateImage : " & sData.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Returns the merchant's un-notified entries as a DataTable built from an array reply. An
    ''' object reply is thrown with its text, the same way as a bare reply.
    ''' </summary>
    Public Shared Function GetUnNotifyList() As DataTable
        Dim dtRetVal As DataTable = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("f", 40000)
            objTObj.Add("kp", gszEOderMchtCode)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/GetUnNotifyList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                Throw New Exception("clsApiSvc.GetUnNotifyList : " & objRet.ToString)
            Else
                Throw New Exception("clsApiSvc.GetUnNotifyList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dtRetVal
    End Function

    ''' <summary>
    ''' Reads the QR token for a table: the object reply's co field goes into szToken and the
    ''' function returns True. GenTableQRCode sends the same body and handles the reply the same
    ''' way, differing only in its path.
    ''' </summary>
    Public Shared Function GetTableQRCode(ByVal szTableNo As String, ByRef szToken As String) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("lz", szTableNo)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetTableQRCode", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                szToken = objRet("co")
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.GetTableQRCode : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Requests a QR token for a table from /api/Order/GenTableQRCode and returns it in szToken;
    ''' the reply handling is the same as in GetTableQRCode.
    ''' </summary>
    Public Shared Function GenTableQRCode(ByVal szTableNo As String, ByRef szToken As String) As Boolean
        Dim dtStart As DateTime
        Dim bRetVal = False
        dtStart = Now
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("lz", szTableNo)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GenTableQRCode", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                ' objRet is late bound, so objRet("co") indexes the JObject and the token is
                ' converted to String on assignment.
                szToken = objRet("co")
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.GenTableQRCode : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Deletes a table QR entry by ID via /api/Order/DelTableQRCode. Array and object replies both
    ''' count as success, so only a bare reply or a transport failure stops it returning True.
    ''' </summary>
    Public Shared Function DeleteTableQRCode(ByVal lID As Long) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("iy", lID)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/DelTableQRCode", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.DelTableQRCode : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Sends an entry ID and table number to /api/Order/SetActiveTableQRCode; any array or object
    ''' reply is success, and anything else throws with the reply text.
    ''' </summary>
    Public Shared Function SetActiveTableQRCode(ByVal lID As Long, ByVal szTableNo As String) As Boolean
        Dim bRetVal = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("iy", lID)
            objTObj.Add("lz", szTableNo)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/SetActiveTableQRCode", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                bRetVal = True
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.SetActiveTableQRCode : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Fetches configuration for the merchant code passed in, not for gszEOderMchtCode, and sends
    ''' the fixed value -9999 under "m". An object reply becomes a DataSet and an array reply
    ''' returns Nothing. A bare reply is thrown with its text and no clsApiSvc prefix.
    ''' </summary>
    Public Shared Function GetMchtConfig(ByVal szMchtCode As String) As DataSet
        Dim dsRet As DataSet = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", szMchtCode)
            objTObj.Add("m", -9999)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/GetMchtConfig", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                dsRet = JsonConvert.DeserializeObject(Of DataSet)(JsonConvert.SerializeObject(objRet))
            Else
                Throw New Exception(objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dsRet
    End Function

    ''' <summary>
    ''' Returns item prices as a DataTable built from an array reply; an object reply throws Invalid
    ''' Format.
    ''' </summary>
    Public Shared Function GetItemPriceList() As DataTable
        Dim dtRetVal As DataTable = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Order/GetItemPrcList", objBody)

            If (objRet.ToString.StartsWith("[") AndAlso objRet.ToString.EndsWith("]")) Then
                dtRetVal = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objRet))
            ElseIf (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                Throw New Exception("Invalid Format")
            Else
                Throw New Exception("clsApiSvc.GetItemPriceList : " & objRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return dtRetVal
    End Function

    ''' <summary>
    ''' Returns the object reply itself, a JObject typed as Object, so callers read its fields late
    ''' bound. An array reply throws Invalid Format.
    ''' </summary>
    Public Shared Function GetShopStatus() As Object
        Dim objRet As Object = Nothing
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)

            Dim objBody As Object = objTObj
            Dim objhttpRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/GetShopStatus", objBody)

            If (objhttpRet.ToString.StartsWith("[") AndAlso objhttpRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objhttpRet.ToString.StartsWith("{") AndAlso objhttpRet.ToString.EndsWith("}")) Then
                objRet = objhttpRet
            Else
                Throw New Exception("clsApiSvc.GetShopStatus : " & objhttpRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return objRet
    End Function

    ''' <summary>
    ''' Sends open and signal values for the shop; any parameter left out is sent as -1. It returns
    ''' True for an object reply and throws otherwise.
    ''' </summary>
    Public Shared Function SetShopStatus(Optional ByVal nIsOpen As Integer = -1, Optional ByVal nIsSignal As Integer = -1) As Boolean
        Dim bRetVal As Boolean = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)
            objTObj.Add("th", nIsOpen)
            objTObj.Add("ti", nIsSignal)

            Dim objBody As Object = objTObj
            Dim objhttpRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/SetShopStatus", objBody)

            If (objhttpRet.ToString.StartsWith("[") AndAlso objhttpRet.ToString.EndsWith("]")) Then
                Throw New Exception("Invalid Format")
            ElseIf (objhttpRet.ToString.StartsWith("{") AndAlso objhttpRet.ToString.EndsWith("}")) Then
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.SetShopStatus : " & objhttpRet.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Sends the files in usData through clsHttpFileUpload.Upload to /api/Back/MchtImage and reads
    ''' the body as text. Unlike UpdateImage, success is an object reply and an array reply throws.
    ''' The shape test here also runs on the raw body.
    ''' </summary>
    Public Shared Function UpdateMchtImage(ByRef usData() As clsHttpFileUpload.UploadSpec) As Boolean
        Dim bRetVal = False
        Dim wrRes As HttpWebResponse
        Try
            wrRes = clsHttpFileUpload.Upload(mdGetEOrderURL() & "/api/Back/MchtImage", Nothing, Nothing, usData)
            Dim stResStream As System.IO.Stream = wrRes.GetResponseStream()
            Dim sData As String
            Dim srResponse As New System.IO.StreamReader(stResStream)
            sData = srResponse.ReadToEnd()
            wrRes.Close()
            srResponse.Close()
            stResStream.Close()

            If (sData.ToString.StartsWith("[") AndAlso sData.ToString.EndsWith("]")) Then
                Throw New Exception("clsApiSvc.UpdateMchtImage : Invalid Format")
            ElseIf (sData.ToString.StartsWith("{") AndAlso sData.ToString.EndsWith("}")) Then
                bRetVal = True
            Else
                Throw New Exception("clsApiSvc.UpdateMchtImage : " & sData.ToString)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return bRetVal
    End Function


    ''' <summary>
    ''' Asks the service whether new orders exist and stores the answer locally: the TCommon row
    ''' with comid 26 gets comInt32 set to 1 or 0. It never throws; failures are logged and give
    ''' False. A reply that is not an object also returns False and leaves the row unchanged.
    ''' </summary>
    Public Shared Function HasNewOrder() As Boolean
        Dim bRetVal As Boolean = False
        Try
            Dim objTObj As JObject
            objTObj = New JObject
            objTObj.Add("av", "5000")
            objTObj.Add("kp", gszEOderMchtCode)

            Dim objBody As Object = objTObj
            Dim objRet As Object = GetJsonResponse(mdGetEOrderURL() & "/api/Back/HasNewOrder", objBody)

            If (objRet.ToString.StartsWith("{") AndAlso objRet.ToString.EndsWith("}")) Then
                ' Parsing objRet.ToString() again gives a typed JObject, so Value(Of Boolean) can
                ' read ht; JSON true becomes 1 and false becomes 0.
                Dim objJSon As JObject = JsonConvert.DeserializeObject(objRet.ToString)
                Dim szHasNewOrder As String = ""
                If (objJSon.Value(Of Boolean)("ht")) Then
                    szHasNewOrder = "1"
                Else
                    szHasNewOrder = "0"
                End If


                ' The connection is disposed right after the single update. A database error lands
                ' in the same Catch as a network failure, is logged, and leaves bRetVal False.
                Using db As New clsSQLConn(mdGetSQLConnectString)
                    db.ExecString("UPDATE TCommon SET comInt32=" & szHasNewOrder & " WHERE comid=" & 26)
                End Using
                bRetVal = True
            End If


        Catch ex As Exception
            clsCommon.LogException("clsApiSvc.HasNewOrder.Error", ex)
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' The order and item screens make a call on an instance and then read its result here.
    ''' </summary>
    Public _objRet As Object = Nothing

    ''' <summary>
    ''' GetOrderList for the order screen; a cancelled token (the screen is closing) leaves
    ''' _objRet Nothing, which the screen takes as no result.
    ''' </summary>
    Public Sub DoOrderList(ByVal OdrTrnHdrID As Long, ByVal TimeFrom As Long, ByVal TimeTo As Long, ByVal Type As enumEOrder_TranHdrSchType,
                           ByVal SchdType As enumEOrder_SchdType, ByVal token As System.Threading.CancellationToken)
        _objRet = Nothing
        If token.IsCancellationRequested Then Exit Sub
        ' Exceptions from GetOrderList propagate to the caller, and _objRet stays Nothing from the
        ' reset above.
        _objRet = GetOrderList(OdrTrnHdrID, TimeFrom, TimeTo, Type, SchdType)
    End Sub

    ''' <summary>
    ''' Stores GetItemList's DataSet in _objRet. Unlike DoOrderList it does not clear _objRet first
    ''' and takes no token, so if GetItemList throws, _objRet keeps the previous result.
    ''' </summary>
    Public Sub DoItemList(ByVal nType As Integer)
        _objRet = GetItemList(nType)
    End Sub

    ''' <summary>
    ''' Follows the same pattern with GetImageList's DataTable: an exception propagates and leaves
    ''' the earlier _objRet in place.
    ''' </summary>
    Public Sub DoImageList(ByVal szChatAccHdrToken As String)
        _objRet = GetImageList(szChatAccHdrToken)
    End Sub


End Class
