Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

''' <summary>
''' Stand-in for the vendor's SMS hub (https://tasksvc.…/api/SmsHub/Enqueue and ChkBal) and chat
''' service (https://chat.…/api/APISendChatMessage and APISendChatHTML), whose fixed addresses the
''' programs call. Mono's web classes send those calls through the web proxy that http_proxy names, so
''' this program is that proxy: a CONNECT to one of those hosts is answered here over TLS with a
''' certificate of the local CA that start.sh makes and Mono trusts; a plain request for the vendor's
''' connection test page (http://www.…/testconnection.html) is answered too, and any other plain request
''' (the cloud server's upload pages) is handed on to the HQ web service stand-in; anything else gets 404.
''' What it gets is queued as text in its data folder (sms.txt, chat.txt, chat-N.html), where a user
''' can read it. The SMS balance of a key code is its credit (credit.txt: "CODE AMOUNT" lines, 100
''' when the code has none) less the sends queued for it.
''' Arguments: PORT PFXFILE DATAFOLDER
''' </summary>
Module Program
    Private _cert As X509Certificate2
    Private _szData As String
    Private ReadOnly _oLock As New Object

    Sub Main(ByVal args() As String)
        _cert = X509CertificateLoader.LoadPkcs12FromFile(args(1), "")
        _szData = args(2)
        Directory.CreateDirectory(_szData)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Task.Run(Sub() Serve(client))
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As Stream = client.GetStream()
                Dim aHead() As String = ReadHead(stream)
                If aHead.Length = 0 Then Return
                Dim aLine() As String = aHead(0).Split(" "c)
                If aLine(0) = "CONNECT" Then
                    Dim szHost As String = aLine(1).Split(":"c)(0).ToLower()
                    Dim bOut() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    stream.Write(bOut, 0, bOut.Length)
                    Using ssl As New SslStream(stream)
                        ssl.AuthenticateAsServer(_cert)
                        aHead = ReadHead(ssl)
                        If aHead.Length = 0 Then Return
                        aLine = aHead(0).Split(" "c)
                        Answer(ssl, aLine(0), szHost, aLine(1), ReadBody(ssl, aHead))
                    End Using
                ElseIf New Uri(aLine(1)).AbsolutePath.ToLower() = "/testconnection.html" Then
                    Dim uri As New Uri(aLine(1))
                    Answer(stream, aLine(0), uri.Host.ToLower(), uri.PathAndQuery, ReadBody(stream, aHead))
                Else
                    Relay(stream, aHead)
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(Now.ToString("s") & " " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hands a plain request on to the HQ web service stand-in (127.0.0.1:8100), which keeps the cloud
    ''' server's upload pages, and its answer back; the connection ends with the answer.
    ''' </summary>
    Private Sub Relay(ByVal stream As Stream, ByVal aHead() As String)
        Using hq As New TcpClient("127.0.0.1", 8100), up As Stream = hq.GetStream()
            Dim lstHead As List(Of String) = aHead.Where(Function(s) Not s.ToLower().StartsWith("connection:") AndAlso Not s.ToLower().StartsWith("proxy-connection:")).ToList()
            lstHead.Add("Connection: close")
            Dim bHead() As Byte = Encoding.ASCII.GetBytes(String.Join(vbCrLf, lstHead) & vbCrLf & vbCrLf)
            up.Write(bHead, 0, bHead.Length)
            stream.CopyToAsync(up)
            up.CopyTo(stream)
        End Using
    End Sub

    Private Function ReadHead(ByVal stream As Stream) As String()
        Dim sb As New StringBuilder
        Do
            Dim n As Integer = stream.ReadByte()
            If n < 0 Then Exit Do
            sb.Append(ChrW(n))
            If sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf Then Exit Do
        Loop
        Return sb.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function ReadBody(ByVal stream As Stream, ByVal aHead() As String) As String
        Dim szLen As String = aHead.Where(Function(s) s.ToLower().StartsWith("content-length:")).Select(Function(s) s.Substring(15).Trim()).FirstOrDefault()
        Dim nLen As Integer = If(szLen Is Nothing, 0, CInt(szLen))
        Dim buf(nLen - 1) As Byte
        Dim nRead As Integer = 0
        While nRead < nLen
            Dim n As Integer = stream.Read(buf, nRead, nLen - nRead)
            If n <= 0 Then Exit While
            nRead += n
        End While
        Return Encoding.UTF8.GetString(buf, 0, nRead)
    End Function

    Private Sub Answer(ByVal stream As Stream, ByVal szMethod As String, ByVal szHost As String, ByVal szPathQuery As String, ByVal szBody As String)
        Dim nStatus As Integer = 200
        Dim szOut As String
        SyncLock _oLock
            szOut = Handle(szMethod, szHost, szPathQuery, szBody, nStatus)
        End SyncLock
        Dim bBody() As Byte = Encoding.UTF8.GetBytes(szOut)
        Dim bHead() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & nStatus & If(nStatus = 200, " OK", " Not Found") & vbCrLf &
                                                      "Content-Type: text/plain; charset=utf-8" & vbCrLf & "Content-Length: " & bBody.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(bHead, 0, bHead.Length)
        stream.Write(bBody, 0, bBody.Length)
        stream.Flush()
    End Sub

    Private Function Query(ByVal szPathQuery As String, ByVal szName As String) As String
        Dim nPos As Integer = szPathQuery.IndexOf("?"c)
        If nPos < 0 Then Return ""
        For Each szPair As String In szPathQuery.Substring(nPos + 1).Split("&"c)
            Dim a() As String = szPair.Split({"="c}, 2)
            If a(0).ToLower() = szName.ToLower() Then Return Uri.UnescapeDataString(If(a.Length > 1, a(1), "").Replace("+", " "))
        Next
        Return ""
    End Function

    Private Function Handle(ByVal szMethod As String, ByVal szHost As String, ByVal szPathQuery As String, ByVal szBody As String, ByRef nStatus As Integer) As String
        Dim szPath As String = szPathQuery.Split("?"c)(0).ToLower()
        Dim szStamp As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        If szHost.StartsWith("tasksvc.") AndAlso szPath = "/api/smshub/enqueue" Then
            File.AppendAllText(Path.Combine(_szData, "sms.txt"), szStamp & " " & Query(szPathQuery, "code") & " send" & vbLf)
            Return "OK"
        ElseIf szHost.StartsWith("tasksvc.") AndAlso szPath = "/api/smshub/chkbal" Then
            Return GetBalance(Query(szPathQuery, "code")).ToString(Globalization.CultureInfo.InvariantCulture)
        ElseIf szHost.StartsWith("chat.") AndAlso szPath = "/api/apisendchatmessage" Then
            File.AppendAllText(Path.Combine(_szData, "chat.txt"), szStamp & " " & Query(szPathQuery, "ChatAccToken") & " " & Query(szPathQuery, "SenderToken") & ": " & Query(szPathQuery, "Message") & vbLf)
            Return "{""Status"":""OK""}"
        ElseIf szHost.StartsWith("chat.") AndAlso szPath = "/api/apisendchathtml" AndAlso szMethod.ToUpper() = "POST" Then
            Dim nPage As Integer = Directory.GetFiles(_szData, "chat-*.html").Length + 1
            Dim szFile As String = Path.Combine(_szData, "chat-" & nPage & ".html")
            File.WriteAllText(szFile, szBody)
            File.AppendAllText(Path.Combine(_szData, "chat.txt"), szStamp & " HTML page " & Path.GetFileName(szFile) & vbLf)
            Return "{""Status"":""OK""}"
        ElseIf szHost.StartsWith("www.") AndAlso szPath = "/testconnection.html" Then
            Return "OK"
        End If
        nStatus = 404
        Return "Not found"
    End Function

    Private Function GetBalance(ByVal szCode As String) As Decimal
        Dim decCredit As Decimal = 100
        Dim szCredit As String = Path.Combine(_szData, "credit.txt")
        If File.Exists(szCredit) Then
            For Each szLine As String In File.ReadAllLines(szCredit)
                Dim a() As String = szLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                If a.Length = 2 AndAlso a(0) = szCode Then decCredit = Decimal.Parse(a(1), Globalization.CultureInfo.InvariantCulture)
            Next
        End If
        Dim szSms As String = Path.Combine(_szData, "sms.txt")
        Dim nSent As Integer = If(File.Exists(szSms), File.ReadAllLines(szSms).Count(Function(s) s.EndsWith(" " & szCode & " send")), 0)
        Return decCredit - nSent
    End Function
End Module
