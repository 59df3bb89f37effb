' Polls a POP3 mailbox on a timer for report-request emails and answers each one by SMTP.
' clsEmailRpt loads the server, account and branch settings from TCommon and TCompany. It then
' starts a timer that first fires after five seconds and then every ten minutes. Each tick calls
' clsEmailPOP3.GetEmail repeatedly. One call connects, scans for a subject like "mpos [branch]
' report date A to B", parses the two dates into _dtStart and _dtEnd, deletes that message and
' quits. The tick passes those dates to clsEmailSmtp.SendEmail unless parsing failed, and stops
' once GetEmail returns False.
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.Net.Sockets
Imports System.IO
Imports System.Text

Public Class clsEmailRpt
    ''' <summary>
    ''' Created once by DoEmailReport, and its presence blocks a second start; the Elapsed handler
    ''' stops it and restarts it around each polling pass.
    ''' </summary>
    Dim _tmPOP3 As System.Timers.Timer = Nothing
    ''' <summary>
    ''' Set by DoExit and checked after a polling pass, so a stop requested while the handler is
    ''' running is not undone by its restart.
    ''' </summary>
    Dim _bExit As Boolean = False

    Public _szPOP3Server As String
    Public _szSmtpServer As String
    Public _szUserName As String
    Public _szPassword As String
    Public _nSmtpPort As Integer
    Public _nPOP3Port As Integer
    Public _szBchName As String

    ''' <summary>
    ''' Starts polling at most once per instance, and only when LoadEmailData succeeds, which
    ''' includes this machine being the one named in the settings; returns False in every other
    ''' case.
    ''' </summary>
    Public Function DoEmailReport() As Boolean
        If _tmPOP3 IsNot Nothing Then Return False

        If Not LoadEmailData() Then Return False

        _tmPOP3 = New System.Timers.Timer(5000)
        AddHandler _tmPOP3.Elapsed, AddressOf Me.tmPOP3_Elapsed

        _tmPOP3.Start()
        Return True
    End Function
    ''' <summary>
    ''' The flag is set before stopping so that a handler already running sees it and skips its own
    ''' restart.
    ''' </summary>
    Public Sub DoExit()
        _bExit = True
        If _tmPOP3 IsNot Nothing Then
            _tmPOP3.Stop()
        End If

    End Sub
    Public Function LoadEmailData() As Boolean
        Dim szCompName As String = ""
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim sz As String
        ' Two statements in one batch: table 0 holds the TCommon setting rows with ids 56 to 60,
        ' and table 1 the company branch name, where a null name becomes an empty string.
        sz = "select * from TCommon where comid=" & CStr(56) & _
                " or  comid=" & CStr(57) & _
                " or  comid=" & CStr(59) & _
                " or  comid=" & CStr(60) & _
                " or  comid=" & CStr(58)
        sz += " select IsNull(cmpBchName,N'') as cmpBchName from TCompany;"
        Using cSQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString())
            cSQLConn.FillData(sz, ds, Nothing)
        End Using
        dt = ds.Tables(0)

        'load email report setting
        Dim i As Int32
        For i = 0 To dt.Rows.Count - 1
            ' One empty setting value rejects the whole configuration, and the remaining rows are
            ' not read.
            If dt.Rows(i)("comString") = "" Then Return False '因為comString=null會認不到所以要先做此判斷

            ' Id 56 is compared with the machine name below, 57 and 58 give the POP3 and SMTP host
            ' with port, 59 the user name and 60 the password.
            Select Case CInt(dt.Rows(i)("comid"))
                Case 56
                    szCompName = dt.Rows(i)("comString")
                Case 57
                    Me._szPOP3Server = dt.Rows(i)("comString")
                    Me._nPOP3Port = dt.Rows(i)("comInt32")
                Case 58
                    Me._szSmtpServer = dt.Rows(i)("comString")
                    Me._nSmtpPort = dt.Rows(i)("comInt32")
                Case 59
                    Me._szUserName = dt.Rows(i)("comString")
                Case 60
                    Me._szPassword = dt.Rows(i)("comString")
            End Select
        Next

        ' A port left at zero, whether stored as zero or because its row is absent, falls back to
        ' 110 for POP3 and 25 for SMTP.
        If _nPOP3Port = 0 Then _nPOP3Port = 110
        If _nSmtpPort = 0 Then _nSmtpPort = 25
        ' Takes the branch name from the first TCompany row; it becomes part of the expected
        ' request subject.
        _szBchName = ds.Tables(1).Rows(0).Item("cmpBchName")


        ' The comparison ignores case, so a stored "pos1" matches a machine named "POS1"; any
        ' other machine gets False and never polls.
        If szCompName.ToLower = System.Environment.MachineName.ToLower Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Runs on a thread-pool thread; the timer is stopped first so a long pass cannot overlap the
    ''' next tick.
    ''' </summary>
    Private Sub tmPOP3_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)

        _tmPOP3.Stop()

        Dim clsEmailReader As New clsEmailPOP3
        ' Each True return means one request was found and deleted, so the loop reconnects for the
        ' next one until no requests remain.
        Do While clsEmailReader.GetEmail(Me)
            ' The malformed request has already been deleted, so it is dropped without a reply.
            If clsEmailReader._bError Then
                Continue Do
            End If
            clsEmailSmtp.SendEmail(Me, clsEmailReader._dtStart, clsEmailReader._dtEnd)
        Loop

        ' After the first five-second pass, polling settles to every ten minutes (600000 ms).
        _tmPOP3.Interval = 600000
        If _bExit Then Return
        _tmPOP3.Start()

    End Sub

End Class


Public Class clsEmailPOP3
    Dim TCP As TcpClient
    Dim POP3Stream As Stream
    Dim inStream As StreamReader
    Dim strDataIn As String
    Dim strNumMains() As String = New String(2) {}
    Dim intNoEmails As Integer
    Public _dtStart As DateTime
    Public _dtEnd As DateTime
    ''' <summary>
    ''' Reset by each GetEmail call; True when a request was found but its dates could not be
    ''' parsed.
    ''' </summary>
    Public _bError As Boolean = False

    ''' <summary>
    ''' The greeting, USER and PASS must each answer +OK. A failure is only logged and the sequence
    ''' carries on. A connect exception leaves the stream unset, so the next SendData throws inside
    ''' the caller's handler.
    ''' </summary>
    Private Sub POPConnect(ByVal strServer As String, ByVal strUserName As String, ByVal strPassword As String, ByVal nPort As Integer)
        Try
            TCP = New TcpClient()
            TCP.Connect(strServer, nPort)
            POP3Stream = TCP.GetStream
            inStream = New StreamReader(POP3Stream)
            If Not WaitFor("+OK") Then
                POPErrors("Unexpected Response from mail server when connecting" & vbCrLf + strDataIn)
            End If
            SendData("USER " + strUserName)
            If Not WaitFor("+OK") Then
                POPErrors("Unexpected Response from mail server when sending user" & vbCrLf + strDataIn)
            End If
            SendData("PASS " + strPassword)
            If Not WaitFor("+OK") Then
                POPErrors("Unexpected Response from mail server when sending Password" & vbCrLf + strDataIn)
            End If
        Catch ex As Exception
            clsCommon.LogException("Email Report Error: " & ex.Message, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' STAT answers "+OK count size", so the second space-separated field is the count: "+OK 3
    ''' 1200" gives 3. Any failure yields 0, including the early exit, and GetEmail then skips its
    ''' message loop.
    ''' </summary>
    Private Function GetMailStat() As Integer
        Try
            SendData("STAT")
            If Not WaitFor("+OK") Then
                POPErrors("Unexpected Response from mail server when Getting No of Messages" & vbCrLf + strDataIn)
                Exit Function
            End If
            strNumMains = Split(strDataIn, " ")
            GetMailStat = CInt(strNumMains(1))
            intNoEmails = CInt(strNumMains(1))
        Catch ex As Exception
            POPErrors("Unexpected Error when getting number of emails:" & vbCrLf + ex.Message)
            GetMailStat = 0
            intNoEmails = 0
        End Try
    End Function

    Public Sub POPErrors(ByVal strMsg As String)
        clsCommon.LogException("Email Report Error: " & strMsg, Nothing)
    End Sub

    ''' <summary>
    ''' Reads exactly one line and accepts the target anywhere in it, not only at the start; a
    ''' nonzero InStr position converts to True.
    ''' </summary>
    Public Function WaitFor(ByVal strTarget As String) As Boolean
        strDataIn = inStream.ReadLine
        If InStr(strDataIn, strTarget) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Collects the whole message, header and body, until a line holding only "." or the end of the
    ''' stream, joining lines with CRLF. Failures return a fixed text, which the caller parses like
    ''' any other message.
    ''' </summary>
    Public Function GetMailMessage(ByVal intNum As Integer) As String
        Dim tmpLine As String
        GetMailMessage = ""
        Try
            SendData("RETR " + Str(intNum))
            If Not WaitFor("+OK") Then
                POPErrors("Unexpected Response from mail server getting email body" & vbCrLf + strDataIn)
                GetMailMessage = "No Email was Retrived"
                Exit Function
            End If
            tmpLine = inStream.ReadLine
            Do While tmpLine IsNot Nothing AndAlso tmpLine <> "."
                GetMailMessage = GetMailMessage + tmpLine + vbCrLf
                tmpLine = inStream.ReadLine
            Loop
        Catch ex As Exception
            GetMailMessage = "No Email was Retrived"
        End Try
    End Function

    ''' <summary>
    ''' DELE only marks the message; the server removes it when the session ends with QUIT in
    ''' CloseConn.
    ''' </summary>
    Public Function MarkForDelete(ByVal intMailItem As Integer)
        Try
            SendData("DELE " + Str(intMailItem))
            If Not WaitFor("+OK") Then
                POPErrors("Unexpected Response Marking email for deletion" & vbCrLf + strDataIn)
            End If
        Catch ex As Exception
            POPErrors(ex.Message)
        End Try
    End Function

    Public Function CloseConn()
        Try
            SendData("QUIT")
            inStream.Close()
            POP3Stream.Close()
        Catch ex As Exception
            POPErrors(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' ASCII encodes one byte per character, so the command length plus two for CRLF equals the
    ''' number of bytes written.
    ''' </summary>
    Public Function SendData(ByVal strCommand As String)
        Dim aSendBytes As [Byte]() = ConvertStringToByteArray(strCommand + vbCrLf)
        POP3Stream.Write(aSendBytes, 0, strCommand.Length + 2)
    End Function

    Public Shared Function ConvertStringToByteArray(ByVal stringToConvert As String) As Byte()
        Return (New System.Text.ASCIIEncoding).GetBytes(stringToConvert)
    End Function

    ''' <summary>
    ''' Handles at most one request per connection. Returns True once it has deleted a message whose
    ''' lowercased subject starts with the request prefix and contains dates. Returns False for
    ''' missing settings, an empty mailbox or no matching message.
    ''' </summary>
    Public Function GetEmail(ByVal cEmailRpt As clsEmailRpt) As Boolean

        GetEmail = False
        _bError = False
        Dim strEmailBody As String
        Dim POP3Server As String = cEmailRpt._szSmtpServer
        Dim username As String = cEmailRpt._szUserName
        Dim password As String = cEmailRpt._szPassword
        Dim intNoMessages As Integer
        Dim intMailItem As Integer
        Dim strEmailHeader As String
        Dim strFrom As String
        Dim strSubject As String
        Dim strTo As String

        ' Each missing setting is logged and ends the call with False before any connection is
        ' opened.
        If POP3Server = "" Then
            POPErrors("No Mail server specified!")
            Exit Function
        End If

        If username = "" Then
            POPErrors("No Username specified!")
            Exit Function
        End If

        If password = "" Then
            POPErrors("No Password Specified!")
            Exit Function
        End If

        Dim cParse As New clsEmailMessage

        POPConnect(POP3Server, username, password, cEmailRpt._nPOP3Port)
        intNoMessages = GetMailStat()

        Dim lsReport As New List(Of String)
        Dim i As Integer
        If intNoMessages > 0 Then
            For i = 1 To intNoMessages
                strEmailHeader = GetMailMessage(i)
                strFrom = cParse.ParseEmail(strEmailHeader, "From: ")
                strSubject = cParse.ParseEmail(strEmailHeader, "Subject: ").ToLower()
                strTo = cParse.ParseEmail(strEmailHeader, "To: ")
                strEmailBody = cParse.ParseBody()

                Dim szSubject As String
                ' The parsed subject is lowercased and must itself begin with "subject: " to match
                ' this prefix.
                If cEmailRpt._szBchName = "" Then
                    szSubject = "subject: mpos report"
                Else
                    szSubject = "subject: mpos " & cEmailRpt._szBchName & " report"
                End If
                If strSubject.StartsWith(szSubject) Then
                    Dim bErrDate As Boolean = False
                    ' InStr gives the 1-based position of " date", and using it plus 5 as a
                    ' 0-based index skips that text and one more character: "... report date A to
                    ' B" leaves "A to B".
                    Dim nIdx As Integer = InStr(strSubject, " date") + 5
                    Dim szDate As String = If(nIdx <= strSubject.Length, strSubject.Substring(nIdx), "")
                    ' A matching subject with no "to" in its date part stays in the mailbox, and
                    ' the scan goes on.
                    If szDate.Contains("to") Then
                        ' A date part holding only one side of " to " makes szDates(1) throw,
                        ' which takes the same error path as a bad date.
                        Dim szDates() As String = szDate.Split(New String() {" to "}, StringSplitOptions.RemoveEmptyEntries)
                        Try
                            Dim FromDateString As String = szDates(0)
                            Dim ToDateString As String = szDates(1)
                            ' With the invariant culture "/" stays a slash whatever the machine
                            ' culture is.
                            _dtStart = DateTime.ParseExact(FromDateString, "M/d/yy", System.Globalization.CultureInfo.InvariantCulture)
                            _dtEnd = DateTime.ParseExact(ToDateString, "M/d/yy", System.Globalization.CultureInfo.InvariantCulture)
                        Catch ex As Exception
                            ' Tells the caller to skip sending; the message is still deleted below
                            ' so it is not read again.
                            _bError = True
                            clsCommon.LogException("Report date should be M/dd/yy", ex)
                        End Try


                        ' Good and bad dates are both deleted and committed by QUIT, and the
                        ' method returns at once so each call handles a single request.
                        MarkForDelete(i)
                        CloseConn()
                        GetEmail = True
                        Exit Function
                    End If
                End If

            Next
        End If

        ' QUIT without any DELE leaves every message in place.
        CloseConn()
        Return False

    End Function

End Class
