' Queues receipt transactions in a local text file and uploads them in batches to a member web
' service on a background worker. SaveMbRcpTrn appends one line per transaction and then calls
' Run. Run starts a worker only when no instance is running and either the queue file or the
' pending-batch file exists. The worker resends a leftover pending batch if there is one;
' otherwise LoadData moves up to 1000 queued lines into a new pending batch, which is deleted only
' after the service answers "OK". Every access to the queue file goes through the machine-wide
' mutex "mutexuploadrcptrn", while the pending-batch file is read and written without it.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Threading

Public Class clsMbUploadRcpTrn
    ''' <summary>
    ''' Holds the running uploader. Run starts a new worker only while this is Nothing, and
    ''' dgwr_RunWorkerCompleted sets it back to Nothing.
    ''' </summary>
    Private Shared _cMbUploadRcpTrn As clsMbUploadRcpTrn = Nothing
    Public WithEvents dgwr As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' The queue file holds one line per saved transaction. Its folder depends on clsCommon.IsPos,
    ''' and both files share the same mb subfolder.
    ''' </summary>
    Private Shared Function GetMbUploadTrnFileName() As String
        If clsCommon.IsPos Then
            Return clsCommon.GetTmpFolder & "\mb\mbuploadrcptrn.txt"
        Else
            Return Application.CommonAppDataPath & "\mb\mbuploadrcptrn.txt"
        End If
    End Function

    ''' <summary>
    ''' The pending-batch file has three lines: the merchant code, the joined keys and the joined
    ''' data of a batch that was taken from the queue but not yet confirmed by the service.
    ''' </summary>
    Private Shared Function GetTmpMbUploadTrnFileName() As String
        If clsCommon.IsPos Then
            Return clsCommon.GetTmpFolder & "\mb\tmpmbuploadrcptrn.txt"
        Else
            Return Application.CommonAppDataPath & "\mb\tmpmbuploadrcptrn.txt"
        End If
    End Function

    ''' <summary>
    ''' Adds to lst every key still waiting to be uploaded, from both the queue and the pending
    ''' batch, without clearing lst first. If reading the queue fails with any other exception, it
    ''' returns before looking at the pending batch.
    ''' </summary>
    Public Shared Sub GetAllUniqueKey(ByRef lst As IList(Of String))
        Dim szLines() As String
        Dim szData() As String
        Dim szKey As String
        Dim szValue As String
        Dim szMerchantCode As String = ""

        szKey = ""
        szValue = ""

        Dim szPath As String
        szPath = GetMbUploadTrnFileName()

        If File.Exists(szPath) Then
            Dim mtx As Mutex
            Dim bAcquired As Boolean

            mtx = Nothing
            bAcquired = False

            mtx = New System.Threading.Mutex(False, "mutexuploadrcptrn")
            Try
                ' If the mutex is not obtained within 2000 ms, szLines stays Nothing and the queue
                ' is skipped, but the pending batch is still read.
                bAcquired = mtx.WaitOne(2000)
                If bAcquired Then
                    szLines = File.ReadAllLines(szPath)
                End If
            Catch ex As AbandonedMutexException
                ' An abandoned mutex is still granted to this thread, so it must be released in
                ' Finally. The file read is skipped in that case.
                bAcquired = True
            Catch ex As Exception
                Return
            Finally
                If bAcquired Then mtx.ReleaseMutex()
                mtx.Close()
            End Try

            szValue = ""
            szKey = ""

            ' Keys from the queue are collected only when it holds fewer than 1000 lines. A queue
            ' of 1000 or more lines contributes nothing here.
            If szLines Is Nothing OrElse szLines.Length >= 1000 Then
            Else
                Dim szTmp As String
                Dim i As Integer
                Dim j As Integer

                For i = 0 To szLines.Length - 1
                    szData = szLines(i).Split(New String() {"|#!"}, StringSplitOptions.RemoveEmptyEntries)
                    For j = 0 To szData.Length - 1
                        ' Drops the two-character field tag, so "a=42" gives "42". Only "a="
                        ' fields are kept.
                        szTmp = szData(j).Substring(2, szData(j).Length - 2)
                        If szData(j).StartsWith("a=") Then lst.Add(szTmp)
                    Next
                Next
            End If
        End If

        szPath = GetTmpMbUploadTrnFileName()
        If File.Exists(szPath) Then
            Dim i As Integer
            szLines = File.ReadAllLines(szPath)
            ' The second line of the pending batch holds its keys joined by ",|!", as built in
            ' LoadData. For example, "42,|!43" adds "42" and "43".
            szValue = szLines(1)

            szData = szValue.Split(New String() {",|!"}, StringSplitOptions.RemoveEmptyEntries)
            For i = 0 To szData.Length - 1
                lst.Add(szData(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends one transaction as a line of tagged fields and then tries to start an upload. For
    ''' example, key 42, data X and merchant M become "a=42|#!b=X|#!c=M". The field separator and
    ''' line breaks must not occur inside szData or szMerchantCode, because the reading code splits
    ''' on them.
    ''' </summary>
    Public Shared Sub SaveMbRcpTrn(szMerchantCode As String, nUniqueKey As Integer, szData As String)
        Dim bAcquired As Boolean
        Dim mtx As Mutex
        Dim szTmp As String
        szTmp = "a=" & nUniqueKey.ToString & "|#!b=" & szData & "|#!c=" & szMerchantCode & vbNewLine

        mtx = Nothing
        bAcquired = False

        mtx = New System.Threading.Mutex(False, "mutexuploadrcptrn")
        Try
            Try
                ' Waits without a time limit, so a save is not dropped because the mutex is busy.
                ' An abandoned mutex still counts as acquired.
                bAcquired = mtx.WaitOne()
            Catch ex As AbandonedMutexException
                bAcquired = True
            End Try
            If bAcquired Then
                ' AppendAllText does not create folders, so the mb folder is created first.
                ' AppendAllText creates the file itself when it is missing.
                Directory.CreateDirectory(Path.GetDirectoryName(GetMbUploadTrnFileName()))
                File.AppendAllText(GetMbUploadTrnFileName(), szTmp)
            Else
            End If
        Catch ex As AbandonedMutexException
            bAcquired = True
        Catch ex As Exception
            ' A failed write is only logged, so that transaction is not queued.
            clsCommon.LogException(ex.ToString(), Nothing)
        Finally
            If bAcquired Then mtx.ReleaseMutex()
            mtx.Close()
        End Try

        ' Runs even when the append failed, so a pending batch left from an earlier attempt is
        ' still retried.
        Run()
    End Sub

    Shared Sub Run()
        If _cMbUploadRcpTrn Is Nothing Then
            If File.Exists(GetTmpMbUploadTrnFileName()) OrElse _
                File.Exists(GetMbUploadTrnFileName()) Then
                _cMbUploadRcpTrn = New clsMbUploadRcpTrn
                _cMbUploadRcpTrn.RunAync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The completion handler is attached before RunWorkerAsync, so the instance is released when
    ''' DoWork ends, including after early returns and exceptions.
    ''' </summary>
    Private Sub RunAync()
        dgwr = New System.ComponentModel.BackgroundWorker
        AddHandler dgwr.DoWork, AddressOf dgwr_DoWork
        AddHandler dgwr.RunWorkerCompleted, AddressOf dgwr_RunWorkerCompleted
        dgwr.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Sends one batch per run. With no internet connection it returns at once and leaves both
    ''' files as they are.
    ''' </summary>
    Private Sub dgwr_DoWork(ByVal sender As Object, _
                            ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim szMerchantCode As String = ""
        Dim szData As String = ""
        If (clsCommon.CheckForInternetConnection() = False) Then Return
        Dim szKey As String = ""

        Dim szLines() As String
        ' A leftover pending batch is resent unchanged before anything new is taken from the
        ' queue. LoadData has already removed those lines from the queue, so this file is their
        ' only copy.
        If File.Exists(GetTmpMbUploadTrnFileName()) Then
            szLines = File.ReadAllLines(GetTmpMbUploadTrnFileName())
            szMerchantCode = szLines(0)
            szKey = szLines(1)
            szData = szLines(2)
        Else
            If LoadData(szKey, szData, szMerchantCode) = False Then Return

            Dim szTmp As String
            szTmp = szMerchantCode & vbNewLine & _
                    szKey & vbNewLine & _
                    szData
            ' The batch is written to disk before the service call, so a failed upload is picked
            ' up by the next run.
            File.AppendAllText(GetTmpMbUploadTrnFileName(), szTmp)
        End If

        Dim oSvc As New MemberWebSvc.Service1
        oSvc.Url = mdGetMemberWebSvcURL(oSvc.Url)

        Dim szResult As String
        szResult = oSvc.MMMchtTrnRcp("0.0.0.0", szMerchantCode, clsHWUniqueCode.GetHash, szKey, szData)

        ' Only the exact reply "OK" counts as success. Any other reply is logged, and the pending
        ' batch stays for the next Run.
        If szResult = "OK" Then
            File.Delete(GetTmpMbUploadTrnFileName())
        Else
            clsCommon.LogException(szResult, Nothing)
        End If
    End Sub

    Private Sub dgwr_RunWorkerCompleted(ByVal sender As Object, _
                           ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Setting the instance to Nothing lets the next Run start a fresh worker. Exceptions
        ' thrown in DoWork arrive here in e.Error.
        If e.Error IsNot Nothing Then clsCommon.LogException(e.Error.Message, Nothing)
        _cMbUploadRcpTrn = Nothing
    End Sub

    ''' <summary>
    ''' Moves at most 1000 queued lines out of the queue file and joins them into one batch. Keys
    ''' and data are joined with ",|!" in line order, and the merchant code comes from the last "c="
    ''' field read. For example, lines "a=1|#!b=X|#!c=M" and "a=2|#!b=Y|#!c=M" give key "1,|!2",
    ''' data "X,|!Y" and merchant "M". Returns False when the file is missing or was not read within
    ''' the 2-second mutex wait.
    ''' </summary>
    Public Function LoadData(ByRef szKey As String, _
                                ByRef szData As String, _
                                ByRef szMerchantCode As String) As Boolean
        Dim szPath As String
        Dim szLines() As String
        Dim szVals() As String
        Dim bRet As Boolean = False
        szPath = GetMbUploadTrnFileName()
        If File.Exists(szPath) = False Then Return False

        Dim mtx As Mutex
        Dim bAcquired As Boolean

        mtx = Nothing
        bAcquired = False


        mtx = New System.Threading.Mutex(False, "mutexuploadrcptrn")
        Try
            bAcquired = mtx.WaitOne(2000)
            If bAcquired Then
                szLines = File.ReadAllLines(szPath)
                ' The file is deleted while the mutex is still held, so a concurrent SaveMbRcpTrn
                ' appends to a new file rather than to one being removed.
                ' Over 1000 lines, the first 1000 make this batch and the rest stay queued.
                If szLines.Length > 1000 Then
                    File.WriteAllLines(szPath, szLines.Skip(1000).ToArray())
                    ' Keeps indexes 0 to 999, which are the same 1000 lines that were not written
                    ' back.
                    ReDim Preserve szLines(999)
                Else
                    File.Delete(szPath)
                End If
            Else
            End If
        Catch ex As AbandonedMutexException
            ' The file is left unread in this case, so szLines stays Nothing and the function
            ' returns False.
            bAcquired = True
        Catch ex As Exception
        Finally
            If bAcquired Then mtx.ReleaseMutex()
            mtx.Close()
        End Try

        szKey = ""
        szData = ""
        If szLines Is Nothing Then Return False

        Dim szTmp As String
        Dim i As Integer
        Dim j As Integer

        For i = 0 To szLines.Length - 1
            szVals = szLines(i).Split(New String() {"|#!"}, StringSplitOptions.RemoveEmptyEntries)
            For j = 0 To szVals.Length - 1
                szTmp = szVals(j).Substring(2, szVals(j).Length - 2)

                If szVals(j).StartsWith("a=") Then
                    If szKey <> "" Then szKey = szKey & ",|!"
                    szKey = szKey & szTmp
                ElseIf szVals(j).StartsWith("b=") Then
                    If szData <> "" Then szData = szData & ",|!"
                    szData = szData & szTmp
                ElseIf szVals(j).StartsWith("c=") Then
                    szMerchantCode = szTmp
                End If
            Next
        Next

        bRet = True
        Return bRet
    End Function

End Class
