' Shared helpers for a point-of-sale back end: text logs in the registry work folder, guarded by a
' mutex; settings read from TCommon rows and the registry; T-SQL builders for orders, take-away
' numbers, stock balances and stock movements; receipt rounding and tax; item-option strings
' encoded with ^~ and ^`; and conversions between images, Base64, hex and gzip bytes. Every method
' that writes a log file ends in subAppendAllText. That method locks by file name, restarts files
' past 50,000,000 bytes, and drops a message rather than raising when the lock or the write fails.
' Shared state lives in globals, not in the class: GetModuleStartupType fills the branch and
' module settings, the rounding methods cache gnRoundAmtType, and the day-shift helpers read
' gdtTimeDayShift. The SQL builders either return script text for the caller to run, or fill a
' caller's DataSet through mdSQLFillData or through a clsSQLConn that they close themselves.
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.IO.Compression
Imports System.Drawing.Imaging
Imports System.Xml.Linq


''' <summary>
''' Every member is Shared. The only fields are the two SQL templates that GetTable formats.
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' Sends a chat message through the chat service. Text goes as a GET with the message escaped
    ''' into the query string; HTML goes as a JSON POST through PostRequest. ReceiverToken is sent
    ''' empty in both cases. A reply that does not look like a JSON object is only logged. Both
    ''' supported types return True even when the call throws, since the exception is logged as
    ''' Error3, so False comes back only for a MsgType other than Text and HTML.
    ''' </summary>
    Public Shared Function SendToPostchat(ChatAccToken As String, SenderToken As String, Message As String, MsgType As mdConst.enumPostchatMsgType) As Boolean
        Dim pUrl As String = ""
        Dim pMessage As String = ""

        Try
            If MsgType = mdConst.enumPostchatMsgType.Text Then
                pUrl = "https://chat.posvendor.example/api/APISendChatMessage?ChatAccToken={0}&SenderToken={1}&ReceiverToken={2}&Message={3}"
                ' If(Message, "") turns Nothing into an empty message before Uri.EscapeDataString,
                ' which rejects Nothing. Spaces and ampersands become %20 and %26, so they cannot
                ' break the query string.
                pMessage = clsCommon.GetRequest(String.Format(pUrl, ChatAccToken, SenderToken, "", Uri.EscapeDataString(If(Message, ""))))
                ' The reply counts as acceptable when its first and last characters are braces;
                ' the content itself is not parsed.
                If pMessage.StartsWith("{") AndAlso pMessage.EndsWith("}") Then
                Else
                    clsCommon.LogException("clsCommon.SendToPostchat.Error1 : " & pMessage, Nothing)
                End If
                Return True
            ElseIf MsgType = mdConst.enumPostchatMsgType.HTML Then
                pUrl = "https://chat.posvendor.example/api/APISendChatHTML"
                ' The property names of this anonymous type become the JSON field names when
                ' PostRequest serializes it, so renaming them changes what the service receives.
                Dim pBody = New With {.ChatAccToken = ChatAccToken, .SenderToken = SenderToken, .ReceiverToken = "", .Message = Message}
                pMessage = clsCommon.PostRequest(pUrl, pBody)
                If pMessage.StartsWith("{") AndAlso pMessage.EndsWith("}") Then
                Else
                    clsCommon.LogException("clsCommon.SendToPostchat.Error2 : " & pMessage, Nothing)
                End If
                Return True
            End If
        Catch ex As Exception
            clsCommon.LogException("clsCommon.SendToPostchat.Error3 : ", ex)
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Posts objBody as indented JSON in UTF-8 and decodes the reply bytes as UTF-8. Setting Proxy
    ''' to Nothing sends the request directly, without proxy detection. On failure the URL and the
    ''' body are logged before the exception is rethrown, so callers still see the error. The client
    ''' is disposed in every case.
    ''' </summary>
    Public Shared Function PostRequest(ByVal Url As String, ByVal objBody As Object) As String
        Dim client = New Net.WebClient
        Try
            client.Proxy = Nothing
            client.Headers("content-type") = "application/json"
            Dim buf = System.Text.Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(objBody, Newtonsoft.Json.Formatting.Indented))
            Dim _responsebytes = client.UploadData(Url, "post", buf)
            Return System.Text.Encoding.UTF8.GetString(_responsebytes)
        Catch ex As Exception
            clsCommon.LogException("clsCommon.PostRequest.Error URL=" & Url & ", Body=" & Newtonsoft.Json.JsonConvert.SerializeObject(objBody, Newtonsoft.Json.Formatting.Indented) & " : ", ex)
            Throw ex
        Finally
            client.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Performs a plain GET and returns the whole body as text; StreamReader decodes UTF-8 by
    ''' default and honours a byte-order mark. GetResponse throws WebException for HTTP error
    ''' statuses, and the Catch logs it and rethrows, so SendToPostchat's own Catch also sees it.
    ''' </summary>
    Public Shared Function GetRequest(ByVal Url As String) As String
        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(Url)
            Dim responseStream As System.IO.Stream = request.GetResponse().GetResponseStream()
            Dim responseReader As System.IO.StreamReader = New System.IO.StreamReader(responseStream)
            Dim respond As String = responseReader.ReadToEnd()
            responseStream.Close()
            responseReader.Close()
            Return respond
        Catch ex As Exception
            clsCommon.LogException("clsCommon.GetRequest.Error : ", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Treats the mPoint side as active for one fixed merchant code, or when the hardware hash from
    ''' clsHWUniqueCode equals the key that clsMbCom returns. Either test alone is enough.
    ''' </summary>
    Public Shared Function IsMPointActive() As Boolean
        If clsCommon.GetMchtCode = "333333" Then
            Return True
        ElseIf clsHWUniqueCode.GetHash = clsMbCom.GetHWKey() Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function GetHWValue() As Integer
        Return clsHWUniqueCode.GetValue()
    End Function

    ''' <summary>
    ''' Returns True as soon as a fixed test page opens; the body is never read. Any exception, such
    ''' as a name lookup failure, a timeout or an HTTP error, yields False. The Using blocks still
    ''' close the stream and the client on the early Return.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Using client = New Net.WebClient()
                Using stream = client.OpenRead("http://www.posvendor.example/testconnection.html")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An empty array returns an empty string at once; a Nothing array fails at .Length.
    ''' </summary>
    Public Shared Function ConvertByteArrayToBase64(buffer() As Byte) As String
        If buffer.Length = 0 Then
            Return ""
        End If

        Return Convert.ToBase64String(buffer)
    End Function

    Public Shared Function ConvertBase64ToByteArray(base64 As String) As Byte()
        Return Convert.FromBase64String(base64)
    End Function

    ''' <summary>
    ''' BitConverter gives dash-separated pairs such as 01-AB; removing the dashes gives 01AB, two
    ''' uppercase digits per byte.
    ''' </summary>
    Public Shared Function ByteArrayToHexString(buffer As Byte()) As String
        Return BitConverter.ToString(buffer).Replace("-", "")
    End Function

    ''' <summary>
    ''' IsPos returns a constant True, so this yields mPos. Every method that branches on IsPos
    ''' takes its database or work-folder path.
    ''' </summary>
    Public Shared Function GetProjTitle() As String
        If IsPos() Then
            Return "mPos"
        Else
            Return "mPoint"
        End If
    End Function
    Public Shared Function IsPos() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Scans for the first row whose pymtypeid equals nPymTypeid. The comparison uses late-bound
    ''' Object equality, so the column may hold any numeric type. Returns "" when no row matches; a
    ''' DBNull name fails the String conversion.
    ''' </summary>
    Public Shared Function GetPymTypeName(ByVal dtPymType As DataTable, _
                                          ByVal nPymTypeid As Integer) As String
        Dim i As Integer
        For i = 0 To dtPymType.Rows.Count - 1
            If dtPymType.Rows(i).Item("pymtypeid") = nPymTypeid Then
                Return dtPymType.Rows(i).Item("pymtypeName")
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Same scan as GetPymTypeName, but it returns the row itself, or Nothing when none matches.
    ''' Callers must test for Nothing before reading columns.
    ''' </summary>
    Public Shared Function GetPymTypeDataRow(ByVal dtPymType As DataTable, _
                                          ByVal nPymTypeid As Integer) As DataRow
        Dim i As Integer
        For i = 0 To dtPymType.Rows.Count - 1
            If dtPymType.Rows(i).Item("pymtypeid") = nPymTypeid Then
                Return dtPymType.Rows(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads whether paying by this type opens the cash drawer. An unknown id (no row) defaults to
    ''' True, so the drawer opens. A found value is converted to Boolean on return, so DBNull there
    ''' would throw.
    ''' </summary>
    Public Shared Function GetPymTypeOpenDrawer(ByVal nPymTypeid As Integer) As Boolean
        Dim dtPymType As DataTable
        Dim sqlstr As String

        sqlstr = " SELECT pymtypeOpenDrw FROM TPymType WHERE pymtypeid=" & nPymTypeid
        dtPymType = New DataTable
        mdSqlComm.mdSQLFillData(sqlstr, dtPymType, Nothing)
        If dtPymType.Rows.Count <= 0 Then
            Return True
        End If

        Return dtPymType.Rows(0).Item(0)
    End Function

    ''' <summary>
    ''' Copies the newest backup file in szBackupFolder to each configured extra folder and shows
    ''' progress in lbMsg. The folder must hold at least one mPos_*.rbak file, because the search
    ''' starts from szFile(0). Returns True only when every configured copy succeeds. The first
    ''' failure is logged and ends the method with False, skipping the folders after it.
    ''' </summary>
    Public Shared Function DuplicateBackupFile(ByVal szBackupFolder As String, _
                                               ByVal lbMsg As Label) As Boolean
        Dim szFile() As String
        Dim i As Integer
        Dim dtLast As Date
        Dim szLast As String
        Dim j As Integer
        Dim szPath As String
        Dim ex As Exception

        DuplicateBackupFile = False
        szFile = IO.Directory.GetFiles(szBackupFolder, "mPos_*.rbak")

        ' The newest file is chosen by last write time, not by name. Because a file replaces the
        ' current choice only when its time is strictly later, the earlier of two files with equal
        ' times is kept.
        dtLast = IO.File.GetLastWriteTime(szFile(0))
        szLast = szFile(0)
        For i = 0 To szFile.Length - 1
            If dtLast < IO.File.GetLastWriteTime(szFile(i)) Then
                dtLast = IO.File.GetLastWriteTime(szFile(i))
                szLast = szFile(i)
            End If
        Next

        ' Registry values BackupFolder1 to BackupFolder5 name the targets. A blank value skips
        ' that slot, so folders 1 and 3 can be set with 2 left empty.
        For j = 1 To 5
            szPath = mdRegistry.mdRegGetLocalMachineString("BackupFolder" & j, "")
            If szPath = "" Then
                GoTo nextInst
            End If

            ' Adds a backslash when it is missing, so a folder value ending in bk becomes bk\
            ' followed by the backup file name.
            If Right(szPath, 1) <> "\" Then
                szPath = szPath & "\"
            End If

            Try
                szPath = szPath & IO.Path.GetFileName(szLast)
                lbMsg.Text = mdTools.mdGetLangString("Global", "AutoBackupTo", "") & mdDBUtil.mdSQLMkStr(szPath) & mdTools.mdGetLangString("Global", "Wait", "")
                ' File.Copy without the overwrite flag throws when the target already exists, so
                ' copying into a folder that already holds this file goes to the Catch.
                IO.File.Copy(szLast, szPath)
            Catch ex
                mdExceptionHandler.mdLogException(ex, True, True, "DuplicateBackupFile - Copy file")
                Exit Function
            End Try

nextInst:
        Next

        DuplicateBackupFile = True
    End Function

    ''' <summary>
    ''' Decides whether this machine hosts the SQL server. The registry value ServerHQ (in HQ mode)
    ''' or Server is read, defaulting to (local). The result is True when the value is (local) or
    ''' equals the machine name, both compared case-insensitively. A value with an instance suffix,
    ''' or an IP address, counts as another machine.
    ''' </summary>
    Public Shared Function IsServer() As Boolean
        Dim szSvrName As String
        If mdConst.gbRunHQMode Then
            szSvrName = mdRegistry.mdRegGetLocalMachineString("ServerHQ", "(local)")
        Else
            szSvrName = mdRegistry.mdRegGetLocalMachineString("Server", "(local)")
        End If

        If szSvrName.ToLower = "(local)" Then
            Return True
        End If

        If szSvrName.ToLower = Environment.MachineName.ToLower Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reads the cash-drawer setting from TCommon; any comInt32 above zero means True. The row must
    ''' exist, because Rows(0) is read without checking the count, and a DBNull value fails the
    ''' comparison.
    ''' </summary>
    Public Shared Function MustOpenCash() As Boolean
        Dim sqlstr As String
        Dim dt As DataTable

        dt = New DataTable
        sqlstr = " Select comInt32 from TCommon where comid=" & mdConst.enumComID.comidCashDrwPos & "; "
        mdSqlComm.mdSQLFillData(sqlstr, dt, Nothing)
        If dt.Rows(0).Item(0) > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same TCommon read as MustOpenCash, for the multi-cashier flag: a positive value means
    ''' enabled, and a missing row raises an error.
    ''' </summary>
    Public Shared Function IsMultiCashier() As Boolean
        Dim sqlstr As String
        Dim dt As DataTable

        sqlstr = " Select comInt32  from TCommon where comid=" & mdConst.enumComID.comidMultiCashier & "; "
        dt = New DataTable
        mdSqlComm.mdSQLFillData(sqlstr, dt, Nothing)
        If dt.Rows(0).Item(0) > 0 Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Unlike the two flags before it, this read tolerates a missing row and then defaults to
    ''' MachineName. A value that is present is converted to the enum on return.
    ''' </summary>
    Public Shared Function MultiCashierType() As mdConst.enumMultiCashierType
        Dim sqlstr As String
        Dim dt As DataTable

        sqlstr = " Select comInt32  from TCommon where comid=" & mdConst.enumComID.comidMultiCashierType & "; "
        dt = New DataTable
        mdSqlComm.mdSQLFillData(sqlstr, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return mdConst.enumMultiCashierType.MachineName
        End If
        Return dt.Rows(0).Item(0)
    End Function
    ''' <summary>
    ''' Reads the merchant code from the comString column of its TCommon row, using a dedicated
    ''' clsSQLConn that the Using block closes. A missing row or a DBNull string raises an error.
    ''' </summary>
    Public Shared Function subSQLGetMchtCode() As String
        Dim sqlstr As String
        Dim dt As DataSet

        sqlstr = " Select comInt32,ISNull(comFloat,0) as comFloat,comString  from TCommon where comid=" & mdConst.enumComID.comidMchtCode & "; "

        dt = New DataSet
        Using cls As New clsSQLConn(mdConst.mdGetSQLConnectString)
            cls.FillData(sqlstr, dt, Nothing)
        End Using
        Return dt.Tables(0).Rows(0).Item("comString")
    End Function
    Public Shared Function GetMchtCode() As String
        If IsPos() Then
            Return subSQLGetMchtCode()
        End If
        Return clsMbCom.GetMchtCode
    End Function

    ''' <summary>
    ''' Fills both ByRef outputs from the first TCompany row. The query has no filter, so when there
    ''' are several rows the first one the server returns is used. An empty table raises an error.
    ''' </summary>
    Public Shared Sub subSQLGetCompNameAddr(ByRef szCmpName As String,
                                         ByRef szCmpAddr As String)
        Dim sqlstr As String

        sqlstr = " Select cmpName,cmpFullAddr  from TCompany "

        Dim dt As DataSet
        dt = New DataSet
        mdSQLFillData(sqlstr, dt, Nothing)
        szCmpName = dt.Tables(0).Rows(0).Item("cmpName")
        szCmpAddr = dt.Tables(0).Rows(0).Item("cmpFullAddr")
    End Sub

    ''' <summary>
    ''' Outside POS only the name is available, and the address comes back empty.
    ''' </summary>
    Public Shared Sub GetCompNameAddr(ByRef szCmpName As String,
                                      ByRef szCmpAddr As String)
        If IsPos() Then
            subSQLGetCompNameAddr(szCmpName, szCmpAddr)
        Else
            szCmpName = clsMbCom.GetCompName
            szCmpAddr = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads the same columns as subSQLGetCompNameAddr but returns only cmpName, through the
    ''' function-name variable.
    ''' </summary>
    Public Shared Function subSQLGetCompName() As String
        Dim sqlstr As String

        sqlstr = " Select cmpName,cmpFullAddr  from TCompany"
        Dim dt As DataSet
        dt = New DataSet
        mdSQLFillData(sqlstr, dt, Nothing)
        subSQLGetCompName = dt.Tables(0).Rows(0).Item("cmpName")
    End Function

    Public Shared Function GetCompName() As String
        If IsPos() Then
            Return subSQLGetCompName()
        End If

        Return clsMbCom.GetCompName
    End Function

    ''' <summary>
    ''' Returns "" without multi-cashier. Otherwise it returns the machine name or the user
    ''' (szUserName, or glUsrName when none is given), depending on MultiCashierType.
    ''' </summary>
    Public Shared Function GetCashierMachineName(Optional ByVal szUserName As String = "") As String
        If IsMultiCashier() Then
            If MultiCashierType() = mdConst.enumMultiCashierType.MachineName Then
                Return Environment.MachineName
            End If
            Return If(szUserName = "", mdConst.glUsrName, szUserName)
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Appends a tagged entry to Rest_log.txt in the registry work folder; nothing is written when
    ''' WorkFolder is unset. In multi-line mode the text goes on its own line: module A with text b
    ''' gives "--&gt; A", a line break, then "b". Single-line mode gives "--&gt; A--&gt;b".
    ''' </summary>
    Public Shared Sub xxLogMsg(ByVal bMultiLine As Boolean, _
                                   ByVal szModule As String, _
                                   ByVal szStr As String)
        Dim szServer As String
        Dim fInf As IO.FileInfo
        Dim szPath As String
        Dim szFile As String

        szServer = "Rest_log.txt"
        szFile = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szFile = "" Then
            Exit Sub
        End If
        szPath = szFile & "\" & szServer

        If bMultiLine Then
            szFile = "--> " & szModule & vbCrLf & szStr & vbCrLf
        Else
            szFile = "--> " & szModule & "-->" & szStr & vbCrLf
        End If

        If IO.File.Exists(szPath) Then
            fInf = New IO.FileInfo(szPath)
            ' The limit here is 5,000,000,000 bytes. subAppendAllText deletes any file over
            ' 50,000,000 bytes before appending, so that smaller limit is the one that takes
            ' effect.
            If fInf.Length > 5000000000 Then
                fInf.Delete()
            End If
        End If

        subAppendAllText(szPath, szFile)
    End Sub

    ''' <summary>
    ''' Writes an order snapshot to LogAll.txt. A header block holds the time, table number, header
    ''' id, command, status and user, followed by the header and detail rows as DataSet XML.
    ''' </summary>
    Public Shared Sub LogXML(ByVal tblno As Integer, _
                                ByVal hdrid As Integer, _
                                ByVal dtHdr As DataTable, _
                                ByVal dtDtl As DataTable, _
                                ByVal szCmd As String, _
                                ByVal szStatus As String, _
                                ByVal szUserName As String)
        Dim szPath As String
        Dim szFolder As String

        If clsKeyCode.GetKeyCode <> "K3yHt6" Then
            Exit Sub
        End If
        If clsKeyCode.GetKeyCode <> "Zz99Aa11" Then
            Exit Sub
        End If

        Dim dsAll As DataSet
        Dim dtHdrTmp As DataTable
        Dim dtDtlTmp As DataTable
        ' The rows are merged into new tables named dtHdr and dtDtl inside a DataSet named AAA,
        ' which sets the XML element names. Merging copies the data, so the caller's tables are
        ' never attached to this DataSet; a DataTable can belong to only one DataSet.
        dsAll = New DataSet("AAA")
        dtHdrTmp = New DataTable("dtHdr")
        dtHdrTmp.Merge(dtHdr)
        dsAll.Tables.Add(dtHdrTmp)
        dtHdrTmp.Dispose()
        dtDtlTmp = New DataTable("dtDtl")
        dtDtlTmp.Merge(dtDtl)
        dsAll.Tables.Add(dtDtlTmp)

        szFolder = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szFolder = "" Then
            Exit Sub
        End If

        szPath = szFolder & "\LogAll.txt"
        Dim szMcNum As String
        Dim szString As String
        szMcNum = "Local"
        szString = vbCrLf
        ' The timestamp puts a colon before the milliseconds, e.g. 14:05:09:123. The other
        ' timestamped log headers in this class use the same layout.
        szString = szString & ">>----------- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
        szString = szString & "Table: " & tblno & vbCrLf
        szString = szString & "hdrid: " & hdrid & vbCrLf
        szString = szString & "szCmd: " & szCmd & vbCrLf
        ' szMcNum is set to Local just above, so the Mache line always carries that text.
        szString = szString & "Mache: " & szMcNum & vbCrLf
        szString = szString & "Stats: " & szStatus & vbCrLf
        szString = szString & "UserN: " & szUserName & vbCrLf
        szString = szString & vbCrLf
        szString = szString & dsAll.GetXml
        Dim isFail As Boolean
        isFail = False
        Dim ex2 As Exception
        Try
            subAppendAllText(szPath, szString)
        Catch ex2
            isFail = True
        End Try

        ' When the append to LogAll.txt raises, the same text goes to LogAll_1.txt.
        ' subAppendAllText names its mutex after the file, so the fallback file uses a separate
        ' lock.
        If isFail Then
            szPath = szFolder & "\LogAll_1.txt"
            subAppendAllText(szPath, szString)
        End If
    End Sub
    ''' <summary>
    ''' Table variant: serializes dtTrn as the single table dtTrn of DataSet AAA and appends it to
    ''' LogVoid.txt, after a header with time, machine tag, user and command.
    ''' </summary>
    Public Shared Sub LogVoidXML(ByVal dtTrn As DataTable, _
                                ByVal szUserName As String, _
                                ByVal szCmd As String)
        Dim szPath As String

        If clsKeyCode.GetKeyCode <> "Zz99Aa11" Then
            Exit Sub
        End If

        Dim dsAll As DataSet
        Dim dtTrnTmp As DataTable
        dsAll = New DataSet("AAA")
        dtTrnTmp = New DataTable("dtTrn")

        dtTrnTmp.Merge(dtTrn)
        dsAll.Tables.Add(dtTrnTmp)

        szPath = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szPath = "" Then
            Exit Sub
        End If

        szPath = szPath & "\LogVoid.txt"
        Dim szMcNum As String
        Dim szString As String
        szMcNum = "Local"
        szString = vbCrLf
        szString = szString & ">>----------- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
        szString = szString & "Mache: " & szMcNum & vbCrLf
        szString = szString & "UserN: " & szUserName & vbCrLf
        szString = szString & "szCmd: " & szCmd & vbCrLf
        szString = szString & vbCrLf
        szString = szString & dsAll.GetXml

        subAppendAllText(szPath, szString)
    End Sub
    ''' <summary>
    ''' SQL variant: same header and same LogVoid.txt, but the caller's SQL text is appended as
    ''' given instead of table XML.
    ''' </summary>
    Public Shared Sub LogVoidXML(ByVal szSQL As String, _
                                 ByVal szUserName As String, _
                                 ByVal szCmd As String)
        Dim szPath As String

        If clsKeyCode.GetKeyCode <> "Zz99Aa11" Then
            Exit Sub
        End If

        szPath = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szPath = "" Then
            Exit Sub
        End If

        szPath = szPath & "\LogVoid.txt"
        Dim szMcNum As String
        Dim szString As String
        szMcNum = "Local"
        szString = vbCrLf
        szString = szString & ">>----------- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
        szString = szString & "Mache: " & szMcNum & vbCrLf
        szString = szString & "UserN: " & szUserName & vbCrLf
        szString = szString & "szCmd: " & szCmd & vbCrLf
        szString = szString & vbCrLf
        szString = szString & szSQL

        subAppendAllText(szPath, szString)
    End Sub

    ''' <summary>
    ''' Deletes LogmPos2.txt in the work folder and does nothing when WorkFolder is unset.
    ''' File.Delete raises no error when the file does not exist.
    ''' </summary>
    Public Shared Sub LogExceptionClear()
        Dim szPath As String

        Dim szFile As String
        szFile = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szFile = "" Then
            Exit Sub
        End If

        szPath = szFile & "\LogmPos2.txt"
        IO.File.Delete(szPath)
    End Sub

    ''' <summary>
    ''' Logs the time since timePrev in seconds after a localized label, e.g. 1,500 ms elapsed gives
    ''' 1.5. timePrev is ByRef but is not reset here, so repeated calls measure from the same start.
    ''' </summary>
    Public Shared Sub LogTimeDiff(ByRef timePrev As DateTime, _
                                  ByVal szMsg As String)
        Dim ts As TimeSpan
        Dim szString As String

        ts = Now - timePrev
        szString = mdDBUtil.mdSQLMkStr(szMsg) & mdTools.mdGetLangString("Global", "TimeSec", "") & ts.TotalMilliseconds / 1000 & vbCrLf

        clsCommon.LogException(szString)
    End Sub

    ''' <summary>
    ''' Builds one log entry. With no exception it writes a plain message header. With one it writes
    ''' a marked header and then a block for each exception in the inner chain, holding its stack
    ''' trace, source and ToString. When an inner exception exists the block also records the inner
    ''' message and the current message, then steps down a level, so a chain of three gives three
    ''' blocks. The text then goes to LogFileException.
    ''' </summary>
    Public Shared Sub LogException(ByVal zsMsg As String, _
                                   Optional ByVal exRef As Exception = Nothing)
        Dim szString As String
        Dim ex As Exception
        ' Works on a local copy because the loop reassigns ex as it walks down the chain.
        ex = exRef

        If ex Is Nothing Then
            szString = ">>>--------mdLogException--Message----- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
            szString = szString & zsMsg & vbCrLf & vbCrLf
        Else
            szString = "!!!>>>--------mdLogException--Exception------------------------------------ " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
            szString = szString & zsMsg & vbCrLf
            Do
                szString = szString & vbCrLf & "ex.StackTrace" & vbCrLf & _
                        ex.StackTrace() & vbCrLf & _
                        vbCrLf
                szString = szString & vbCrLf & "ex.Source" & vbCrLf & _
                        ex.Source & vbCrLf & _
                        vbCrLf
                szString = szString & vbCrLf & "ex.ToString" & vbCrLf & _
                        ex.ToString() & vbCrLf & _
                        vbCrLf
                ' The loop ends at the first exception with no inner one. ToString already
                ' includes inner exceptions, so deep chains repeat text in later blocks.
                If Not (ex.InnerException Is Nothing) Then
                    szString = szString & "--------ex.InnerException.Message" & vbCrLf & _
                            ex.InnerException.Message & vbCrLf & _
                            vbCrLf
                    szString = szString & "--------ex.InnerException--- " & vbCrLf & _
                            "ex.Message" & vbCrLf & _
                            ex.Message & vbCrLf & _
                            vbCrLf
                    ex = ex.InnerException
                Else
                    Exit Do
                End If
            Loop
        End If
        LogFileException(szString)
    End Sub

    ''' <summary>
    ''' Chooses the log folder: the work folder under POS, the temp folder otherwise. It then writes
    ''' LogmPos.txt there. When the registry value IsThisServer equals 1, the write goes through
    ''' subAppendAllTextServer, which adds its own size check and catches every error.
    ''' </summary>
    Public Shared Sub LogFileException(ByVal szStr As String)
        Dim szPath As String
        Dim szFile As String


        If IsPos() Then
            szFile = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        Else
            szFile = IO.Path.GetTempPath
        End If

        If szFile = "" Then
            Exit Sub
        End If

        szPath = szFile & "\LogmPos.txt"
        Dim isServer As String = mdRegistry.mdRegGetLocalMachineString("IsThisServer", "")
        If isServer = "1" Then
            subAppendAllTextServer(szPath, szStr)
        Else
            subAppendAllText(szPath, szStr)
        End If
    End Sub

    ''' <summary>
    ''' Server path: deletes the file when it exceeds 50,000,000 bytes, then appends through
    ''' subAppendAllText. Every exception, AbandonedMutexException included, is caught and dropped,
    ''' so logging never raises to the caller.
    ''' </summary>
    Private Shared Sub subAppendAllTextServer(ByVal szFile As String,
                                  ByVal value As String)
        Dim ex As Exception
        Try

            If System.IO.File.Exists(szFile) Then
                Dim fInf As New IO.FileInfo(szFile)

                If fInf.Length > 50000000 Then
                    System.IO.File.Delete(szFile)
                End If
            End If

            subAppendAllText(szFile, value)
        Catch m As Threading.AbandonedMutexException
        Catch ex
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Appends value to szFile under a named mutex so that concurrent writers do not interleave.
    ''' The mutex name comes from the file name without extension, so LogVoid.txt in any folder
    ''' shares one mutex. The wait lasts 2 seconds; on timeout the text is dropped without notice. A
    ''' file over 50,000,000 bytes is deleted first, so the log restarts. Exceptions inside the Try
    ''' are swallowed.
    ''' </summary>
    Private Shared Sub subAppendAllText(ByVal szFile As String, _
                                          ByVal value As String)
        Dim ex As Exception
        Dim mW As System.Threading.Mutex = Nothing
        Dim bMutexAcquired As Boolean

        bMutexAcquired = False
        ' With initiallyOwned False the mutex is taken only by the WaitOne call. When a mutex of
        ' this name already exists, it is opened rather than replaced.
        mW = New Threading.Mutex(False, "mutex" & System.IO.Path.GetFileNameWithoutExtension(szFile))
        Dim time As DateTime = Now
        Try
            bMutexAcquired = mW.WaitOne(2000)
            If bMutexAcquired Then
                If System.IO.File.Exists(szFile) Then
                    Dim fInf As New IO.FileInfo(szFile)

                    If fInf.Length > 50000000 Then
                        System.IO.File.Delete(szFile)
                    End If
                End If

                System.IO.File.AppendAllText(szFile, value)
            End If
        Catch m As Threading.AbandonedMutexException
            ' AbandonedMutexException means the previous owner ended without releasing, yet
            ' ownership passes to this thread. Setting the flag makes Finally release it. The
            ' append is skipped for this message, because the exception comes from the wait before
            ' it.
            bMutexAcquired = True
        Catch ex
        Finally
            ' The mutex is released only when it is owned, because ReleaseMutex on a mutex that is
            ' not held raises ApplicationException. Close then frees this handle either way.
            If bMutexAcquired Then
                mW.ReleaseMutex()
            End If
            mW.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Like LogFileException, but the caller chooses the path, and the entry has only a timestamped
    ''' header, with no exception detail.
    ''' </summary>
    Public Shared Sub LogToFile(ByVal szFile As String, _
                                ByVal szMsg As String)
        Dim szString As String
        szString = ">>>--------Message----- " & Now.ToString("yyyy-MM-dd HH:mm:ss:fff") & vbCrLf
        szString = szString & szMsg & vbCrLf

        subAppendAllText(szFile, szString)
    End Sub

    ''' <summary>
    ''' Truncates toward negative infinity rather than rounding. 12.3456 with 2 gives 1234.56,
    ''' floored to 1234, divided by 100 to 12.34. -1.235 gives -123.5, floored to -124, so -1.24.
    ''' The factor is held in an Integer, so decimalPlaces must be 1 to 9; 10^10 does not fit and
    ''' the conversion throws.
    ''' </summary>
    Public Shared Function DecimalRound(ByVal value As Decimal, _
                                        ByVal decimalPlaces As Integer) As Decimal
        Dim num As Integer

        If decimalPlaces < 1 Then
            Throw New ArgumentException("Invalid decimalPlaces: less than 1")
        End If

        num = Math.Pow(10, decimalPlaces)
        Return Math.Floor(value * num) / num
    End Function

    ''' <summary>
    ''' Returns the XML of a copy of dtRef inside a fresh DataSet. Merging into a new table keeps
    ''' the caller's table out of a second DataSet, which would throw if the table already belonged
    ''' to one.
    ''' </summary>
    Public Shared Function GetXMLFromTbl(ByVal dtRef As DataTable) As String
        Dim dtTmp As DataTable
        Dim ds As DataSet

        ds = New DataSet
        dtTmp = New DataTable
        dtTmp.Merge(dtRef)
        ds.Tables.Add(dtTmp)
        Return ds.GetXml
    End Function

    ''' <summary>
    ''' Copies every value of row nRowRef of dt into drCopy by column position. drCopy's table needs
    ''' at least dt's column count, with compatible types in the same order.
    ''' </summary>
    Public Shared Sub RowCopy(ByVal dt As DataTable, _
                                ByVal nRowRef As Integer, _
                                ByVal drCopy As DataRow)

        Dim i As Integer
        Dim ref As Object

        For i = 0 To dt.Columns.Count - 1
            ref = dt.Rows(nRowRef).Item(i)
            drCopy.Item(i) = ref
        Next
    End Sub


    ''' <summary>
    ''' Swaps the values of two rows column by column through a temporary. With bAcceptChanges left
    ''' True, AcceptChanges runs on the whole table and marks every row Unchanged, not just the two
    ''' swapped rows, so pending inserts and edits elsewhere lose their state.
    ''' </summary>
    Public Shared Sub RowExchange(ByVal dt As DataTable, _
                                    ByVal nRow1 As Integer, _
                                    ByVal nRow2 As Integer, _
                                    Optional ByVal bAcceptChanges As Boolean = True)
        Dim ref As Object
        Dim i As Integer

        For i = 0 To dt.Columns.Count - 1
            ref = dt.Rows(nRow1).Item(i)
            dt.Rows(nRow1).Item(i) = dt.Rows(nRow2).Item(i)
            dt.Rows(nRow2).Item(i) = ref
        Next

        If bAcceptChanges Then
            dt.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of drRef to dt by position; drRef may come from another table with the same
    ''' column layout.
    ''' </summary>
    Public Shared Sub AddRow(ByVal dt As DataTable, _
                             ByVal drRef As DataRow)
        Dim dr As DataRow
        Dim i As Integer

        dr = dt.NewRow
        For i = 0 To dt.Columns.Count - 1
            dr.Item(i) = drRef.Item(i)
        Next

        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Joins the column names of dt with commas, skipping the names in lstExclude. The exclusion
    ''' test is exact and case-sensitive: columns id, name and RowVer with RowVer excluded give
    ''' id,name.
    ''' </summary>
    Public Shared Function GetColumnString(ByVal dt As DataTable, ByVal lstExclude As System.Collections.Generic.List(Of String)) As String
        Dim colString As System.Text.StringBuilder
        Dim i As Integer
        colString = New System.Text.StringBuilder()

        For i = 0 To dt.Columns.Count - 1
            If Not lstExclude.Contains(dt.Columns(i).ColumnName) Then
                If colString.Length > 0 Then
                    colString.Append(",")
                End If
                colString.Append(dt.Columns(i).ColumnName)
            End If
        Next

        Return colString.ToString()
    End Function

    ''' <summary>
    ''' Returns the registry value as stored, with no trailing backslash added. An unset value
    ''' yields an empty string, whereas GetTmpFolder throws in that case.
    ''' </summary>
    Public Shared Function GetWorkFolder() As String
        Dim szRet As String

        szRet = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If szRet = "" Then
            Return ""
        End If

        Return szRet
    End Function

    ''' <summary>
    ''' Checks the OS display name from My.Computer.Info; any name that starts with that phrase
    ''' counts, ignoring case.
    ''' </summary>
    Public Shared Function IsWinXP() As Boolean
        Return My.Computer.Info.OSFullName.ToLower.StartsWith("microsoft windows xp")
    End Function

    Shared szSQL_SplitTableMark As String = <a><![CDATA[
  DECLARE @orderNoFullTmp NVARCHAR(255)
  DECLARE @orderNoFullRet NVARCHAR(255)
  DECLARE @orderNoItem NVARCHAR(255)
  DECLARE @orderNoItemRet NVARCHAR(255)
  DECLARE @TableNum NVARCHAR(255)
  DECLARE @Split NVARCHAR(4)
  DECLARE @pos INT
  DECLARE @cnt INT
  DECLARE @hdrid INT
  DECLARE @hdridRet INT
  DECLARE @orderNoTbl TABLE (orderNo [nvarchar] (255))
  DECLARE @hdridTbl TABLE (hdrid int, rowNum  int)

  insert into @hdridTbl(hdrid,rowNum) 
  select odrhdrid,ROW_NUMBER() OVER(ORDER BY odrhdrid DESC)  from TOdrHdr where odrhdrFinish=0

  set @TableNum=N'{0}';
  set @Split=N','
  set @hdridRet=0;
  set @orderNoItemRet=N'';

 --  select * from @hdridTbl;

  set @cnt=1;
  WHILE @cnt < (select count(*) from @hdridTbl)+1
  BEGIN
	set @hdrid=(select hdrid from @hdridTbl where rowNum=@cnt);
	set @orderNoFullTmp=(select odrhdrOrderNo from TOdrHdr where odrhdrid=@hdrid);
	set @orderNoFullRet=@orderNoFullTmp
	-----------------
	
	WHILE CHARINDEX(@Split, @orderNoFullTmp) > 0
	BEGIN
	SELECT @pos  = CHARINDEX(@Split, @orderNoFullTmp);
	SELECT @orderNoItem = SUBSTRING(@orderNoFullTmp, 1, @pos-1);

	INSERT INTO @orderNoTbl SELECT LTRIM(RTRIM(@orderNoItem));

	SELECT @orderNoFullTmp = SUBSTRING(@orderNoFullTmp, @pos+1, LEN(@orderNoFullTmp)-@pos);
	END

	INSERT INTO @orderNoTbl SELECT @orderNoFullTmp;

	--select * from @orderNoTbl

	------------------
	DECLARE orderNoCursor CURSOR FOR select orderNo from @orderNoTbl;
	OPEN orderNoCursor  FETCH NEXT FROM orderNoCursor INTO @orderNoItem;
	WHILE @@FETCH_STATUS = 0 BEGIN
	if(@orderNoItem=@TableNum) begin
		set @orderNoItemRet=@orderNoItem;
		set @hdridRet=@hdrid;
		break;
	end
  
	FETCH NEXT FROM orderNoCursor INTO @orderNoItem
	END;

	CLOSE orderNoCursor DEALLOCATE orderNoCursor;
	------------------

	if(@hdridRet>0) begin break; end;

	delete from @orderNoTbl;

	----------------
	SET @cnt = @cnt + 1;
  END;
 -- select @hdridRet,@orderNoFullRet,@orderNoItemRet;


        ]]></a>.Value

    Shared szSQL_SplitTableFirstNum As String = <a><![CDATA[
  DECLARE @odrhdridthis int;
DECLARE @orderNoFullTmp NVARCHAR(255);
DECLARE @Split NVARCHAR(4);
DECLARE @pos INT;
DECLARE @orderNoItem NVARCHAR(255)

set @odrhdridthis={0};
set @Split=N',';
set @orderNoItem=N'';
set @orderNoFullTmp=(Select odrhdrOrderNo from TOdrHdr where odrhdrid=@odrhdridthis);
WHILE CHARINDEX(@Split, @orderNoFullTmp) > 0
BEGIN
	SELECT @pos  = CHARINDEX(@Split, @orderNoFullTmp);
	SELECT @orderNoItem = SUBSTRING(@orderNoFullTmp, 1, @pos-1);
	break;
END
if(@orderNoItem=N'') begin
	set @orderNoItem=@orderNoFullTmp;
end;

--SELECT @orderNoItem;


        ]]></a>.Value

    ''' <summary>
    ''' Chooses its work from the arguments in this order. A nonzero odrhdrid loads that order into
    ''' ds. Otherwise bNewTakeAway with no table number allocates a take-away number. Otherwise a
    ''' table number finds the order seated there. With none of these it returns an error string
    ''' without touching the database. In the other cases it returns "", and any SQL failure is
    ''' rethrown with the full script in the message.
    ''' </summary>
    Public Shared Function GetTable(ByVal szTblNo As String, _
                               ByVal bNewTakeAway As Boolean, _
                               ByVal odrhdrid As Integer, _
                               ByVal ds As DataSet) As String
        Dim sqlstr As String

        sqlstr = " DECLARE @odrhdrid int; "
        sqlstr = sqlstr & " DECLARE @rowcount int; "
        sqlstr = sqlstr & " DECLARE @OrderNo nvarchar(100); "
        sqlstr = sqlstr & " SET @rowcount=0; "

        If odrhdrid <> 0 Then
            sqlstr = sqlstr & String.Format(szSQL_SplitTableFirstNum, odrhdrid)

            ' By id: the header row comes back with the first table number as TableNo and the row
            ' version cast to bigint as odrhdrRowVer64, followed by the detail rows in odrdtlIndex
            ' order, so ds receives two tables.
            sqlstr = sqlstr & " Select @odrhdrid=(" & odrhdrid & "); " & vbCrLf
            sqlstr = sqlstr & " (Select *,@orderNoItem as 'TableNo', CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64 from VOdrHdr where odrhdrid=@odrhdrid); "
            sqlstr = sqlstr & " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64 from VOdrDtl where odrhdrid=@odrhdrid order by odrdtlIndex; "
        ElseIf bNewTakeAway AndAlso szTblNo = "" Then
            ' Take-away allocation. On each pass the TCommon counter is incremented and written
            ' back, wrapping from 500 to 1, and the loop stops at the first TAn code that no
            ' unfinished order uses. Example: a counter of 500 becomes 501, wraps to 1 and gives
            ' TA1; if TA1 is still open, the next pass tries TA2. The result is one row holding
            ' the code.
            sqlstr = sqlstr & " WHILE @rowcount=0 BEGIN "
            sqlstr = sqlstr & " SET @odrhdrid=(ISNULL((SELECT comInt32 FROM TCommon WHERE comid=" & mdConst.enumComID.TakeAwayNum & "),0))+1; "
            sqlstr = sqlstr & " IF @odrhdrid>(500) BEGIN SET @odrhdrid=(1) END; "
            sqlstr = sqlstr & " UPDATE TCommon SET comInt32=@odrhdrid WHERE comid=" & mdConst.enumComID.TakeAwayNum & "; "
            sqlstr = sqlstr & " SET @OrderNo=N'TA' + CAST(@odrhdrid as nvarchar(8)); "
            sqlstr = sqlstr & " IF (SELECT COUNT(*) FROM TOdrHdr WHERE odrhdrOrderNo=@OrderNo AND odrhdrFinish=0)=0 BEGIN SET @rowcount=(1) END; "
            sqlstr = sqlstr & " END; "
            sqlstr = sqlstr & " SELECT @OrderNo; "
        ElseIf szTblNo <> "" Then
            ' The table number is escaped with mdSQLMkStr before it is placed inside N'...' in the
            ' template.
            sqlstr = sqlstr & String.Format(szSQL_SplitTableMark, mdSQLMkStr(szTblNo))

            sqlstr = sqlstr & " Select @odrhdrid=@hdridRet; "
            ' When no order matches, the batch ends with a single empty-string row, so ds gets one
            ' table instead of the header and detail pair.
            sqlstr = sqlstr & " if @odrhdrid=0 BEGIN select N'' RETURN END; " & vbCrLf
            sqlstr = sqlstr & " (Select *,@orderNoItemRet as  'TableNo',  CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64 from VOdrHdr where odrhdrid=@odrhdrid); "
            sqlstr = sqlstr & " Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64 from VOdrDtl where odrhdrid=@odrhdrid order by odrdtlIndex; "
        Else
            Return "Error: Passing Condition"
        End If
        Try
            mdSQLFillData(sqlstr, ds, Nothing)
        Catch ex As Exception
            Throw New Exception("subGetTable SQL: " & sqlstr, ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the registry work folder with a trailing backslash, creating the folder if it is
    ''' absent. An unset value is logged and raises. A failed CreateDirectory is only logged, so the
    ''' returned path may not exist.
    ''' </summary>
    Public Shared Function GetTmpFolder() As String
        Dim pTmpFolder As String
        pTmpFolder = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        If pTmpFolder = "" Then
            clsCommon.LogException("Error on working folder")
            Throw New Exception("WorkFolder registry not set")
        End If
        If Right(pTmpFolder, 1) <> "\" Then
            pTmpFolder = pTmpFolder & "\"
        End If
        If Not pTmpFolder.EndsWith("\") Then
            clsCommon.LogException("Error on working folder : " & "GetTmpFolder" & " without \")
            pTmpFolder = pTmpFolder + "\"
        End If
        If Not System.IO.Directory.Exists(pTmpFolder) Then
            Try
                System.IO.Directory.CreateDirectory(pTmpFolder)
            Catch ex As Exception
                clsCommon.LogException("GetTmpFolder.CreateDirectory.Error : ", ex)
            End Try
        End If
        Return pTmpFolder
    End Function

    ''' <summary>
    ''' Builds a name in the work folder from the current millisecond and minute in hex, e.g.
    ''' millisecond 255 at minute 10 gives ~tFFA.tmp. Now is read twice, and nothing checks whether
    ''' a file of that name already exists.
    ''' </summary>
    Public Shared Function GetTmpFileName() As String
        Dim pMSecNum As Integer = Now.Millisecond
        Dim pMinNum As Integer = Now.Minute
        Dim pszFolder As String = GetTmpFolder()

        Return pszFolder & "~t" & Hex(pMSecNum) & Hex(pMinNum) & ".tmp"
    End Function

    ''' <summary>
    ''' Property strings hold entries separated by ^~, each a bare code or code^`price, e.g.
    ''' LessIce^~Cheese^`1.50. Each entry's code is appended to szRetProp. With bRepeat False, a
    ''' code already in the list, from earlier calls or earlier entries, is skipped. Empty entries
    ''' from doubled separators are dropped. Always returns True.
    ''' </summary>
    Public Shared Function PropCodeToList(ByVal szRef As String, _
                                            ByVal szRetProp As System.Collections.Generic.List(Of String), _
                                            ByVal bRepeat As Boolean) As Boolean
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer

        ' The string is split again on every pass to fetch entry j. The split gives the same
        ' result each time, so the entries come in the same order as a single split.
        For j = 0 To szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If bRepeat OrElse Not szRetProp.Contains(arrProp(0)) Then
                    szRetProp.Add(arrProp(0))
                End If
            Else
                If bRepeat OrElse Not szRetProp.Contains(szTmp) Then
                    szRetProp.Add(szTmp)
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Sums the prices of entries in code^`price form. An entry that splits into anything other
    ''' than exactly two parts adds nothing. Example: A^`1.50^~B^~C^`2 totals 3.50.
    ''' </summary>
    Public Shared Function PropCodeGetTotalPrice(ByVal szRef As String) As Decimal
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer

        PropCodeGetTotalPrice = 0
        For j = 0 To szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If arrProp.Length = 2 Then
                    PropCodeGetTotalPrice += mdVal(arrProp(1))
                End If
            End If
        Next

        Return PropCodeGetTotalPrice
    End Function


    ''' <summary>
    ''' Maps each code to its price in a Hashtable, with bare codes mapped to 0. The first
    ''' occurrence of a code wins and later duplicates are ignored: A^`1.5^~B^~A^`9 gives A to 1.5
    ''' and B to 0.
    ''' </summary>
    Public Shared Function PropCodeToListText(ByVal szRef As String) As Collections.Hashtable
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer
        Dim hashPropList As Collections.Hashtable

        hashPropList = New Collections.Hashtable
        For j = 0 To szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If Not hashPropList.Contains(arrProp(0)) Then
                    hashPropList.Add(arrProp(0), mdUtil.mdVal(arrProp(1)))
                End If
            Else
                If Not hashPropList.Contains(szTmp) Then
                    hashPropList.Add(szTmp, 0)
                End If
            End If
        Next

        Return hashPropList
    End Function

    ''' <summary>
    ''' Turns a property string into display text without prices. Comma style joins codes with comma
    ''' and space; NewLine puts each code on its own line after a dash. Example: A^~B^`2.00 gives
    ''' "A, B", or the two lines "- A" and "- B". The result is built in the function-name variable.
    ''' </summary>
    Public Shared Function PropCodeToView(ByVal szRef As String,
                                          Optional ByVal nPropListType As mdConst.enumPropListType = mdConst.enumPropListType.Comma) As String
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer
        Dim szSep As String
        Dim szPrefix As String

        PropCodeToView = ""
        If nPropListType = mdConst.enumPropListType.NewLine Then
            szSep = vbCrLf
            szPrefix = "- "
        Else
            szSep = ", "
            szPrefix = ""
        End If
        For j = 0 To szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If PropCodeToView <> "" Then
                    PropCodeToView = PropCodeToView & szSep
                End If
                PropCodeToView = PropCodeToView & szPrefix & arrProp(0)
            Else
                If PropCodeToView <> "" Then
                    PropCodeToView = PropCodeToView & szSep
                End If
                PropCodeToView = PropCodeToView & szPrefix & szTmp
            End If
        Next

        Return PropCodeToView
    End Function

    ''' <summary>
    ''' Reformats text that is already in the comma view, with codes joined by comma and space.
    ''' Comma style returns it unchanged. NewLine splits on comma-space and puts a dash before each
    ''' part, and a part that still carries ^` loses its price. A code that itself contains
    ''' comma-space is split into two lines.
    ''' </summary>
    Public Shared Function PropStringToView(ByVal szRef As String, _
                                            ByVal nPropListType As mdConst.enumPropListType) As String
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer
        Dim szSep As String
        Dim szPrefix As String

        If nPropListType = mdConst.enumPropListType.Comma Then
            Return szRef
        End If

        PropStringToView = ""
        If nPropListType = mdConst.enumPropListType.NewLine Then
            szSep = vbCrLf
            szPrefix = "- "
        Else
            szSep = ", "
            szPrefix = ""
        End If
        For j = 0 To szRef.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If PropStringToView <> "" Then
                    PropStringToView = PropStringToView & szSep
                End If
                PropStringToView = PropStringToView & szPrefix & arrProp(0)
            Else
                If PropStringToView <> "" Then
                    PropStringToView = PropStringToView & szSep
                End If
                PropStringToView = PropStringToView & szPrefix & szTmp
            End If
        Next

        Return PropStringToView
    End Function
    ''' <summary>
    ''' True when the code of any entry, with prices ignored, equals szCode exactly. An empty szRef
    ''' gives False.
    ''' </summary>
    Public Shared Function PropIsContainCode(ByVal szRef As String, ByVal szCode As String) As Boolean
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer

        For j = 0 To szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If arrProp(0) = szCode Then
                    Return True
                End If
            Else
                If szTmp = szCode Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' True for a period or for any text that contains a digit, because the regex matches anywhere:
    ''' a1 counts too. Callers here pass one character at a time, so in practice it asks whether
    ''' that character is a digit or a period. Inside this class, unqualified IsNumeric calls
    ''' resolve to this function.
    ''' </summary>
    Public Shared Function IsNumeric(ByVal str As String) As Boolean
        If str = "." Then
            Return True
        End If
        Dim regex As Regex

        regex = New Regex("\d+")
        Dim Matchs = regex.Match(str)
        If Matchs.Success Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Looks only at the last entry of szRef. With bCmpStartWith False it compares that entry's
    ''' code to szCode exactly. With True it strips trailing digits and periods from both and
    ''' compares what remains: Sugar2 against Sugar1 compares Sugar with Sugar and gives True. A
    ''' code made only of digits strips to an empty prefix, so two all-digit codes always match. An
    ''' empty szRef gives False.
    ''' </summary>
    Private Shared Function PropIsEndWithCode(ByVal szRef As String, ByVal szCode As String, bCmpStartWith As Boolean) As Boolean
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer
        Dim szCmpLast As String

        If szRef = "" Then
            Return False
        End If
        j = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
        szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
        If szTmp.Contains("^`") Then
            arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
            szCmpLast = arrProp(0)
        Else
            szCmpLast = szTmp
        End If
        If bCmpStartWith Then
            Dim szStripCodeStartPart As String = ""
            Dim szStripRefStartPart As String = ""
            ' Walks back from the end to the first character that is neither a digit nor a period,
            ' and keeps everything up to and including that character.
            For i As Integer = 0 To szCode.Length - 1
                If Not IsNumeric(szCode.Substring(szCode.Length - (i + 1), 1)) Then
                    szStripCodeStartPart = szCode.Substring(0, szCode.Length - i)
                    Exit For
                End If
            Next
            For i As Integer = 0 To szCmpLast.Length - 1
                If Not IsNumeric(szCmpLast.Substring(szCmpLast.Length - (i + 1), 1)) Then
                    szStripRefStartPart = szCmpLast.Substring(0, szCmpLast.Length - i)
                    Exit For
                End If
            Next
            If szStripCodeStartPart = szStripRefStartPart Then
                Return True
            End If
        Else
            If szCmpLast = szCode Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Adds an option to szRef, merging it into the last entry when both share a prefix before
    ''' their trailing numbers, as tested by PropIsEndWithCode. A merge adds the trailing number of
    ''' szAdd to the last entry's number and adds decPrice to its price. Otherwise szAdd is appended
    ''' as a new entry, as PropAddToCode does. szRef is updated ByRef and also returned.
    ''' </summary>
    Public Shared Function PropAddPlusToCode(ByRef szRef As String, ByVal szAdd As String, ByVal decPrice As Decimal) As String
        Dim j As Integer

        If PropIsEndWithCode(szRef, szAdd, True) Then
            Dim szStripCode As String = ""
            Dim szStripRef As String = ""
            Dim decAdd As Decimal = Nothing
            Dim decTmp As Decimal = Nothing
            Dim decNum As Decimal = Nothing
            Dim szCodeBefore As String = ""
            ' Takes the trailing number of szAdd as decAdd, e.g. 1 from Sugar1.
            For i As Integer = 0 To szAdd.Length - 1
                If Not IsNumeric(szAdd.Substring(szAdd.Length - (i + 1), 1)) Then
                    szStripCode = szAdd.Substring(szAdd.Length - (i), i)
                    decAdd = mdVal(szStripCode)
                    Exit For
                End If
            Next
            ' Scans szRef from its end to the first character that is not numeric. If the text
            ' before that point ends with ^`, the digits found are a price, and a second scan
            ' finds the code's own trailing number. Trace: Less^~Sugar1^`0.50 plus Sugar1 at 0.50
            ' gives price 0.50, code number 1 and prefix Less^~Sugar. The new number is 2 and the
            ' new price 1.00, so the result is Less^~Sugar2^`1.00; earlier entries stay in the
            ' prefix.
            For i As Integer = 0 To szRef.Length - 1
                If Not IsNumeric(szRef.Substring(szRef.Length - (i + 1), 1)) Then
                    ' Nothing for a Decimal is 0, so an entry without a price starts decNum at 0.
                    decNum = Nothing
                    decTmp = Nothing
                    szCodeBefore = ""
                    szStripRef = szRef.Substring(szRef.Length - i, i)
                    szStripCode = szRef.Substring(0, szRef.Length - i)
                    If szStripCode.EndsWith("^`") Then
                        decNum = mdVal(szStripRef)
                        szStripCode = szStripCode.Substring(0, szStripCode.Length - 2)
                        For j = 0 To szStripCode.Length - 1
                            If Not IsNumeric(szStripCode.Substring(szStripCode.Length - (j + 1), 1)) Then
                                szStripRef = szStripCode.Substring(szStripCode.Length - (j), j)
                                szCodeBefore = szStripCode.Substring(0, szStripCode.Length - j)
                                Exit For
                            End If
                        Next
                        decTmp = mdVal(szStripRef)
                    Else
                        decTmp = mdVal(szStripRef)
                        szCodeBefore = szStripCode
                    End If
                    decTmp = decTmp + decAdd
                    decNum = decNum + decPrice
                    szCodeBefore = szCodeBefore & decTmp.ToString("##0.####")
                    ' A resulting price of 0 is left off and the merged entry stays a bare code,
                    ' e.g. Sugar1 plus Sugar1 with no price becomes Sugar2.
                    If decNum <> 0 Then
                        szCodeBefore = szCodeBefore & "^`" & decNum.ToString("#,##0.00;-#,##0.00")
                    End If
                    szRef = szCodeBefore
                    Return szCodeBefore
                End If
            Next
            ' Reached only when szRef has no non-numeric character at all, for example two
            ' all-digit codes. szRef is left unchanged and an empty string is returned.
            Return ""
        Else
            If szRef <> "" Then
                szRef = szRef & "^~"
            End If
            szRef = szRef & szAdd.Trim
            If decPrice <> 0 Then
                szRef = szRef & "^`" & decPrice.ToString("#,##0.00;-#,##0.00")
            End If
            Return szRef
        End If
    End Function
    ''' <summary>
    ''' Adds up the second part of every entry that contains ^`. PropCodeGetTotalPrice differs in
    ''' requiring exactly two parts.
    ''' </summary>
    Public Shared Function PropCodeToPrice(ByVal szRef As String) As Decimal
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer

        PropCodeToPrice = 0
        For j = 0 To szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries).Length - 1
            szTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                PropCodeToPrice = PropCodeToPrice + mdVal(arrProp(1))
            End If
        Next

        Return PropCodeToPrice
    End Function
    ''' <summary>
    ''' Appends szAdd, trimmed, as a new entry, with ^~ before it when szRef is not empty, and adds
    ''' ^`price when decPrice is not zero. Prices get two decimals and thousands separators: 1.5
    ''' gives 1.50, 1234 gives 1,234.00 and -2 gives -2.00. szRef changes ByRef and is also
    ''' returned.
    ''' </summary>
    Public Shared Function PropAddToCode(ByRef szRef As String, ByVal szAdd As String, ByVal decPrice As Decimal) As String
        If szRef <> "" Then
            szRef = szRef & "^~"
        End If
        szRef = szRef & szAdd.Trim
        If decPrice <> 0 Then
            szRef = szRef & "^`" & decPrice.ToString("#,##0.00;-#,##0.00")
        End If

        Return szRef
    End Function

    ''' <summary>
    ''' Removes every entry whose code equals szDel, not only the first. Matching indices are
    ''' collected first, then the string is rebuilt without them. When nothing matches, it returns
    ''' False and leaves szRef as it was. The rebuild also drops empty entries, so A^~^~B^~C with B
    ''' removed becomes A^~C.
    ''' </summary>
    Public Shared Function PropRemoveCode(ByRef szRef As String, ByVal szDel As String) As Boolean
        Dim arrPropTmp() As String
        Dim arrProp() As String
        Dim szTmp As String
        Dim j As Integer
        Dim arrDel As Collections.Generic.List(Of Integer) = New Collections.Generic.List(Of Integer)(20)

        arrPropTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)
        For j = 0 To arrPropTmp.Length - 1
            szTmp = arrPropTmp(j)
            If szTmp.Contains("^`") Then
                arrProp = szTmp.Split(New String() {"^`"}, StringSplitOptions.RemoveEmptyEntries)
                If arrProp(0) = szDel Then
                    arrDel.Add(j)
                End If
            Else
                If szTmp = szDel Then
                    arrDel.Add(j)
                End If
            End If
        Next

        If arrDel.Count > 0 Then
            szRef = ""
            For j = 0 To arrPropTmp.Length - 1
                If arrDel.Contains(j) Then
                    Continue For
                End If
                If szRef <> "" Then
                    szRef = szRef & "^~"
                End If
                szRef = szRef & arrPropTmp(j)
            Next

            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Drops the last entry, so A^~B^`1.00 becomes A. An empty or one-entry string becomes empty,
    ''' and the result is always True.
    ''' </summary>
    Public Shared Function PropRemoveLastCode(ByRef szRef As String) As Boolean
        Dim arrPropTmp() As String
        Dim j As Integer

        arrPropTmp = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)
        szRef = ""
        For j = 0 To arrPropTmp.Length - 2
            If szRef <> "" Then
                szRef = szRef & "^~"
            End If
            szRef = szRef & arrPropTmp(j)
        Next

        Return True
    End Function


    ''' <summary>
    ''' Builds the date part of a SQL filter: " between from AND to" when both bounds are set, a
    ''' single literal when only one is set, and empty when neither is. A bound equal to Nothing
    ''' (DateTime.MinValue) counts as unset. bAddOneDay moves the upper bound one day later so the
    ''' whole final day is covered. bTime keeps the clock time. Otherwise the bounds are whole
    ''' dates, or, when the day-shift hour is not zero, the date at the shift time.
    ''' </summary>
    Public Shared Function SQLGetDayShiftedTime(ByVal dtRefFrom As DateTime, _
                              ByVal dtRefTo As DateTime, _
                              Optional ByVal bTime As Boolean = False,
                              Optional ByVal bAddOneDay As Boolean = True) As String
        Dim dtFrom As DateTime
        Dim dtTo As DateTime
        Dim pSortFilt As String
        Dim msecFrom As Integer
        Dim msecTo As Integer

        If bAddOneDay AndAlso dtRefTo <> Nothing Then
            dtRefTo = dtRefTo.AddDays(1)
        End If
        If bTime Then
            If dtRefFrom <> Nothing Then
                ' A second of 59 gets 999 milliseconds, so 23:59:59 becomes 23:59:59.999 and the
                ' range reaches the end of that second. Any other second gets 0 milliseconds,
                ' which drops the input's fraction of a second.
                If dtRefFrom.Second = 59 Then
                    msecFrom = 999
                Else
                    msecFrom = 0
                End If
                dtFrom = New Date(dtRefFrom.Year, dtRefFrom.Month, dtRefFrom.Day, _
                                  dtRefFrom.Hour, dtRefFrom.Minute, dtRefFrom.Second, msecFrom)
            End If
            If dtRefTo <> Nothing Then
                If dtRefTo.Second = 59 Then
                    msecTo = 999
                Else
                    msecTo = 0
                End If
                dtTo = New Date(dtRefTo.Year, dtRefTo.Month, dtRefTo.Day, _
                                dtRefTo.Hour, dtRefTo.Minute, dtRefTo.Second, msecTo)
            End If

            If dtRefFrom <> Nothing AndAlso dtRefTo <> Nothing Then
                pSortFilt = " between " & mdSQLDateMilliTime(dtFrom) & " AND " & mdSQLDateMilliTime(dtTo)
            ElseIf dtRefFrom <> Nothing Then
                pSortFilt = "  " & mdSQLDateMilliTime(dtFrom) & " "
            ElseIf dtRefTo <> Nothing Then
                pSortFilt = "  " & mdSQLDateMilliTime(dtTo) & " "
            Else
                pSortFilt = ""
            End If
        Else
            ' A shift hour of 0 means the business day starts at midnight, so the bounds are plain
            ' dates. The shift's minutes are not consulted in this test.
            If gdtTimeDayShift.Hour = 0 Then
                If dtRefFrom <> Nothing Then
                    dtFrom = New Date(dtRefFrom.Year, dtRefFrom.Month, dtRefFrom.Day)
                End If
                If dtRefTo <> Nothing Then
                    dtTo = New Date(dtRefTo.Year, dtRefTo.Month, dtRefTo.Day)
                End If
                If dtRefFrom <> Nothing AndAlso dtRefTo <> Nothing Then
                    pSortFilt = " between " & mdSQLDateTime(dtFrom, False) & " AND " & mdSQLDateTime(dtTo, False)
                ElseIf dtRefFrom <> Nothing Then
                    pSortFilt = "  " & mdSQLDateTime(dtFrom, False) & " "
                ElseIf dtRefTo <> Nothing Then
                    pSortFilt = "  " & mdSQLDateTime(dtTo, False) & " "
                Else
                    pSortFilt = ""
                End If
            Else
                ' With a 06:00 shift and bAddOneDay left True, from day D and to day E give D
                ' 06:00 through E plus one day at 06:00.
                If dtRefFrom <> Nothing Then
                    dtFrom = New Date(dtRefFrom.Year, dtRefFrom.Month, dtRefFrom.Day, gdtTimeDayShift.Hour, gdtTimeDayShift.Minute, gdtTimeDayShift.Second)
                End If
                If dtRefTo <> Nothing Then
                    dtTo = New Date(dtRefTo.Year, dtRefTo.Month, dtRefTo.Day, gdtTimeDayShift.Hour, gdtTimeDayShift.Minute, gdtTimeDayShift.Second)
                End If

                If dtRefFrom <> Nothing AndAlso dtRefTo <> Nothing Then
                    pSortFilt = " between " & mdSQLDateTime(dtFrom, True) & " AND " & mdSQLDateTime(dtTo, True)
                ElseIf dtRefFrom <> Nothing Then
                    pSortFilt = "  " & mdSQLDateTime(dtFrom, False) & " "
                ElseIf dtRefTo <> Nothing Then
                    pSortFilt = "  " & mdSQLDateTime(dtTo, False) & " "
                Else
                    pSortFilt = ""
                End If
            End If

        End If

        Return pSortFilt
    End Function

    ''' <summary>
    ''' Moves a date to a business-day boundary. A start gets its own date at the shift's clock
    ''' time; an end gets the next day at that time. With a 06:00 shift, day D gives D 06:00 as a
    ''' start and D+1 06:00 as an end. The input's clock time is discarded.
    ''' </summary>
    Public Shared Function GetDayShiftedTime(ByVal dtRefFrom As DateTime, bFrom As Boolean) As DateTime
        dtRefFrom = New Date(dtRefFrom.Year, dtRefFrom.Month, dtRefFrom.Day, gdtTimeDayShift.Hour, gdtTimeDayShift.Minute, gdtTimeDayShift.Second)
        If Not bFrom Then
            dtRefFrom = dtRefFrom.AddDays(1)
        End If
        Return dtRefFrom
    End Function

    ''' <summary>
    ''' Assigns a timestamp to its business day by clock time alone. When its hour, minute and
    ''' second fall before the shift time, it moves back one day. With a 06:00 shift, 02:30 on day D
    ''' becomes 02:30 on D-1, while 07:00 stays on D. Only the clock time of dtTime is compared
    ''' against today's shift time; its date plays no part.
    ''' </summary>
    Public Shared Function DoDayShiftedTime(ByVal dtTime As DateTime) As DateTime
        Dim dtFrom As DateTime
        Dim dtTo As DateTime

        dtFrom = New Date(Now.Year, Now.Month, Now.Day, gdtTimeDayShift.Hour, gdtTimeDayShift.Minute, gdtTimeDayShift.Second)
        dtTo = New Date(Now.Year, Now.Month, Now.Day, dtTime.Hour, dtTime.Minute, dtTime.Second)

        If dtFrom > dtTo Then
            dtTime = dtTime.AddDays(-1)
        End If

        Return dtTime
    End Function

    Public Shared Function SQLStoreTransBalAsList(ByVal dtTo As DateTime, _
                                      ByVal nType As Integer, _
                                      ByVal nKtnid As Integer, _
                                      ByVal bchid As Integer, _
                                      ByVal bSchAll As Boolean, _
                                      Optional ByVal szCondition As String = "", Optional bSchTime As Boolean = False) As String
        Dim sqlstr As String
        Dim dtTimeCrit As DateTime
        Dim szCondStoTrans As String
        Dim szCondStoItm As String

        ' A dtTo at minute 59 is pushed to second 59.999, so an end such as 23:59 includes the
        ' whole last minute. Other times are used as given.
        If dtTo.Minute = 59 Then
            dtTo = New Date(dtTo.Year, dtTo.Month, dtTo.Day, dtTo.Hour, dtTo.Minute, 59, 999)
        End If

        ' With bSchTime, dtTo is used as it is. Otherwise the cut-off becomes the next day at the
        ' shift time: day D with a 06:00 shift becomes D+1 06:00.
        If bSchTime Then
            dtTimeCrit = dtTo
        Else
            dtTimeCrit = GetDayShiftedTime(dtTo, False)
        End If
        szCondStoTrans = ""
        szCondStoItm = ""
        ' szCondition is raw SQL that is ANDed into the item filter only; it does not restrict the
        ' transactions.
        If szCondition <> "" Then
            szCondition = " AND " & szCondition
        End If

        ' bSchAll drops the branch filter, so every branch's items and transactions are included.
        ' An nKtnid of 0 or more adds a ktnid filter; a negative value means no such filter.
        If bSchAll Then
            szCondStoTrans = " StoTransCreateDate<=@dtTo  "
            If nKtnid >= 0 Then
                szCondStoTrans = szCondStoTrans & " and ktnid=" & nKtnid
            End If

            szCondStoItm = " stoitmType=0 " & szCondition
            If nKtnid >= 0 Then
                szCondStoItm = szCondStoItm & " and ktnid=" & nKtnid
            End If

        Else
            szCondStoTrans = " bchid=@bchid and StoTransCreateDate<=@dtTo  "
            If nKtnid >= 0 Then
                szCondStoTrans = szCondStoTrans & " and ktnid=" & nKtnid
            End If

            szCondStoItm = " bchid=@bchid and stoitmType=0 " & szCondition
            If nKtnid >= 0 Then
                szCondStoItm = szCondStoItm & " and ktnid=" & nKtnid
            End If
        End If


        ' Drops a leftover temp table of the same name from an earlier run on this connection, so
        ' the CREATE TABLE that follows does not fail.
        sqlstr = " IF OBJECT_ID('tempdb..#tmpStockBalance" & bchid & "', 'U') IS NOT NULL DROP TABLE #tmpStockBalance" & bchid & "; " & vbCrLf
        sqlstr = sqlstr + " DECLARE @dtTo datetime; " & vbCrLf
        sqlstr = sqlstr + " DECLARE @bchid int; " & vbCrLf
        sqlstr = sqlstr + " Set @dtTo=" & mdSQLDateTime(dtTimeCrit, True) & vbCrLf
        sqlstr = sqlstr + " Set @bchid=" & bchid & vbCrLf

        sqlstr = sqlstr + " DECLARE @OutTblBL TABLE (StoTransQty float, StoTransCost money,StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int, bchid int ) " & vbCrLf

        sqlstr = sqlstr & " Create table #tmpStockBalance" & bchid & " (stoitmid int, stoitmCode nvarchar(250), stoitmName nvarchar(250),stoitmBarCode nvarchar(250),stoitmPLU nvarchar(250),stoitmCatName nvarchar(250),ktnName nvarchar(4000),  itmgrpName nvarchar(250),itmtypeName nvarchar(250),cstsprDisp nvarchar(250), stoitmMvAvg float, stoitmCatDesp nvarchar(250), itmgrpDesp nvarchar(250), stoitmMemo nvarchar(200), stoitmPrice float,stoitmGSTSpyCode nvarchar(20), stoitmCostPrice float, bchid int, DpstQty float, BL  float,  BLCost  float)  " & vbCrLf
        sqlstr = sqlstr & " INSERT INTO @OutTblBL (StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid,bchid) " & vbCrLf
        sqlstr = sqlstr & " (select StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid,bchid from TStoTrans where " & szCondStoTrans & ")" & vbCrLf
        sqlstr = sqlstr & " INSERT INTO #tmpStockBalance" & bchid & " (stoitmid, stoitmCode,stoitmName,stoitmBarCode,stoitmPLU,stoitmCatName,ktnName,  itmgrpName, itmtypeName, cstsprDisp, stoitmMvAvg, stoitmCatDesp, itmgrpDesp, stoitmMemo, stoitmPrice, stoitmCostPrice, bchid, BL,BLCost,stoitmGSTSpyCode)  " & vbCrLf
        sqlstr = sqlstr & " select stoitmid,stoitmCode,stoitmName,stoitmBarCode,stoitmPLU,stoitmCatName,ktnName,itmgrpName,itmtypeName,cstsprDisp,stoitmMvAvg,stoitmCatDesp,itmgrpDesp,stoitmMemo,stoitmPrice,stoitmCostPrice,bchid,0,0,stoitmGSTSpyCode from VStoItmAcc where " & szCondStoItm & vbCrLf

        ' Transactions are matched to items on both stoitmid and bchid, so with bSchAll each
        ' branch's item row sums only that branch's transactions.
        sqlstr = sqlstr & " Update #tmpStockBalance" & bchid & " SET BL=(select ISNULL(SUM(StoTransQty),0) from @OutTblBL where stoitmid=#tmpStockBalance" & bchid & ".stoitmid and bchid=#tmpStockBalance" & bchid & ".bchid)" & vbCrLf
        sqlstr = sqlstr & " Update #tmpStockBalance" & bchid & " SET BLCost=(select ISNULL(SUM(StoTransQty*StoTransCost),0) from @OutTblBL where stoitmid=#tmpStockBalance" & bchid & ".stoitmid and bchid=#tmpStockBalance" & bchid & ".bchid) " & vbCrLf
        ' DpstQty sums trndtlQty on headers with trnhdrType 2 and no trnhdrDpstRefid, within the
        ' item's branch. Unlike BL, it has no date limit.
        sqlstr = sqlstr & " Update #tmpStockBalance" & bchid & " SET DpstQty = ISNULL((select sum(a.trndtlQty) from TTrnDtl as a LEFT JOIN TTrnHdr as b ON a.trnhdrid = b.trnhdrid AND a.bchid=b.bchid where " &
                                                                        "a.bchid=#tmpStockBalance" & bchid & ".bchid AND a.stoitmid = #tmpStockBalance" & bchid & ".stoitmid AND b.trnhdrType=2 AND b.trnhdrDpstRefid is null),0) " & vbCrLf
        ' In modes 0 and 3 an item qualifies when either its balance or its deposit quantity
        ' passes the test, so BL 0 with DpstQty 2 still shows in mode 0. The branch code comes
        ' from TBchInfo rows of the current global branch, and the left join keeps items that have
        ' no code.
        If nType = 0 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from #tmpStockBalance" & bchid & " as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " where BL>0 or DpstQty>0; " & vbCrLf
        ElseIf nType = 1 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from #tmpStockBalance" & bchid & " as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " where BL<>0 or DpstQty<>0;  " & vbCrLf
        ElseIf nType = 3 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from #tmpStockBalance" & bchid & " as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " where BL<0 or DpstQty<0;  " & vbCrLf
        Else
            sqlstr = sqlstr & "  select  a.*, b.bchinfoCode from #tmpStockBalance" & bchid & " as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " ; " & vbCrLf
        End If
        sqlstr = sqlstr & "  DROP TABLE #tmpStockBalance" & bchid & "; " & vbCrLf

        Return sqlstr
    End Function


    Public Shared Function SQLStoreTransList(ByVal dtFrom As DateTime, _
                                     ByVal dtTo As DateTime, _
                                     ByVal nType As Integer, _
                                     ByVal nKtnid As Integer, _
                                     ByVal bchid As Integer, _
                                     ByVal bIsStoBal As Boolean,
                                     Optional ByVal szCondition As String = "", Optional bSchTime As Boolean = False) As String
        Dim sqlstr As String
        Dim dtTimeCritFrom As DateTime
        Dim dtTimeCritTo As DateTime
        Dim pCritAdd As String = ""
        Dim pColCriAdd As String

        ' A start at minute 59 has its seconds cleared, and an end at minute 59 moves to second
        ' 59.999. Other times are kept as given.
        If dtFrom.Minute = 59 Then
            dtFrom = New Date(dtFrom.Year, dtFrom.Month, dtFrom.Day, dtFrom.Hour, dtFrom.Minute, 0, 0)
        End If
        If dtTo.Minute = 59 Then
            dtTo = New Date(dtTo.Year, dtTo.Month, dtTo.Day, dtTo.Hour, dtTo.Minute, 59, 999)
        End If

        If bSchTime Then
            dtTimeCritFrom = dtFrom
            dtTimeCritTo = dtTo
        Else
            dtTimeCritFrom = GetDayShiftedTime(dtFrom, True)
            dtTimeCritTo = GetDayShiftedTime(dtTo, False)
        End If

        pColCriAdd = ""
        Dim szCritMain As String
        Dim szCritMainVoid As String
        Dim szCritMainHour As String
        Dim szCritObjective As String
        szCritMain = " StoTransCreateDate between @dtFrom and  @dtTo "
        szCritMainVoid = " trnhdrCreateDate between @dtFrom and  @dtTo  "
        szCritMainHour = " odrhdrTime between @dtFrom and  @dtTo  "
        ' SdBL is the part of BL that comes from the four SellToSupplierFromPos types. The script
        ' later stores the full BL in TotalBL and then subtracts SdBL from BL, so BL 10 with SdBL
        ' 3 shows TotalBL 10 and BL 7.
        szCritObjective = " (select ISNULL(SUM(StoTransQty),0)   from @OutTblCF where  stoitmid=sia.stoitmid)  as [CF] " &
", (select ISNULL(SUM(StoTransQty),0)   from @OutTblBL where  stoitmid=sia.stoitmid)  as [BL] " &
", (select ISNULL(SUM(StoTransQty),0)   from @OutTblBL where  stoitmid=sia.stoitmid and StoTransType IN (" _
& enumStoTransType.SellToSupplierFromPos & "," _
& enumStoTransType.SellToSupplierFromPosVoid & "," _
& enumStoTransType.SellToSupplierFromPosCons & "," _
& enumStoTransType.SellToSupplierFromPosConsVoid & "" _
& "))  as [SdBL] "
        ' Full report only: each added column sums the @OutTbl quantities of one group of
        ' transaction types for the item. TransInvQty negates the sales sum and subtracts the void
        ' sum, so sales summing to -5 and voids summing to 2 give 5 - 2 = 3.
        If Not bIsStoBal Then
            pColCriAdd = ", TransInvQty float, TransInvSumPrice money, TransVoidQty float, TransRefundQty float, TransRecvQty float, TransAdjQty float, TransferQty float, TransInvCost float, TransVoidCost float, TransRefundCost float, TransRecvCost float, TransAdjCost float, TransferCost float"
            pCritAdd = ", TransInvQty, TransInvSumPrice, TransVoidQty, TransRefundQty, TransRecvQty, TransAdjQty, TransferQty, TransInvCost, TransVoidCost, TransRefundCost, TransRecvCost, TransAdjCost, TransferCost"
            szCritObjective = szCritObjective & ", (select -ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
                                      " where  (StoTransType=" & enumStoTransType.StoPosSales & " or StoTransType=" & enumStoTransType.StoPosSalesCons & ")" &
                                      "  and stoitmid=sia.stoitmid)" &
                                      "-ISNULL((select ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
                                      " where  (StoTransType=" & enumStoTransType.StoPosVoid & " or StoTransType=" & enumStoTransType.StoPosVoidCons & ")   and stoitmid=sia.stoitmid),0)  as [TransInvQty]"
            szCritObjective = szCritObjective & ", (select ISNULL(SUM(tt.odrdtlPrice),0)  from @TrnTbl tt  " &
                                      " where  tt.stoitmid=sia.stoitmid)  as [TransInvSumPrice] "
            szCritObjective = szCritObjective & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
                " where  (StoTransType=" & enumStoTransType.StoPosVoid & " or StoTransType=" & enumStoTransType.StoPosVoidCons & ")  and stoitmid=sia.stoitmid)  as [TransVoidQty]"
            szCritObjective = szCritObjective & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
                " where  (StoTransType=" & enumStoTransType.StoPosRefund & " or StoTransType=" & enumStoTransType.SellToSupplierFromPosRefund & ")  and stoitmid=sia.stoitmid)  as [TransRefundQty]"
            ' TransRecvQty adds the SellToSupplierNET, StoPosRecv and StoPosRecvVoidOnV
            ' quantities, then subtracts the VoidOnVSeller and VoidOnVBuyer quantities.
            szCritObjective = szCritObjective & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
            " where  (StoTransType=" & enumStoTransType.SellToSupplierNET & " or StoTransType=" & enumStoTransType.StoPosRecv & ") and stoitmid=sia.stoitmid)+(select ISNULL(ISNULL(SUM(StoTransQty),0) ,0)   from @OutTbl" & _
            " where  StoTransType=" & enumStoTransType.StoPosRecvVoidOnV & " and stoitmid=sia.stoitmid)-((select ISNULL(SUM(StoTransQty),0)   from @OutTbl" & _
            " where  StoTransType=" & enumStoTransType.StoPosRecvVoidOnVSeller & " and stoitmid=sia.stoitmid)+(select ISNULL(SUM(StoTransQty),0)   from @OutTbl" & _
            " where  StoTransType=" & enumStoTransType.StoPosRecvVoidOnVBuyer & " and stoitmid=sia.stoitmid))  as [TransRecvQty]"
            szCritObjective = szCritObjective & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
            " where  StoTransType=" & enumStoTransType.StoAdj & " and stoitmid=sia.stoitmid)  as [TransAdjQty]"
            szCritObjective = szCritObjective & ", (select ISNULL(SUM(StoTransQty),0)   from @OutTbl" &
            " where  (StoTransType=" & enumStoTransType.StoTransferFrom & " or StoTransType=" & enumStoTransType.StoTransferTo & ") and stoitmid=sia.stoitmid)  as [TransferQty]"
            ' Each cost column multiplies the plain average StoTransCost of its matching rows by
            ' their summed quantity. COUNT(*)=0 returns 0, so an empty group never divides by
            ' zero. Example: costs 2 and 4 on quantities 3 and 1 give (6/2)*4 = 12.
            szCritObjective = szCritObjective & ", (select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*(-ISNULL(SUM(StoTransQty),0) ))  end from @OutTbl" &
            " where  (StoTransType=" & enumStoTransType.StoPosSales & " or StoTransType=" & enumStoTransType.StoPosSalesCons & ") and stoitmid=sia.stoitmid)" &
            "-ISNULL((select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl where  (StoTransType=" & enumStoTransType.StoPosVoid & " or StoTransType=" & enumStoTransType.StoPosVoidCons & " or StoTransType=" & enumStoTransType.StoPosRefund & " or StoTransType=" & enumStoTransType.SellToSupplierFromPosRefund & ")   and stoitmid=sia.stoitmid),0)  as [TransInvCost]"
            szCritObjective = szCritObjective & ", (select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" &
                " where  (StoTransType=" & enumStoTransType.StoPosVoid & " or StoTransType=" & enumStoTransType.StoPosVoidCons & ")   and stoitmid=sia.stoitmid)  as [TransVoidCost]"
            szCritObjective = szCritObjective & ", (select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" &
                " where  (StoTransType=" & enumStoTransType.StoPosRefund & " or StoTransType=" & enumStoTransType.SellToSupplierFromPosRefund & ")   and stoitmid=sia.stoitmid)  as [TransRefundCost]"
            szCritObjective = szCritObjective & ", (select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" &
            " where  (StoTransType=" & enumStoTransType.SellToSupplierNET & " or  StoTransType=" & enumStoTransType.StoPosRecv & ") and stoitmid=sia.stoitmid)+(select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" & _
            " where  StoTransType=" & enumStoTransType.StoPosRecvVoidOnV & " and stoitmid=sia.stoitmid)-((select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" & _
            " where  StoTransType=" & enumStoTransType.StoPosRecvVoidOnVSeller & " and stoitmid=sia.stoitmid)+(select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" & _
            " where  StoTransType=" & enumStoTransType.StoPosRecvVoidOnVBuyer & " and stoitmid=sia.stoitmid))  as [TransRecvCost]"
            szCritObjective = szCritObjective & ", (select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" &
            " where  StoTransType=" & enumStoTransType.StoAdj & " and stoitmid=sia.stoitmid)+(select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" &
            " where  StoTransType=" & enumStoTransType.StoAdjVoid & " and stoitmid=sia.stoitmid)  as [TransAdjCost]"
            szCritObjective = szCritObjective & ", (select CASE WHEN COUNT(*)=0 then 0 else ((SUM(StoTransCost)/COUNT(*))*ISNULL(SUM(StoTransQty),0) )  end from @OutTbl" &
            " where  (StoTransType=" & enumStoTransType.StoTransferFrom & " or StoTransType=" & enumStoTransType.StoTransferTo & ") and stoitmid=sia.stoitmid)  as [TransferCost]"
        End If

        sqlstr = ""
        sqlstr = sqlstr & " DECLARE @dtFrom datetime; " &
                          "  DECLARE @dtTo datetime; " &
                          " DECLARE @bchid int; " & vbCrLf
        sqlstr = sqlstr & " Set @dtFrom=" & mdSQLDateTime(dtTimeCritFrom, True) & vbCrLf
        sqlstr = sqlstr & " Set @dtTo=" & mdSQLDateTime(dtTimeCritTo, True) & vbCrLf
        sqlstr = sqlstr & " Set @bchid=" & bchid & vbCrLf
        sqlstr = sqlstr & " DECLARE @TrnTbl TABLE (odrdtlPrice money,odrdtlid int, stoitmid int ) " & vbCrLf
        sqlstr = sqlstr & " DECLARE @OutTbl TABLE (StoTransQty float, StoTransCost money,StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int ) " & vbCrLf
        sqlstr = sqlstr & " DECLARE @OutTblCF TABLE (StoTransQty float, StoTransCost money,StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int ) " & vbCrLf
        sqlstr = sqlstr & " DECLARE @OutTblBL TABLE (StoTransQty float, StoTransCost money,StoTransType int,StoTransCreateDate datetime,stoitmid int,stoadjid int,mnitmid int ) " & vbCrLf

        sqlstr = sqlstr & " DECLARE @tblStockBalance TABLE (stoitmid int, stoitmCode nvarchar(250), stoitmName nvarchar(250),stoitmBarCode nvarchar(250),stoitmPLU nvarchar(250),stoitmCatName nvarchar(250),ktnName nvarchar(4000),  itmgrpName nvarchar(250),itmtypeName nvarchar(250),cstsprDisp nvarchar(250), stoitmMvAvg float, stoitmCatDesp nvarchar(250), itmgrpDesp nvarchar(250), bchid int, stoitmPrice float,stoitmGSTSpyCode nvarchar(20),  CF float, BL float, CFCost float, BLCost float, SdBL float, TotalBL float " & pColCriAdd & ")  " & vbCrLf

        If Not bIsStoBal Then
            ' Here an nKtnid of -1 means all kitchens; any other value, including other negative
            ' values, becomes a ktnid filter.
            sqlstr = sqlstr & " INSERT INTO @TrnTbl (odrdtlPrice,odrdtlid,stoitmid)  (select  trndtlRcpLineAmt,odrdtlid,stoitmid from VTrnFull where bchid=@bchid and " & szCritMainVoid & If(nKtnid = -1, "", " and  ktnid=" & nKtnid) & " and trnhdrVoidDate is null)  " & vbCrLf
            sqlstr = sqlstr & " INSERT INTO @OutTbl (StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid) " & vbCrLf
            sqlstr = sqlstr & " (select StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid from TStoTrans where bchid=@bchid and " & szCritMain & If(nKtnid = -1, "", " and  ktnid=" & nKtnid) & ")" & vbCrLf
        End If
        sqlstr = sqlstr & " INSERT INTO @OutTblCF (StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid)  " & vbCrLf
        sqlstr = sqlstr & " (select StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid from TStoTrans where bchid=@bchid and StoTransCreateDate<@dtFrom " & If(nKtnid = -1, "", " and  ktnid=" & nKtnid) & ")" & vbCrLf
        sqlstr = sqlstr & " INSERT INTO @OutTblBL (StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid) " & vbCrLf
        sqlstr = sqlstr & " (select StoTransQty, StoTransCost,StoTransType,StoTransCreateDate,stoitmid,stoadjid,mnitmid from TStoTrans where  bchid=@bchid and StoTransCreateDate<=@dtTo " & If(nKtnid = -1, "", " and  ktnid=" & nKtnid) & ")" & vbCrLf
        ' szCondition is raw SQL that is ANDed into the VStoItmAcc filter, after the ktnid filter.
        If szCondition <> "" Then
            szCondition = " AND " & szCondition
        End If

        sqlstr = sqlstr & " INSERT INTO @tblStockBalance (stoitmid, stoitmCode,stoitmName,stoitmBarCode,stoitmPLU,stoitmCatName,ktnName,  itmgrpName, itmtypeName, cstsprDisp, stoitmMvAvg, stoitmCatDesp, itmgrpDesp, bchid,stoitmPrice,stoitmGSTSpyCode, CF, BL, SdBL " & pCritAdd & ")  " & vbCrLf
        sqlstr = sqlstr & " select stoitmid,stoitmCode,stoitmName,stoitmBarCode,stoitmPLU,stoitmCatName,ktnName,itmgrpName,itmtypeName,cstsprDisp,stoitmMvAvg,stoitmCatDesp,itmgrpDesp,bchid,stoitmPrice,stoitmGSTSpyCode, " & szCritObjective & "" &
        " from VStoItmAcc sia where  bchid=@bchid and  stoitmType=0 " & If(nKtnid = -1, "", " and  ktnid=" & nKtnid) & " " & szCondition & "" &
        "  Order by ktnName,stoitmCatName,stoitmName " & vbCrLf

        ' TotalBL is set before SdBL is taken off BL, and BLCost uses that full BL. CFCost and
        ' BLCost use the item's moving-average cost, not the transaction costs.
        sqlstr = sqlstr & " Update @tblStockBalance SET TotalBL=BL, CFCost=CF*stoitmMvAvg, BLCost=BL*stoitmMvAvg " & vbCrLf
        sqlstr = sqlstr & " Update @tblStockBalance SET BL=BL-SdBL " & vbCrLf

        If nType = 0 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from @tblStockBalance as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " where BL>0 ;  "
        ElseIf nType = 1 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from @tblStockBalance as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " where BL<>0 ;  "
        ElseIf nType = 2 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from @tblStockBalance as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " ; "
        ElseIf nType = 3 Then
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from @tblStockBalance as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & " where BL<0 ;  "
        Else
            sqlstr = sqlstr & "  select a.*, b.bchinfoCode from @tblStockBalance as a left join TBchInfo as b ON a.bchid=b.bchinfoid AND b.bchid=" & mdConst.gnBchid & "  ; "
        End If

        Return sqlstr
    End Function
    ''' <summary>
    ''' Formats a deposit number as DP plus at least five digits: 42 gives DP00042 and 123456 gives
    ''' DP123456. id must convert to Integer.
    ''' </summary>
    Public Shared Function GetDepositDocNo(id As Object) As String
        Return "DP" & CType(id, Integer).ToString("00000")
    End Function

    ''' <summary>
    ''' Checks whether a rounding difference lies in the range the configured rounding mode can
    ''' produce. A difference of zero is always accepted. The mode comes from the global
    ''' gnRoundAmtType, which is loaded from TCommon while it is 0 and kept for later calls.
    ''' Differences are compared in cents after CInt, which rounds halves to even.
    ''' </summary>
    Public Shared Function CheckRoundingDiff(ByVal decRounding As Decimal) As Boolean
        Dim sqlstr As String
        Dim v As Integer
        Dim maxmin As Integer
        Dim dt As DataTable

        CheckRoundingDiff = False
        If decRounding = 0 Then
            Return True
        End If

        If gnRoundAmtType = 0 Then
            sqlstr = " Select comInt32  from TCommon where comid=" & mdConst.enumComID.AmtRound & "; "
            dt = New DataTable
            mdSqlComm.mdSQLFillData(sqlstr, dt, Nothing)
            gnRoundAmtType = dt(0).Item(0)
        End If

        If gnRoundAmtType <> 0 Then
            ' Mode 1 accepts up to two cents either way: 0.02 passes and 0.03 fails.
            If gnRoundAmtType = 1 Then '0.01
                maxmin = 2
                v = CInt(decRounding * 100)
                If v <= maxmin And v >= -maxmin Then
                    Return True
                End If
            ElseIf gnRoundAmtType >= 2 And gnRoundAmtType <= 10 Then '0.02 - 0.1
                maxmin = gnRoundAmtType - 1
                v = CInt(decRounding * 100)
                If v <= (10 - maxmin) And v > (-maxmin) Then
                    Return True
                End If
            ElseIf gnRoundAmtType = 11 Then '05
                maxmin = 50
                v = CInt(decRounding * 100)
                If v <= maxmin And v > (-maxmin) Then
                    Return True
                End If
            End If
        End If

        Return CheckRoundingDiff
    End Function

    ''' <summary>
    ''' Rounds a payable amount by the configured mode. The same global mode as CheckRoundingDiff is
    ''' read, or loaded when it is 0. Mode 0 returns the amount as it is.
    ''' </summary>
    Public Shared Function GetRoundAmt(ByVal decAmt As Decimal) As Decimal
        Dim int2dig As Long
        Dim v As Long
        Dim maxmin As Long
        Dim v2dig As Long
        Dim v5dig As Long
        Dim sqlstr As String
        Dim dt As DataTable

        ' Formatting with 0.00 rounds half away from zero, so 10.005 becomes 10.01 before mdVal
        ' reads it back and the mode rounding starts.
        decAmt = mdVal(decAmt.ToString("0.00"))
        If gnRoundAmtType = 0 Then
            sqlstr = " Select comInt32  from TCommon where comid=" & mdConst.enumComID.AmtRound & "; "
            dt = New DataTable
            mdSqlComm.mdSQLFillData(sqlstr, dt, Nothing)
            gnRoundAmtType = dt(0).Item(0)
        End If

        If gnRoundAmtType = 0 Then
            Return decAmt
        ElseIf gnRoundAmtType = 1 Then '0.01
            int2dig = decAmt * 100
            v2dig = int2dig Mod 10
            If v2dig = 1 Or v2dig = 2 Then
                v = -v2dig
            ElseIf v2dig = 3 Or v2dig = 4 Then
                v = 5 - v2dig
            ElseIf v2dig = 6 Or v2dig = 7 Then
                v = 5 - v2dig
            ElseIf v2dig = 8 Or v2dig = 9 Then
                v = 10 - v2dig
            Else
                v = 0
            End If
            If v <> 0 Then
                Return decAmt + (CDec(v) / 100)
            Else
                Return decAmt
            End If
        ElseIf gnRoundAmtType >= 2 And gnRoundAmtType <= 10 Then '0.02 - 0.1
            maxmin = gnRoundAmtType - 1
            int2dig = decAmt * 100
            v2dig = int2dig Mod 10
            If v2dig >= maxmin Then
                v = 10 - v2dig
                Return decAmt + (CDec(v) / 100)
            Else
                Return decAmt - (CDec(v2dig) / 100)
            End If

        ElseIf gnRoundAmtType = 11 Then '05
            maxmin = 50
            int2dig = decAmt * 100
            v5dig = int2dig Mod 100
            If v5dig >= maxmin Then
                v = 100 - v5dig
                Return decAmt + (CDec(v) / 100)
            Else
                Return decAmt - (CDec(v5dig) / 100)
            End If

        End If

        Return decAmt
    End Function

    ''' <summary>
    ''' Returns the Asc code of each character in hex, each code preceded by a space, so AB gives "
    ''' 41 42". Codes below 16 have a single digit, e.g. a tab gives " 9", and the result always
    ''' starts with a space.
    ''' </summary>
    Public Shared Function Data_Asc_Hex(ByVal [Data] As String) As String
        Dim result As String = ""
        While [Data].Length > 0
            Dim strTemp As String = Hex(Asc([Data].Substring(0, 1).ToString()))
            [Data] = [Data].Substring(1, [Data].Length - 1)
            result = result & " " & strTemp
        End While
        Return (result)
    End Function

    ''' <summary>
    ''' Saves the bitmap in its own RawFormat, so a bitmap loaded from a JPEG is saved as JPEG.
    ''' </summary>
    Public Shared Function ConvertImageToByteArray(ByVal value As Bitmap) As Byte()
        Dim toReturn As Byte()

        Using ms As New IO.MemoryStream()
            value.Save(ms, value.RawFormat)
            toReturn = ms.ToArray()
        End Using
        Return toReturn
    End Function

    Public Shared Function ConvertByteArrayToImage(ByVal bytearray As Byte()) As Image
        If bytearray.Length = 0 Then Return Nothing

        ' The stream stays open for the life of the image, as GDI+ reads from it later.
        Dim ms As New IO.MemoryStream(bytearray)
        Return Bitmap.FromStream(ms)
    End Function

    ''' <summary>
    ''' An empty string yields Nothing. Invalid Base64 raises from Convert.FromBase64String.
    ''' </summary>
    Public Shared Function ConvertBase64ToImage(ByVal value As String) As Image
        If value = "" Then
            Return Nothing
        End If

        Dim b() As Byte
        b = ConvertBase64ToByteArray(value)

        Return ConvertByteArrayToImage(b)
    End Function

    ''' <summary>
    ''' Nothing gives an empty string. Otherwise the bitmap's bytes in its raw format are encoded as
    ''' Base64.
    ''' </summary>
    Public Shared Function ConvertImageToBase64(ByVal value As Bitmap) As String
        If value Is Nothing Then
            Return ""
        End If

        Dim b() As Byte
        b = ConvertImageToByteArray(value)

        Return ConvertByteArrayToBase64(b)
    End Function

    ''' <summary>
    ''' Encodes the image in the given format, e.g. ImageFormat.Png, and returns the bytes as
    ''' Base64. The stream is disposed after ToArray has copied them out.
    ''' </summary>
    Public Shared Function ImageToBase64(ByVal image As Image,
                                         ByVal format As System.Drawing.Imaging.ImageFormat) As String
        Using ms As New IO.MemoryStream()
            Dim imageBytes() As Byte
            ' Convert Image to byte[]
            image.Save(ms, format)
            imageBytes = ms.ToArray()
            ' Convert byte[] to Base64 String
            Return Convert.ToBase64String(imageBytes)
        End Using
    End Function

    Public Shared Function Base64ToImage(ByVal base64String As String) As Image
        ' Convert Base64 String to byte[]
        Dim imageBytes() As Byte = Convert.FromBase64String(base64String)
        Dim ms As IO.MemoryStream = New IO.MemoryStream(imageBytes, 0, imageBytes.Length)

        ' Convert byte[] to Image
        ms.Write(imageBytes, 0, imageBytes.Length)
        Return Image.FromStream(ms, True)
    End Function

    ''' <summary>
    ''' Sends a message to an HTTP push service as a form-encoded POST with a key header and a
    ''' sender header, and returns the service's reply text. Only the GetResponse call is guarded;
    ''' it turns any failure into "Error: ", so errors while writing the body still raise. The body
    ''' is also written to the console.
    ''' </summary>
    Public Shared Function MMPushMsg(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMsg As String) As String
        Dim szDevToken As String
        Dim szAPIKey As String
        Dim szSenderID As String
        Dim szData As String

        Dim dsC As DataSet
        dsC = New DataSet

        Dim webRequest As Net.WebRequest
        Dim requestWriter As IO.Stream
        Dim responseReader As IO.StreamReader
        Dim responseData As Net.WebResponse
        Dim sentData As String
        Dim byteData As Byte()

        szDevToken = "<DEVICE_REGISTRATION_TOKEN>"
        szAPIKey = "<GCM_API_KEY>"
        szSenderID = "<GCM_SENDER_ID>"

        webRequest = Net.WebRequest.Create("https://android.googleapis.com/gcm/send")
        webRequest.Method = "post"
        webRequest.ContentType = " application/x-www-form-urlencoded;charset=UTF-8"
        webRequest.Headers.Add([String].Format("Authorization: key={0}", szAPIKey))
        webRequest.Headers.Add([String].Format("Sender: id={0}", szSenderID))

        ' The message is URL-escaped, with Nothing treated as empty. The timestamp is the current
        ' local time in the default string format, added without escaping.
        szData = "collapse_key=score_update&time_to_live=108&delay_while_idle=1&data.message=" & Uri.EscapeDataString(If(szMsg, "")) & "&data.time=" + DateTime.Now.ToString() & "&registration_id=" & szDevToken & ""
        sentData = szData
        Console.WriteLine(sentData)
        byteData = Encoding.UTF8.GetBytes(sentData)
        ' ContentLength must equal the byte count, not the character count, because UTF-8 can use
        ' several bytes per character. It must be set before GetRequestStream is called.
        webRequest.ContentLength = byteData.Length
        requestWriter = webRequest.GetRequestStream()
        requestWriter.Write(byteData, 0, byteData.Length)
        requestWriter.Close()
        'Get the response to the Request.


        Try
            responseData = webRequest.GetResponse()
        Catch ex As Exception
            Return "Error: "
        End Try

        requestWriter = responseData.GetResponseStream()

        responseReader = New IO.StreamReader(requestWriter)
        Dim respond As String = responseReader.ReadToEnd()
        responseReader.Close()
        requestWriter.Close()
        responseData.Close()

        Return respond
    End Function

    ''' <summary>
    ''' Computes tax at decGSTPercent, rounded to four decimals by Round. Inclusive extracts the tax
    ''' from a gross amount: 106 at 6% gives 106*6/106 = 6. Exclusive computes tax on a net amount:
    ''' 100 at 6% gives 6.
    ''' </summary>
    Public Shared Function CalGSTAmt(ByVal decAmount As Decimal,
                                     ByVal decGSTPercent As Decimal,
                                     ByVal bIsInclusive As Boolean) As Decimal
        If bIsInclusive Then
            CalGSTAmt = Round((decAmount * decGSTPercent) / (100 + decGSTPercent))
        Else
            CalGSTAmt = Round((decAmount * decGSTPercent) / 100)
        End If
    End Function

    ''' <summary>
    ''' Reads a dBase III table into a DataTable through the Jet OLE DB provider. The folder is the
    ''' data source and the file name is the table in SELECT *. A missing file returns Nothing. The
    ''' Jet provider is available only to 32-bit processes.
    ''' </summary>
    Public Shared Function ReadDdfFile(ByVal szFileName As String) As DataTable
        ReadDdfFile = Nothing
        If IO.File.Exists(szFileName) Then
            Dim dbConnectionStringBuilder As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder()
            dbConnectionStringBuilder.DataSource = IO.Path.GetDirectoryName(szFileName)
            dbConnectionStringBuilder.Provider = "Microsoft.Jet.OLEDB.4.0"

            Dim properties As OleDb.OleDbConnectionStringBuilder = dbConnectionStringBuilder
            properties.Add("Extended Properties", "dBase III")

            Using dbConnection As OleDb.OleDbConnection = New OleDb.OleDbConnection()
                dbConnection.ConnectionString = properties.ConnectionString

                Using command As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                    command.Connection = dbConnection
                    command.CommandText = "SELECT * FROM " & IO.Path.GetFileName(szFileName)
                    dbConnection.Open()
                    ReadDdfFile = New DataTable()
                    ReadDdfFile.Load(command.ExecuteReader())
                End Using
            End Using
        End If
    End Function

    ''' <summary>
    ''' Puts the company code for sync into szCompanyCode: the literal dummy for one particular key
    ''' code, otherwise the global gszSyncMchtCode loaded by GetModuleStartupType. The return value
    ''' is always True.
    ''' </summary>
    Public Shared Function GetCompanyCode(ByRef szCompanyCode As String) As Boolean
        GetCompanyCode = False
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            szCompanyCode = "dummy"
        Else
            szCompanyCode = gszSyncMchtCode
        End If

        Return True
    End Function
    ''' <summary>
    ''' Same rule as the ByRef overload, returned directly.
    ''' </summary>
    Public Shared Function GetCompanyCode() As String
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            Return "dummy"
        Else
            Return gszSyncMchtCode
        End If
    End Function
    ''' <summary>
    ''' Normalizes the tax settings in TCommon and loads them into globals in one batch. The
    ''' print-logo row is reset to 0 only while its comDateTime is empty, and the reset stamps the
    ''' time, so it happens once. GST display is switched off. Without the SST module bit, the
    ''' PST-inclusive flag is cleared. With it, the flag follows whether any company has an SST
    ''' number, and the PST percent is set to zero. The three SELECTs at the end become Tables(0) to
    ''' Tables(2).
    ''' </summary>
    Public Shared Sub GetSSTTax()
        Dim sqlstr As String
        Dim dt As DataSet

        sqlstr = ""

        sqlstr = sqlstr & " Update TCommon SET comInt32=0, comDateTime=GETDATE() where comid=" & mdConst.enumComID.comidPrintLogo & " AND comDateTime is null " & vbCrLf
        sqlstr = sqlstr & " Update TCommon SET comInt32=0 where comid=" & mdConst.enumComID.GstTxShow & " AND comInt32=1 " & vbCrLf
        If (mdConst.gModuleType And mdConst.enumModuleType.SST) = 0 Then
            sqlstr = sqlstr + " Update TCommon SET comInt32=0 where comid=" & mdConst.enumComID.comidPSTIncl & " AND comInt32=1 " & vbCrLf
        Else
            sqlstr = sqlstr + " IF (SELECT COUNT(*) FROM TCompany WHERE cmpSSTNo<>'')>0 BEGIN " & vbCrLf
            sqlstr = sqlstr + "  Update TCommon SET comInt32=1 where comid=" & mdConst.enumComID.comidPSTIncl & " AND comInt32=0 " & vbCrLf
            sqlstr = sqlstr + " END ELSE BEGIN " & vbCrLf
            sqlstr = sqlstr + "  Update TCommon SET comInt32=0 where comid=" & mdConst.enumComID.comidPSTIncl & " AND comInt32=1 " & vbCrLf
            sqlstr = sqlstr + " END " & vbCrLf
            sqlstr = sqlstr + "  Update TCommon SET comFloat=0 where comid=" & mdConst.enumComID.comidPstPercent & " AND comFloat<>0 " & vbCrLf
        End If


        sqlstr = sqlstr & " SELECT comInt32 FROM TCommon where comid=" & mdConst.enumComID.comidPSTIncl & vbCrLf
        sqlstr = sqlstr & " SELECT comFloat FROM TCommon where comid=" & mdConst.enumComID.comidPstPercent & vbCrLf
        sqlstr = sqlstr & " SELECT comInt32 FROM TCommon where comid=" & mdConst.enumComID.comidPrintLogo & vbCrLf
        dt = New DataSet
        mdSQLFillData(sqlstr, dt, Nothing)

        ' All four globals are reset first, so without the SST bit tax stays off. With the bit
        ' set, gbUseSST comes from the PST flag in Tables(0) and gbTaxInclusive from Tables(2).
        gbUseGST = False
        gbUseSST = False
        gdecTaxFee = 0
        gbTaxInclusive = False
        If (mdConst.gModuleType And mdConst.enumModuleType.SST) <> 0 Then
            gbUseSST = dt.Tables(0)(0).Item(0)
            gbTaxInclusive = dt.Tables(2)(0).Item(0)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds every table's indexes with fill factor 70 through sp_MSforeachtable and DBCC
    ''' DBREINDEX, then refreshes statistics with sp_updatestats. With bShowMsg it asks for
    ''' confirmation first, shows the wait state and reports the result. Errors are always logged,
    ''' and reported on screen when bShowMsg is set.
    ''' </summary>
    Public Shared Sub ReindexDatabase(Optional ByVal bNeedBackup As Boolean = True, Optional ByVal bShowMsg As Boolean = True)
        Dim sqlstr As String
        Dim ex As Exception

        If bShowMsg Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToReindexDatabase", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        If bShowMsg Then
            mdWait(True)
        End If

        Try
            sqlstr = ""
            ' The doubled quotes produce DBCC DBREINDEX ('?', ' ', 70) in SQL. sp_MSforeachtable
            ' replaces ? with each table name, and the blank index name means all indexes.
            sqlstr = sqlstr + " EXEC sp_MSforeachtable @command1=""DBCC DBREINDEX ('?', ' ', 70)""" & vbCrLf
            sqlstr = sqlstr + " EXEC sp_updatestats "
            Using cls As New clsSQLConn(mdConst.mdGetSQLConnectString)
                cls._nCmdTimeOut = 0
                If cls.IsConnOK(True) Then
                    cls.ExecString(sqlstr)
                End If
            End Using
        Catch ex
            If bShowMsg Then
                MsgBox(mdTools.mdGetLangString("Global", "ReindexError", ""), MsgBoxStyle.Information)
            End If

            clsCommon.LogException("Reindex Database ", ex)

            ' An error jumps past the completion message to the label, so the wait state is still
            ' cleared.
            GoTo reindexEnd
        End Try

        If bShowMsg Then
            MsgBox(mdTools.mdGetLangString("Global", "ReindexCompleted", ""), MsgBoxStyle.Information)
        End If

reindexEnd:
        If bShowMsg Then
            mdWait(False)
        End If
    End Sub
    ''' <summary>
    ''' Turns every row of every table in ds into an INSERT statement for that table's TableName,
    ''' all added to one script. Columns whose names end in RowVer are skipped, and DBNull is passed
    ''' as a raw NULL. On any error the error is logged, szSQL is left unchanged and False is
    ''' returned.
    ''' </summary>
    Public Shared Function ConvertDataSetToQueryString(ByVal ds As DataSet, ByRef szSQL As String) As Boolean
        Dim pTableName As String = ""
        Dim pCritInst As String = ""
        Dim pCrit As String = ""
        Dim sqlstr As String = ""
        Dim szCriteria As String
        Dim nTblPos As Integer
        Dim nRowPos As Integer
        Dim nColPos As Integer
        Dim szColName As String

        szCriteria = ""
        sqlstr = ""
        pTableName = ""
        Try
            For nTblPos = 0 To ds.Tables.Count - 1
                For nRowPos = 0 To ds.Tables(nTblPos).Rows.Count - 1
                    pCritInst = ""
                    pCrit = ""
                    pTableName = ""
                    For nColPos = 0 To ds.Tables(nTblPos).Columns.Count - 1
                        szColName = ds.Tables(nTblPos).Columns(nColPos).ColumnName
                        ' Like is a VB wildcard match: *RowVer skips odrhdrRowVer but keeps a
                        ' column named odrhdrRowVer64.
                        If szColName Like "*RowVer" Then
                            Continue For
                        End If
                        If ds.Tables(nTblPos).Rows(nRowPos).Item(szColName) Is DBNull.Value Then
                            mdDBInstString(pCritInst, pCrit, szColName, "NULL", pTableName, True)
                        Else
                            mdDBInstString(pCritInst, pCrit, szColName, ds.Tables(nTblPos).Rows(nRowPos).Item(szColName), pTableName, False)
                        End If
                    Next

                    ' sqlstr is never reset in this method, so every statement lands in one
                    ' script.
                    mdSQLTransInsert(sqlstr, ds.Tables(nTblPos).TableName, pCritInst, pCrit)
                Next
            Next
        Catch ex As Exception
            LogException("Error : ConvertDataSetToQueryString", ex)
            GoTo errRtn
        End Try
        szSQL = sqlstr

        Return True
errRtn:
        Return False
    End Function
    ''' <summary>
    ''' Appends INSERT statements for every row of dtTable to szSQL. When szDBName is given, the
    ''' table name is prefixed with it and two dots (database, default schema). Columns with RowVer
    ''' anywhere in the name are skipped, so odrhdrRowVer64 is excluded here, unlike in
    ''' ConvertDataSetToQueryString. The rows are gathered in sqlTmp first, so nothing is appended
    ''' when any row fails.
    ''' </summary>
    Public Shared Function ConvertDataTableToScript(ByRef szSQL As System.Text.StringBuilder, ByVal dtTable As DataTable, ByVal szDBName As String, ByVal szUniCol As String, ByVal nBranchID As Integer) As Boolean
        Dim pTableName As String = ""
        Dim pCritInst As String = ""
        Dim pCrit As String = ""
        Dim sqlstr As String = ""
        Dim szTableName As String
        Dim szCriteria As String
        Dim nRowPos As Integer
        Dim nColPos As Integer
        Dim szColName As String
        Dim dr As DataRow
        Dim sqlTmp As StringBuilder

        szCriteria = ""
        sqlstr = ""
        pTableName = ""
        sqlTmp = New StringBuilder
        Try
            If szDBName = "" Then
                szTableName = dtTable.TableName
            Else
                szTableName = szDBName & ".." & dtTable.TableName
            End If
            For nRowPos = 0 To dtTable.Rows.Count - 1
                pCritInst = ""
                pCrit = ""
                pTableName = ""
                sqlstr = ""

                dr = dtTable.Rows(nRowPos)
                For nColPos = 0 To dtTable.Columns.Count - 1
                    szColName = dtTable.Columns(nColPos).ColumnName
                    If szColName Like "*RowVer*" Then
                        Continue For
                    End If
                    If dr.Item(szColName) Is DBNull.Value Then
                        mdDBInstString(pCritInst, pCrit, szColName, "NULL", pTableName, True)
                    Else
                        mdDBInstString(pCritInst, pCrit, szColName, dr.Item(szColName), pTableName, False)
                    End If
                Next

                mdSQLTransInsert(sqlstr, szTableName, pCritInst, pCrit)
                sqlTmp.Append(sqlstr)
                ' A batch marker line follows row 0 and every 500th row after it: with 1,200 rows,
                ' markers come after rows 0, 500 and 1,000.
                If nRowPos Mod 500 = 0 Then
                    sqlTmp.Append("<<>>GO%^&" & vbCrLf)
                End If
            Next
            szSQL.Append(sqlTmp)
        Catch ex As Exception
            LogException("Error : ConvertDataSetToQueryString", ex)
            GoTo errRtn
        End Try

        Return True
errRtn:
        Return False
    End Function

    ''' <summary>
    ''' Inserts one TInvlog row holding the message, type, server time, machine name and global
    ''' branch id, inside an explicit transaction. GETDATE() is passed raw so the server fills in
    ''' the time. The trailing SELECT 1 gives mdSQLFillData a result set. Nothing catches errors
    ''' here, so the method either returns True or raises.
    ''' </summary>
    Public Shared Function LogSalesInvoiceMsg(ByVal szMsg As String, ByVal nType As Integer) As Boolean
        Dim sqlstr As String
        Dim szCritInst As String
        Dim szCrit As String
        Dim dt As DataTable
        Dim szTableName As String

        LogSalesInvoiceMsg = False
        szTableName = ""
        sqlstr = ""
        szCritInst = ""
        szCrit = ""

        sqlstr = sqlstr & " begin transaction " & vbCrLf

        mdDBInstString(szCritInst, szCrit, "invlogMsg", szMsg, szTableName, False)
        mdDBInstString(szCritInst, szCrit, "invlogType", nType, szTableName, False)
        mdDBInstString(szCritInst, szCrit, "invlogTime", "GETDATE()", szTableName, True)
        mdDBInstString(szCritInst, szCrit, "invlogServerName", Environment.MachineName, szTableName, False)
        mdDBInstString(szCritInst, szCrit, "bchid", gnBchid, szTableName, False)
        mdSQLTransInsert(sqlstr, "TInvlog", szCritInst, szCrit)

        sqlstr = sqlstr & " COMMIT TRANSACTION " & vbCrLf
        sqlstr = sqlstr & " SELECT 1 " & vbCrLf

        dt = New DataTable
        mdSqlComm.mdSQLFillData(sqlstr, dt, Nothing)

        LogSalesInvoiceMsg = True
    End Function

    ''' <summary>
    ''' Looks up where a company's cloud database lives. A code of x or an empty code clears both
    ''' outputs and returns True. Otherwise it connects to the main cloud database with the
    ''' configured port and password, finds the TCmpInfo row by cmpCode, and returns True with
    ''' cmpServer and cmpDbName. An unreachable server or an unknown code returns False and leaves
    ''' both outputs as they were.
    ''' </summary>
    Public Shared Function SetCloudConnStr(ByVal szCode As String, ByRef CloudServer As String, ByRef CloudDBName As String) As Boolean
        Dim dt As DataTable
        Dim sqlstr As String

        SetCloudConnStr = False
        If szCode = "x" Or szCode = "" Then
            CloudServer = ""
            CloudDBName = ""
            Return True
        End If
        Dim szServer As String
        Dim szPort As String
        Dim szDBName As String
        Dim szConnStr As String
        Dim szPw As String

        szConnStr = ""
        szDBName = ""
        szPort = ""
        szServer = ""
        szServer = "www.posvendor.example"

        szPort = mdGetSQLTcpPort(mdConst.enumSQLConnType.Cloud)
        ' A configured port is added after a comma, which is the SQL Server syntax for host and
        ' port, e.g. host,1433.
        If szPort <> "" Then
            szServer = szServer & "," & szPort
        End If
        szDBName = "mPosMain"
        szPw = mdGetSQLSaPw(mdConst.enumSQLConnType.Cloud)

        szConnStr = String.Format("Server={0};Database={1};User ID=sa;Password={2}", szServer, szDBName, szPw)

        dt = New DataTable

        ' The code is escaped with mdSQLMkStr before it goes inside N'...'.
        sqlstr = " SELECT * FROM TCmpInfo WHERE cmpCode=N'" & mdSQLMkStr(szCode) & "'; "
        Using cls As New clsSQLConn(szConnStr)
            If cls.IsConnOK(True) Then
                cls.FillData(sqlstr, dt, Nothing)
                If dt.Rows.Count > 0 Then
                    CloudServer = dt(0).Item("cmpServer")
                    CloudDBName = dt(0).Item("cmpDbName")
                    Return True
                End If

            End If
        End Using
    End Function
    ''' <summary>
    ''' Compresses text as UTF-16 bytes with gzip. The result starts with four bytes holding the
    ''' uncompressed byte count, in the machine's byte order as BitConverter writes it. A
    ''' 10-character string is 20 bytes, so the prefix holds 20. DecompressString reads this prefix
    ''' to size its buffer.
    ''' </summary>
    Public Shared Function CompressString(ByVal text As String) As Byte()
        Dim textBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(text)
        Dim ms As New IO.MemoryStream()
        ' With leaveOpen True, ms stays usable after the gzip stream is disposed. Disposing writes
        ' the final block, so ms is read only after the Using block ends.
        Using zip As New GZipStream(ms, CompressionMode.Compress, True)
            zip.Write(textBytes, 0, textBytes.Length)
        End Using

        ms.Position = 0
        Dim outStream As New IO.MemoryStream()

        ' The compressed size is ms.Length once the gzip stream has closed. The position was reset
        ' to 0, so Read starts at the beginning.
        Dim compressed As Byte() = New Byte(ms.Length() - 1) {}
        ms.Read(compressed, 0, compressed.Length)

        Dim gzBuffer As Byte() = New Byte(compressed.Length() + 3) {}
        Buffer.BlockCopy(compressed, 0, gzBuffer, 4, compressed.Length)
        ' The length goes into the first four bytes, and the compressed data starts at offset 4.
        Buffer.BlockCopy(BitConverter.GetBytes(textBytes.Length), 0, gzBuffer, 0, 4)
        Return gzBuffer
    End Function
    ''' <summary>
    ''' Reverses CompressString: reads the four-byte length, decompresses the rest, and keeps
    ''' reading until the buffer is full or the stream ends, because one Read may return fewer bytes
    ''' than asked. The text is decoded as UTF-16, so the input must come from CompressString.
    ''' </summary>
    Public Shared Function DecompressString(ByVal bytesToDecompress As Byte()) As String
        Using ms As System.IO.MemoryStream = New IO.MemoryStream()
            Dim length As Integer = BitConverter.ToInt32(bytesToDecompress, 0)
            ms.Write(bytesToDecompress, 4, bytesToDecompress.Length() - 4)

            ' The buffer is sized from the stored byte count, e.g. 20 for ten characters.
            Dim buffer(length - 1) As Byte
            ms.Position = 0
            Using zip As New GZipStream(ms, CompressionMode.Decompress)
                Dim nRead As Integer
                Dim nTotal As Integer = 0
                Do
                    nRead = zip.Read(buffer, nTotal, buffer.Length - nTotal)
                    nTotal += nRead
                Loop While nRead > 0 AndAlso nTotal < buffer.Length
            End Using

            Return System.Text.Encoding.Unicode.GetString(buffer, 0, buffer.Length)
        End Using
    End Function

    ''' <summary>
    ''' Streams sourceFile through gzip into destFile in chunks of 10,001 bytes; an array bound of
    ''' 10000 gives that many elements. Closing cs first writes the gzip footer into os.
    ''' </summary>
    Public Shared Sub CompressFile(ByVal sourceFile As String, _
                                   ByVal destFile As String)
        Dim os As System.IO.FileStream = New System.IO.FileStream(destFile, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read)
        Dim s As System.IO.FileStream = New System.IO.FileStream(sourceFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
        Dim cs As GZipStream = New GZipStream(os, CompressionMode.Compress)
        Dim buffer(10000) As Byte
        Dim bytesRead As Integer
        bytesRead = s.Read(buffer, 0, buffer.Length)
        While bytesRead <> 0
            cs.Write(buffer, 0, bytesRead)
            bytesRead = s.Read(buffer, 0, buffer.Length)
        End While
        cs.Close()
        os.Close()
        s.Close()
    End Sub

    ''' <summary>
    ''' Inverse of CompressFile: reads through gzip and writes plain bytes until Read returns 0.
    ''' destFile is created or overwritten.
    ''' </summary>
    Public Shared Sub DecompressFile(ByVal sourceFile As String, _
                                     ByVal destFile As String)
        Dim os As System.IO.FileStream = New System.IO.FileStream(destFile, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read)
        Dim s As System.IO.FileStream = New System.IO.FileStream(sourceFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
        Dim cs As GZipStream = New GZipStream(s, CompressionMode.Decompress)
        Dim buffer(10000) As Byte
        Dim bytesRead As Integer
        bytesRead = cs.Read(buffer, 0, buffer.Length)
        While bytesRead <> 0
            os.Write(buffer, 0, bytesRead)
            bytesRead = cs.Read(buffer, 0, buffer.Length)
        End While
        cs.Close()
        os.Close()
        s.Close()
    End Sub

    ''' <summary>
    ''' Writes ds as XML with its schema into a gzip stream over memory. cs.Close must come before
    ''' ToArray so that the compressed data is complete; ToArray still works on a closed
    ''' MemoryStream.
    ''' </summary>
    Public Shared Function CompressData(ds As DataSet) As Byte()
        Try
            Dim compressed As Byte()
            Dim ms As New System.IO.MemoryStream()
            Dim cs As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress)
            ds.WriteXml(cs, System.Data.XmlWriteMode.WriteSchema)
            cs.Close()
            compressed = ms.ToArray()
            ms.Close()
            Return compressed
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Inverse of CompressData: ReadSchema rebuilds the tables and column types from the schema
    ''' stored with the data.
    ''' </summary>
    Public Shared Function DecompressData(data As Byte()) As DataSet
        Try
            Dim ms As New System.IO.MemoryStream(data)
            Dim cs As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Decompress)
            Dim result = New System.Data.DataSet()
            result.ReadXml(cs, System.Data.XmlReadMode.ReadSchema)
            cs.Close()
            ms.Close()
            Return result
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Uploads a file over FTP with the given credentials, reading the whole file into memory
    ''' first. Returns True only when the write completes; any error is logged and gives False. The
    ''' server's reply is not read.
    ''' </summary>
    Public Shared Function FtpUploadFile(ByVal filetoupload As String, _
                                         ByVal ftpuri As String, _
                                         ByVal ftpusername As String, _
                                         ByVal ftppassword As String) As Boolean

        Dim ftpreq As Net.FtpWebRequest

        FtpUploadFile = False
        ftpreq = Net.WebRequest.Create(ftpuri)
        Try
            ftpreq.Method = Net.WebRequestMethods.Ftp.UploadFile
            ftpreq.Credentials = New Net.NetworkCredential(ftpusername, ftppassword)

            Dim bytes() As Byte = System.IO.File.ReadAllBytes(filetoupload)
            ftpreq.ContentLength = bytes.Length
            Using stream = ftpreq.GetRequestStream
                stream.Write(bytes, 0, bytes.Length)
                stream.Close()
            End Using

        Catch ex As Exception
            LogException("Error : FtpUploadFile - ", ex)
            GoTo ret
        End Try
        FtpUploadFile = True
ret:
    End Function

    ''' <summary>
    ''' Uploads a file over HTTP to an address made by putting the registry CloudServer value into
    ''' the {0} of szURL. On failure the message goes to szError and False is returned.
    ''' </summary>
    Public Shared Function UploadFile(ByVal szFileName As String, ByRef szError As String, Optional ByVal szURL As String = "http://{0}:56980/upload.aspx") As Boolean
        Dim szIP As String
        Dim szAddr As String
        Dim request As clsExtendedWebClient

        UploadFile = False
        szIP = mdRegistry.mdRegGetLocalMachineString("CloudServer", "www.posvendor.example")
        szAddr = String.Format(szURL, szIP)
        request = New clsExtendedWebClient()

        Try
            request.Timeout = -1
            request.AllowWriteStreamBuffering = False
            request.UploadFile(New Uri(szAddr), szFileName)

        Catch ex As Exception
            LogException("clsCommon.UploadFile : ", ex)
            szError = ex.Message
            GoTo ret
        End Try

        request.Dispose()
        Return True
ret:
    End Function

    ''' <summary>
    ''' Returns the text after a leading I, and an empty string for anything else: IHello gives
    ''' Hello, XHello gives an empty string.
    ''' </summary>
    Public Shared Function decodeMsg(ByVal szStr As String) As String
        If szStr.Length = 0 Then
            Return ""
        End If
        If szStr.StartsWith("I") Then
            Return szStr.Substring(1)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Scales an image file so its longer side is at most nWidth, keeping the aspect ratio and the
    ''' original file format. 1600x1200 with 400 gives a ratio of 4 and 400x300; 600x900 with 300
    ''' gives 200x300. Images already within nWidth keep their size. The conversion to Integer
    ''' rounds halves to even, and 667/2.5 = 266.8 becomes 267.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal szFileName As String,
                                       ByVal nWidth As Integer) As Byte()
        Dim resizedImage As Image
        Dim imgOrig As Image
        imgOrig = Image.FromFile(szFileName)
        ' Creating an ImageFormat from the original's GUID makes Save encode in the same format as
        ' the source file.
        Dim imgFormat As Imaging.ImageFormat = New Imaging.ImageFormat(imgOrig.RawFormat.Guid)

        Dim nOrigSize As Integer
        Dim nHeight As Integer
        Dim nWidth2 As Integer
        Dim ratio As Decimal
        Dim g As Graphics
        Dim ms As System.IO.MemoryStream

        If imgOrig.Width > imgOrig.Height Then
            nOrigSize = imgOrig.Width
        Else
            nOrigSize = imgOrig.Height
        End If

        If nOrigSize > nWidth Then
            ratio = nOrigSize / (nWidth)
            If imgOrig.Width > imgOrig.Height Then
                nWidth2 = nWidth
                nHeight = imgOrig.Height / ratio
            Else
                nWidth2 = imgOrig.Width / ratio
                nHeight = nWidth
            End If
        Else
            nWidth2 = imgOrig.Width
            nHeight = imgOrig.Height
        End If

        resizedImage = New Bitmap(nWidth2, nHeight)
        g = Graphics.FromImage(resizedImage)
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(imgOrig, 0, 0, resizedImage.Width + 1, resizedImage.Height + 1)

        ms = New System.IO.MemoryStream()
        resizedImage.Save(ms, imgFormat)

        imgOrig.Dispose()
        g.Dispose()
        resizedImage.Dispose()

        Return ms.ToArray()
    End Function
    ''' <summary>
    ''' With nHeight 0 this scales as the two-argument overload does. Otherwise it resizes to
    ''' exactly nWidth by nHeight, ignoring the aspect ratio, but only when the original exceeds
    ''' both; if either side is already within bounds the original size is kept. The output is
    ''' always JPEG.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal szFileName As String,
                                       ByVal nWidth As Integer, ByVal nHeight As Integer) As Byte()
        Dim resizedImage As Image
        Dim imgOrig As Image
        Dim nHeightFinal As Integer
        Dim nWidthFinal As Integer
        Dim nOrigSize As Integer
        Dim ratio As Decimal
        Dim ms As System.IO.MemoryStream

        imgOrig = Image.FromFile(szFileName)

        If nHeight = 0 Then
            If imgOrig.Width > imgOrig.Height Then
                nOrigSize = imgOrig.Width
            Else
                nOrigSize = imgOrig.Height
            End If

            If nOrigSize > nWidth Then
                ratio = nOrigSize / (nWidth)
                If imgOrig.Width > imgOrig.Height Then
                    nWidthFinal = nWidth
                    nHeightFinal = imgOrig.Height / ratio
                Else
                    nWidthFinal = imgOrig.Width / ratio
                    nHeightFinal = nWidth
                End If
            Else
                nWidthFinal = imgOrig.Width
                nHeightFinal = imgOrig.Height
            End If
        Else
            If imgOrig.Width > nWidth AndAlso imgOrig.Height > nHeight Then
                nHeightFinal = nHeight
                nWidthFinal = nWidth
            Else
                nHeightFinal = imgOrig.Height
                nWidthFinal = imgOrig.Width
            End If
        End If

        resizedImage = New Bitmap(nWidthFinal, nHeightFinal)
        Using g = Graphics.FromImage(resizedImage)
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(imgOrig, 0, 0, nWidthFinal, nHeightFinal)
        End Using

        ms = New System.IO.MemoryStream
        resizedImage.Save(ms, Imaging.ImageFormat.Jpeg)

        imgOrig.Dispose()
        resizedImage.Dispose()

        Return ms.ToArray()
    End Function
    ''' <summary>
    ''' Builds a 64-bit number from four fields, from high to low: a random value below 1536, 12
    ''' bits of the Stopwatch timestamp, 12 bits of the clock ticks, and 28 random bits. The limit
    ''' on the top field keeps the maximum at 1536 * 2^52 - 1, below Long.MaxValue, so nothing
    ''' overflows. A repeated value is unlikely but possible.
    ''' </summary>
    Public Shared Function GetUniqueNumber() As Long
        Dim rand As New Random()
        Dim ticks As Long
        Dim newNumber As Long = rand.Next(0, 1536)

        ticks = Stopwatch.GetTimestamp() Mod 4096
        newNumber = newNumber * 4096 + ticks
        ticks = DateTime.Now.Ticks
        ' Mod binds tighter than +, so only the low 12 bits of the ticks are added.
        newNumber = newNumber * 4096 + ticks Mod 4096
        newNumber = newNumber * 268435456 + rand.Next(0, 268435456)

        Return newNumber
    End Function

    ''' <summary>
    ''' Accepts only text that, after trimming, starts and ends as an object or an array and then
    ''' parses with JToken.Parse. A bare value such as 123 or true is rejected, even though it is
    ''' valid JSON. Parse errors return False after writing to the console.
    ''' </summary>
    Public Shared Function IsValidJson(ByVal strInput As String) As Boolean
        Dim jsonData As Newtonsoft.Json.Linq.JToken

        strInput = strInput.Trim()
        ' AndAlso binds tighter than OrElse, so this reads as (braces) OrElse (brackets).
        If strInput.StartsWith("{") AndAlso strInput.EndsWith("}") OrElse (strInput.StartsWith("[") AndAlso strInput.EndsWith("]")) Then
            Try
                jsonData = Newtonsoft.Json.Linq.JToken.Parse(strInput)
                Return True
            Catch ex As Newtonsoft.Json.JsonReaderException
                Console.WriteLine(ex.Message)
                Return False
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                Return False
            End Try
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Encodes text as UTF-8 bytes in dashed hex, so Hi gives 48-69. StringToDecode reverses it.
    ''' Empty or Nothing gives an empty string in both directions.
    ''' </summary>
    Public Shared Function StringToEncode(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(value)
        Return BitConverter.ToString(bytes)
    End Function

    Public Shared Function StringToDecode(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Dim data() As Byte = HexToArray(value)
        Return System.Text.Encoding.UTF8.GetString(data)
    End Function

    ''' <summary>
    ''' Produces hex without separators, two uppercase digits per byte: {10, 255} gives 0AFF. This
    ''' is not the dashed form that HexToArray reads.
    ''' </summary>
    Public Shared Function ArrayToHex(ByVal bytes() As Byte) As String
        Dim Buf As System.Text.StringBuilder
        Dim StrBuf As String
        Dim i As Integer

        Buf = New System.Text.StringBuilder()
        For i = 0 To bytes.Length - 1
            StrBuf = Hex(bytes(i))
            If StrBuf.Length = 1 Then
                StrBuf = "0" & StrBuf
            End If
            Buf.Append(StrBuf)
        Next
        Return Buf.ToString()
    End Function

    ''' <summary>
    ''' Reads dashed hex such as 48-69 into {72, 105}. Each part is parsed as base 16 and must fit
    ''' in a byte.
    ''' </summary>
    Public Shared Function HexToArray(ByVal values As String) As Byte()
        Dim strs() As String = values.Split("-")
        Dim bytes(strs.Length - 1) As Byte
        Dim i As Integer

        For i = 0 To strs.Length - 1
            bytes(i) = Convert.ToByte(strs(i), 16)
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' Rounds half away from zero to RoundDigit places, four by default. 2.00005 gives 2.0001, and
    ''' Round(2.5, 0) gives 3, where Math.Round's default would give 2.
    ''' </summary>
    Public Shared Function Round(ByVal decValue As Decimal,
                                 Optional ByVal RoundDigit As Integer = 4) As Decimal
        Return Math.Round(decValue, RoundDigit, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Loads startup settings into globals from one batch of four queries. The batch returns the
    ''' startup type, the package module (DBNull falls back to PkgOfflinePro), the first TCompany
    ''' row and the report max roll. From that row come the branch id, branch name, sync merchant
    ''' code and, when the column exists, the e-order merchant code. The first two result sets must
    ''' have a row. clsKeyCode.PresetPkgModule runs last, after gModuleType is set.
    ''' </summary>
    Public Shared Sub GetModuleStartupType()
        Dim sqlstr As String
        Dim ds As DataSet
        ds = New DataSet

        sqlstr = " Select comInt32 from TCommon where comid=" & mdConst.enumComID.comidStartUpType & ";"
        sqlstr = sqlstr + " Select comInt32 from TCommon where comid=" & mdConst.enumComID.comidPkgModule & ";"
        sqlstr = sqlstr + " Select * from TCompany; "
        sqlstr = sqlstr + " Select comInt32 from TCommon where comid=" & mdConst.enumTCommon.ReportMaxRoll & ";"

        mdSqlComm.mdSQLFillData(sqlstr, ds, Nothing)

        gStartUpType = ds.Tables(0).Rows(0).Item(0)
        gModuleType = If(IsDBNull(ds.Tables(1).Rows(0).Item(0)), enumModuleType.PkgOfflinePro, ds.Tables(1).Rows(0).Item(0))
        If ds.Tables(2).Rows.Count > 0 Then
            gnBchid = If(ds.Tables(2).Rows(0).Item("bchid") Is DBNull.Value, 0, ds.Tables(2).Rows(0).Item("bchid"))
            gszBchName = If(ds.Tables(2).Rows(0).Item("cmpBchName") Is DBNull.Value, "", ds.Tables(2).Rows(0).Item("cmpBchName"))
            gszSyncMchtCode = If(ds.Tables(2).Rows(0).Item("cmpMchtId") Is DBNull.Value, "", ds.Tables(2).Rows(0).Item("cmpMchtId"))
            ' The column check lets this run against a TCompany table without cmpEOrderMchtCode;
            ' gszEOderMchtCode then keeps its previous value.
            If ds.Tables(2).Columns.Contains("cmpEOrderMchtCode") Then
                gszEOderMchtCode = If(ds.Tables(2).Rows(0).Item("cmpEOrderMchtCode") Is DBNull.Value, "", ds.Tables(2).Rows(0).Item("cmpEOrderMchtCode"))
            End If
        End If
        ' The paper length after which a printout stops (Advance Setting's Report Max Roll).
        If ds.Tables(3).Rows.Count > 0 Then gnReportMaxRoll = mdVal(ds.Tables(3).Rows(0).Item(0))

        clsKeyCode.PresetPkgModule()
    End Sub
    ''' <summary>
    ''' Crops the centre of the image to a square of its shorter side, scales it to at most maxWidth
    ''' by maxHeight, and encodes it as JPEG at quality 100. Example: 800x600 is cropped from x 100
    ''' to a 600x600 square, then drawn at 200x200 when both limits are 200. A limit larger than the
    ''' square is lowered to the square's side, so images are never enlarged. When the limits
    ''' differ, the square is stretched to that rectangle.
    ''' </summary>
    Public Shared Function CroppedSquareImage(image As Image, maxWidth As Integer, maxHeight As Integer, Optional filePath As String = "") As Byte()
        Const quality As Long = 100%

        Dim idxX As Integer = 0
        Dim idxY As Integer = 0

        Dim result As Byte() = Nothing

        ' First raises when no JPEG encoder is installed; the encoder is found by its MIME type.
        Dim jpgEncoder As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().Where(Function(codecInfo) codecInfo.MimeType = "image/jpeg").First()
        Dim target As Bitmap = Nothing

        Try
            Dim width As Integer = image.Width
            Dim height As Integer = image.Height

            If image.Width > image.Height Then
                width = image.Height
                height = image.Height
                ' The Double result is stored in an Integer with halves rounded to even, so an
                ' image 801 wide and 600 high gives 100.5, stored as 100.
                idxX = (image.Width - width) / 2
            ElseIf image.Width < image.Height Then
                height = image.Width
                width = image.Width
                idxY = (image.Height - height) / 2
            End If

            If width < maxWidth Then
                maxWidth = width
            End If

            If height < maxHeight Then
                maxHeight = height
            End If


            ' 24-bit RGB has no alpha channel, which suits the JPEG output.
            target = New Bitmap(maxWidth, maxHeight, PixelFormat.Format24bppRgb)
            Using g = Graphics.FromImage(target)
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(image, New Rectangle(0, 0, target.Width, target.Height), New Rectangle(idxX, idxY, width, height), GraphicsUnit.Pixel)
            End Using

            Dim stream As New IO.MemoryStream()
            Using encoderParams As New EncoderParameters(1)
                encoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, quality)
                ' A non-empty filePath also saves the result under C:\tmp\ with that name, before
                ' it is encoded into the returned bytes.
                If filePath <> "" Then
                    target.Save("C:\tmp\" & filePath)
                End If
                target.Save(stream, jpgEncoder, encoderParams)
            End Using

            result = stream.ToArray()


        Catch ex As Exception
            ' Any failure is wrapped with a fixed message, with the original as the inner
            ' exception; target is disposed either way.
            Throw New Exception("clsCommon.CroppedImage.Error", ex)
        Finally
            If target IsNot Nothing Then
                target.Dispose()
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Fills a maxWidth by maxHeight canvas with the image scaled to cover it and centred, cutting
    ''' off whatever overflows. Example: 1600x900 into 400x400 is drawn 711 wide at x -156, so the
    ''' sides are cut. Matching ratios draw the image exactly to size. The output is JPEG at quality
    ''' 100; JPEG has no alpha channel, so the transparency of the 32-bit canvas is lost.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal image As Image, ByVal maxWidth As Integer, ByVal maxHeight As Integer, Optional filePath As String = "") As Byte()
        Dim target As Bitmap = Nothing

        Dim result As Byte() = Nothing

        Dim jpgEncoder As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().Where(Function(codecInfo) codecInfo.MimeType = "image/jpeg").First()

        Try
            ' Both ratios are width over height as Double. targetRatio below imageRatio means the
            ' image is proportionally wider than the canvas.
            Dim imageRatio As Double = CDbl(image.Width) / CDbl(image.Height)
            Dim targetRatio As Double = CDbl(maxWidth) / CDbl(maxHeight)

            Dim idxX As Integer = 0
            Dim idxY As Integer = 0
            Dim width As Integer = maxWidth
            Dim height As Integer = maxHeight

            If targetRatio = imageRatio Then
                ' do nothing
            ElseIf targetRatio < imageRatio Then
                width = Math.Floor(imageRatio * height)
                idxX = Math.Floor((maxWidth - width) / 2)
            Else
                height = Math.Floor(1 / imageRatio * width)
                idxY = Math.Floor((maxHeight - height) / 2)
            End If

            target = New Bitmap(maxWidth, maxHeight, PixelFormat.Format32bppArgb)
            Using g = Graphics.FromImage(target)
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(image, idxX, idxY, width, height)
            End Using

            Dim stream As New IO.MemoryStream()
            Using encoderParams As New EncoderParameters(1)
                encoderParams.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 100L)
                If filePath <> "" Then
                    target.Save("C:\tmp\" & filePath)
                End If
                target.Save(stream, jpgEncoder, encoderParams)
            End Using

            result = stream.ToArray()

        Catch ex As Exception
            Throw New Exception("clsCommon.CroppedImage.Error", ex)
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Returns the name to print for an item line: the receipt, kitchen or item name, chosen by
    ''' nOrderListType, or by the global default when it is -1. The name is read from the menu item
    ''' when mnitmid is positive, else from the stock item. With the global hide flag, a zero-price
    ''' line returns empty. The lookup also requires the stored name to equal szItemName. When no
    ''' row matches, or neither id is positive, szItemName comes back unchanged; a matching row with
    ''' a null name yields an empty string.
    ''' </summary>
    Public Shared Function ConvertToRcpName(ByVal szItemName As String,
                                            ByVal mnitmid As Integer,
                                            ByVal stoitmid As Integer,
                                            ByVal decPrice As Decimal,
                                            Optional ByVal nOrderListType As Integer = -1) As String
        Dim szRcpName As String = ""
        Dim sqlstr As String
        Dim dt As DataTable
        Dim nOrderListNameType As mdConst.enumOrderListType
        Dim szColName As String
        Dim szSqlSto As String

        sqlstr = ""
        dt = New DataTable
        szColName = ""
        szSqlSto = ""
        nOrderListNameType = mdConst.enumOrderListType.ReceiptName

        If nOrderListType = -1 Then
            nOrderListNameType = gnOrderListNameType
        Else
            nOrderListNameType = nOrderListType
        End If

        If gbRcpItemHideIfLineAmountZero Then
            If decPrice = 0 Then
                Return ""
            End If
        End If

        If nOrderListNameType = mdConst.enumOrderListType.ReceiptName Then
            szColName = "mnitmRcpName"
            szSqlSto = "stoitmRcpName"
        ElseIf nOrderListNameType = mdConst.enumOrderListType.KitchenName Then
            szColName = "mnitmKtnName"
            szSqlSto = "stoitmKtnName"
        ElseIf nOrderListNameType = mdConst.enumOrderListType.ItemName Then
            szColName = "mnitmName"
            szSqlSto = "stoitmName"
        End If

        If mnitmid > 0 Then
            sqlstr = " SELECT ISNULL(" & szColName & ",'') FROM TMnItem WHERE mnitmid=" & mnitmid & " AND mnitmName=N'" & mdSQLMkStr(szItemName) & "'"
        ElseIf stoitmid > 0 Then
            sqlstr = " SELECT ISNULL(" & szSqlSto & ",'') FROM TStoItmAcc WHERE stoitmid=" & stoitmid & " AND stoitmName=N'" & mdSQLMkStr(szItemName) & "'"
        Else
            Return szItemName
        End If

        If sqlstr <> "" Then
            mdSQLFillData(sqlstr, dt, Nothing)
            If dt.Rows.Count > 0 Then
                szRcpName = dt.Rows(0).Item(0)
            Else
                szRcpName = szItemName
            End If
        End If

        Return szRcpName
    End Function

    ''' <summary>
    ''' Asks the SMS service to process its queue, using the global SMS key, and returns its reply.
    ''' Any failure gives an empty string.
    ''' </summary>
    Public Shared Function TriggerSendSMS() As String
        Try
            Using client = New Net.WebClient()
                Using stream = client.OpenRead(String.Format("https://tasksvc.posvendor.example/api/SmsHub/{0}?code={1}", "Enqueue", gszSMSKeyCode))
                    Using sr = New IO.StreamReader(stream)
                        Return sr.ReadToEnd()
                    End Using
                End Using
            End Using
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reads from the registry value NetworkPrinter whether the network (ESC/POS) printer is
    ''' enabled. The value name is prefixed with the merchant code, except for x and one fixed code,
    ''' which use the bare name; code M01 reads M01NetworkPrinter. Only the exact value 1 enables
    ''' it, and the default is 0.
    ''' </summary>
    Public Shared Function UseESCPOS(ByVal szMerchantCode) As Boolean
        Dim regSuffix As String
        Dim bUseESCPOS As Boolean

        bUseESCPOS = False
        If szMerchantCode = "x" Or szMerchantCode = "Zz99Aa11" Then
            regSuffix = ""
        Else
            regSuffix = szMerchantCode
        End If
        If mdRegistry.mdRegGetLocalMachineString(regSuffix & "NetworkPrinter", "0") = "1" Then
            bUseESCPOS = True
        End If

        Return bUseESCPOS
    End Function
    ''' <summary>
    ''' Fetches the SMS balance and parses it with CDec, which follows the current culture. Any
    ''' failure, including a reply that CDec cannot parse, returns 0.
    ''' </summary>
    Public Shared Function DoCheckSmsBal() As Decimal
        Dim result As String

        Try
            Using client = New Net.WebClient()
                Using stream = client.OpenRead(String.Format("https://tasksvc.posvendor.example/api/SmsHub/{0}?code={1}", "ChkBal", gszSMSKeyCode))
                    Using sr = New IO.StreamReader(stream)
                        result = sr.ReadToEnd()
                        Return CDec(result)
                    End Using
                End Using
            End Using
        Catch
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Issues the next queue number, starting again at 1 each business day. The business date is
    ''' today, or yesterday when the current hour is before the day-shift hour. If the stored date
    ''' equals the business date, the counter increments; otherwise it resets to 1 and stores the
    ''' business date. With a 06:00 shift, a call at 03:00 still continues yesterday's count, so 41
    ''' becomes 42. Only the hour of the shift time is used.
    ''' </summary>
    Public Shared Function GetQueueNo() As Integer
        Dim sqlstr As String
        Dim dt As DataTable

        sqlstr = ""
        sqlstr = sqlstr + " DECLARE @orderNo int  " & vbCrLf
        sqlstr = sqlstr + " DECLARE @lastDate datetime " & vbCrLf
        sqlstr = sqlstr + " DECLARE @TimeShiftHour int " & vbCrLf
        sqlstr = sqlstr + " DECLARE @transDate datetime " & vbCrLf
        sqlstr = sqlstr + " SELECT @orderNo=comInt32, @lastDate=comDateTime FROM TCommon WHERE comid=" & mdConst.enumComID.comidQNo & vbCrLf
        sqlstr = sqlstr + " SET @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon WHERE comid=" & mdConst.enumComID.comidDayShift & ") " & vbCrLf
        sqlstr = sqlstr + " SET @transDate=(CASE WHEN DATEPART(hh, GetDate())<@TimeShiftHour THEN DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) ELSE DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) END) " & vbCrLf
        ' A first run with no stored date starts at 1 and stores today's calendar date, not the
        ' business date.
        sqlstr = sqlstr + " IF @lastDate is null BEGIN " & vbCrLf
        sqlstr = sqlstr + "  SET @lastDate=CAST(GETDATE() as date) " & vbCrLf
        sqlstr = sqlstr + "  SET @orderNo=1 " & vbCrLf
        sqlstr = sqlstr + " END ELSE IF CAST(@lastDate as date)=CAST(@transDate as date) BEGIN " & vbCrLf
        sqlstr = sqlstr + "  SET @lastDate=CAST(@lastDate as date) " & vbCrLf
        sqlstr = sqlstr + "  SET @orderNo=@orderNo+1 " & vbCrLf
        sqlstr = sqlstr + " END ELSE BEGIN " & vbCrLf
        sqlstr = sqlstr + "  SET @lastDate=CAST(@transDate as date) " & vbCrLf
        sqlstr = sqlstr + "  SET @orderNo=1 " & vbCrLf
        sqlstr = sqlstr + " END " & vbCrLf
        sqlstr = sqlstr + " UPDATE TCommon SET comInt32=@orderNo, comDateTime=@lastDate WHERE comid=" & mdConst.enumComID.comidQNo & vbCrLf
        sqlstr = sqlstr + " SELECT @orderNo " & vbCrLf

        dt = New DataTable
        mdSQLFillData(sqlstr, dt, Nothing)

        ' The batch ends with SELECT @orderNo, so a row is expected; 1 is returned when none
        ' arrives.
        If dt.Rows.Count > 0 Then
            Return dt.Rows(0).Item(0)
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Reports a background service's status text from its TCommon row, treating comDateTime as a
    ''' heartbeat. A stamp less than 30 seconds old returns comString: 20 seconds old passes, while
    ''' 31 seconds gives Disconnected. A missing row also gives Disconnected, and a null stamp gives
    ''' an empty string. The comparison uses local Now, so the stamp must be in local time.
    ''' </summary>
    Public Shared Function SignalrStatus() As String
        Dim sqlstr As String
        Dim dt As DataTable

        dt = New DataTable
        sqlstr = " SELECT comString, comDateTime FROM TCommon WHERE comid=" & mdConst.enumComID.comidSignalrSvc
        Using cls As New clsSQLConn(mdConst.mdGetSQLConnectString)
            cls.FillData(sqlstr, dt, Nothing)
        End Using

        If dt.Rows.Count > 0 Then
            If dt.Rows(0).Item("comDateTime") Is DBNull.Value Then
                Return ""
            End If

            If CType(dt.Rows(0).Item("comDateTime"), DateTime).AddSeconds(30) > Now Then
                Return dt.Rows(0).Item("comString")
            Else
                Return "Disconnected"
            End If
        Else
            Return "Disconnected"
        End If
    End Function

    ''' <summary>
    ''' Process.GetProcessesByName. Mono names every program that it runs after itself (mono-sgen), so
    ''' there a program is found by the "name.exe" that its command line runs.
    ''' </summary>
    Public Shared Function GetProcessesByName(ByVal szName As String) As Process()
        ' The type Mono.Runtime exists only under Mono; on other runtimes the standard lookup is
        ' used directly.
        If Type.GetType("Mono.Runtime") Is Nothing Then Return Process.GetProcessesByName(szName)
        Dim lstProcess As New List(Of Process)
        For Each szDir As String In IO.Directory.GetDirectories("/proc")
            Try
                ' /proc/<pid>/cmdline holds the arguments separated by NUL characters, and the
                ' first one ending in .exe is taken. For example, mono, /app/Foo.exe, -x gives
                ' Foo.exe, which matches szName foo because both are lowercased.
                Dim szExe As String = IO.File.ReadAllText(szDir & "/cmdline").Split(ChrW(0)).FirstOrDefault(Function(s) s.ToLower.EndsWith(".exe"))
                If szExe IsNot Nothing AndAlso IO.Path.GetFileName(szExe).ToLower = szName.ToLower & ".exe" Then lstProcess.Add(Process.GetProcessById(CInt(IO.Path.GetFileName(szDir))))
            Catch ex As Exception
                ' not a process, or it has ended
            End Try
        Next
        Return lstProcess.ToArray
    End Function
End Class
