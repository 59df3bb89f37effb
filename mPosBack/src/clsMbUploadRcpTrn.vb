' Queues receipt-transaction records in a local text file and uploads them in batches to the
' member web service on a background worker. SaveMbRcpTrn appends one tagged line under a named
' mutex that any process opening the same name shares, then calls Run. Run starts a worker only
' when no instance is held and a queue or batch file exists. The worker takes up to 1000 queued
' lines through LoadData, writes them as a three-line batch file, and deletes that file only after
' the service replies "OK"; until then, each run resends the batch before loading anything new.
' _cMbUploadRcpTrn holds the running instance and is cleared when the worker finishes.
Imports System.IO

Public Class clsMbUploadRcpTrn
    Public WithEvents dgwr As System.ComponentModel.BackgroundWorker

    Public Sub New()

    End Sub

    ''' <summary>
    ''' On a POS machine the file sits under the temp folder, otherwise under the common application
    ''' data path, in an "mb" subfolder in both cases; the batch file below uses the same folder.
    ''' </summary>
    Private Shared Function GetMbUploadTrnFileName() As String
        If clsCommon.IsPos Then
            GetMbUploadTrnFileName = clsCommon.GetTmpFolder() & "\mb\mbuploadrcptrn.txt"
        Else
            GetMbUploadTrnFileName = Application.CommonAppDataPath & "\mb\mbuploadrcptrn.txt"
        End If
    End Function

    Private Shared Function GetTmpMbUploadTrnFileName() As String
        If clsCommon.IsPos Then
            GetTmpMbUploadTrnFileName = clsCommon.GetTmpFolder() & "\mb\tmpmbuploadrcptrn.txt"
        Else
            GetTmpMbUploadTrnFileName = Application.CommonAppDataPath & "\mb\tmpmbuploadrcptrn.txt"
        End If
    End Function

    ''' <summary>
    ''' Adds to lst the keys from the queue file and from the pending batch file. The queue is read
    ''' only if the mutex is obtained within 2 seconds, and any read error leaves the method at
    ''' once, so the batch file is then not read either. The batch file is read without the mutex.
    ''' </summary>
    Public Shared Sub GetAllUniqueKey(ByRef lst As Collections.Generic.IList(Of String))
        Dim aList() As String
        Dim aTrnStr() As String
        Dim szKey As String
        Dim szData As String
        Dim szTmpData As String
        Dim szFileName As String

        szTmpData = ""
        szKey = ""
        szData = ""

        szFileName = clsMbUploadRcpTrn.GetMbUploadTrnFileName()

        If System.IO.File.Exists(szFileName) = True Then

            Dim rwLock As Threading.Mutex = Nothing
            Dim bLocked As Boolean = False

            ' Every reader and writer of the queue file opens this same name, so their access is
            ' serialised. An AbandonedMutexException still hands ownership to the waiter, which is
            ' why it counts as locked.
            rwLock = New Threading.Mutex(False, "mutexuploadrcptrn")

            Try
                Try
                    bLocked = rwLock.WaitOne(2000)
                Catch aE As Threading.AbandonedMutexException
                    bLocked = True
                End Try
                If (bLocked) Then
                    aList = System.IO.File.ReadAllLines(szFileName)
                End If
            Catch ex As Exception
                Exit Sub
            Finally
                If bLocked Then
                    rwLock.ReleaseMutex()
                End If
                rwLock.Close()
            End Try


            szTmpData = ""
            szKey = ""

            ' At 1000 lines or more, no queue keys are collected at all.
            If aList IsNot Nothing AndAlso aList.Length < 1000 Then
                For Each szStr As String In aList
                    aTrnStr = szStr.Split(New String() {"|#!"}, StringSplitOptions.RemoveEmptyEntries)
                    For nIdx As Integer = 0 To aTrnStr.Length - 1
                        Dim szDtl As String

                        ' Drops the two-character tag such as "a=" to leave the value.
                        szDtl = aTrnStr(nIdx).Substring(2, aTrnStr(nIdx).Length - 2)

                        If (aTrnStr(nIdx).StartsWith("a=") = True) Then
                            lst.Add(szDtl)
                        End If
                    Next
                Next
            End If

        End If

        szFileName = clsMbUploadRcpTrn.GetTmpMbUploadTrnFileName()
        If System.IO.File.Exists(szFileName) = True Then
            aTrnStr = System.IO.File.ReadAllLines(szFileName)
            ' Index 1 is the key line of the batch file (merchant code, keys, data), and its keys
            ' are separated by ",|!".
            szTmpData = aTrnStr(1)
            aTrnStr = szTmpData.Split(New String() {",|!"}, StringSplitOptions.RemoveEmptyEntries)

            For nIdx As Integer = 0 To aTrnStr.Length - 1
                lst.Add(aTrnStr(nIdx))
            Next
        End If
    End Sub

    Public Shared Sub SaveMbRcpTrn(ByVal szMerchantCode As String, ByVal nUniqueKey As Integer, ByVal szData As String)
        Dim szFileData As String
        Dim szFileName As String

        ' One record per line, e.g. key 5, data "x", merchant "M1" gives "a=5|#!b=x|#!c=M1"
        ' followed by CRLF.
        szFileData = "a=" & nUniqueKey.ToString & "|#!b=" & szData & "|#!c=" & szMerchantCode & vbCrLf

        Dim rwLock As Threading.Mutex = Nothing
        Dim bLocked As Boolean = False

        rwLock = New Threading.Mutex(False, "mutexuploadrcptrn")

        Try
            Try
                ' No timeout here, unlike the 2-second waits of the readers, so a save waits for
                ' the lock instead of giving up.
                bLocked = rwLock.WaitOne()
            Catch aE As Threading.AbandonedMutexException
                bLocked = True
            End Try
            If (bLocked = True) Then
                szFileName = GetMbUploadTrnFileName()
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(szFileName))
                System.IO.File.AppendAllText(szFileName, szFileData)
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, and Run is still called afterwards.
            clsCommon.LogException(ex.ToString(), Nothing)
        Finally
            If bLocked Then
                rwLock.ReleaseMutex()
            End If
            rwLock.Close()
        End Try

        ' Called after the mutex is released, so the worker's LoadData can take it.
        clsMbUploadRcpTrn.Run()

    End Sub

    Private Shared _cMbUploadRcpTrn As clsMbUploadRcpTrn = Nothing

    Public Shared Sub Run()
        If _cMbUploadRcpTrn Is Nothing Then
            If System.IO.File.Exists(GetTmpMbUploadTrnFileName()) = True OrElse System.IO.File.Exists(GetMbUploadTrnFileName()) Then
                _cMbUploadRcpTrn = New clsMbUploadRcpTrn()
                _cMbUploadRcpTrn.RunAync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handlers are attached before RunWorkerAsync so that completion is always observed and the
    ''' instance cleared.
    ''' </summary>
    Private Sub RunAync()
        dgwr = New System.ComponentModel.BackgroundWorker
        AddHandler dgwr.DoWork, AddressOf dgwr_DoWork
        AddHandler dgwr.RunWorkerCompleted, AddressOf dgwr_RunWorkerCompleted
        dgwr.RunWorkerAsync()
    End Sub

    Private Sub dgwr_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim szRes As String
        Dim aStr() As String
        Dim szKey As String
        Dim szData As String
        Dim szMerchantCode As String
        Dim szFileData As String

        ' Without a connection the worker ends and the queue stays on disk; a later Run retries
        ' it.
        If (clsCommon.CheckForInternetConnection() = False) Then
            Exit Sub
        End If

        szKey = ""
        szData = ""
        szMerchantCode = ""

        ' An existing batch takes priority, so a failed upload is resent unchanged before new
        ' lines are loaded.
        If (System.IO.File.Exists(GetTmpMbUploadTrnFileName()) = True) Then
            aStr = System.IO.File.ReadAllLines(GetTmpMbUploadTrnFileName())
            ' The batch file holds three lines: merchant code, joined keys, joined data.
            szMerchantCode = aStr(0)
            szKey = aStr(1)
            szData = aStr(2)
        Else
            If (LoadData(szKey, szData, szMerchantCode) = False) Then
                Exit Sub
            Else
                szFileData = szMerchantCode & vbCrLf & szKey & vbCrLf & szData
                ' AppendAllText creates the file, and with no trailing newline ReadAllLines gives
                ' back exactly the three lines.
                System.IO.File.AppendAllText(GetTmpMbUploadTrnFileName(), szFileData)
            End If
        End If

        Dim objForm As MemberWebSvc.Service1 = New MemberWebSvc.Service1
        objForm.Url = mdConst.mdGetMemberWebSvcURL(objForm.Url)
        szRes = objForm.MMMchtTrnRcp("0.0.0.0", szMerchantCode, clsHWUniqueCode.GetHash(), szKey, szData)

        ' Only the exact reply "OK" removes the batch; any other reply is logged and the file
        ' stays for the next run. An exception from the call reaches RunWorkerCompleted through
        ' e.Error.
        If (szRes = "OK") Then
            System.IO.File.Delete(GetTmpMbUploadTrnFileName())
        Else
            clsCommon.LogException(szRes, Nothing)
        End If

    End Sub

    Private Sub dgwr_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error IsNot Nothing Then clsCommon.LogException(e.Error.Message, Nothing)
        ' Clearing the instance lets the next Run start a new worker.
        _cMbUploadRcpTrn = Nothing
    End Sub

    ''' <summary>
    ''' Under the mutex, takes the queued lines and empties the file, leaving lines past 1000
    ''' queued. It then joins every a= value into szKey and every b= value into szData with ",|!",
    ''' in file order. It returns False if the file is missing, the lock is not obtained within 2
    ''' seconds, or reading fails.
    ''' </summary>
    Public Function LoadData(ByRef szKey As String, ByRef szData As String, ByRef szMerchantCode As String) As Boolean
        Dim bLoad As Boolean = False
        Dim aList() As String
        Dim aTrnStr() As String
        Dim szFileName As String

        szFileName = clsMbUploadRcpTrn.GetMbUploadTrnFileName

        If Not System.IO.File.Exists(szFileName) Then
        Else
            Dim rwLock As Threading.Mutex = Nothing
            Dim bLocked As Boolean = False

            rwLock = New Threading.Mutex(False, "mutexuploadrcptrn")

            Try
                Try
                    bLocked = rwLock.WaitOne(2000)
                Catch aE As Threading.AbandonedMutexException
                    bLocked = True
                End Try
                If (bLocked = True) Then
                    aList = System.IO.File.ReadAllLines(szFileName)
                    ' Over 1000 lines, the first 1000 make this batch and the rest stay queued.
                    If aList.Length > 1000 Then
                        System.IO.File.WriteAllLines(szFileName, aList.Skip(1000).ToArray())
                        ReDim Preserve aList(999)
                    Else
                        ' The whole queue is taken, so lines saved after this start a new file.
                        System.IO.File.Delete(szFileName)
                    End If
                End If
            Catch ex As Exception
            Finally
                If bLocked Then
                    rwLock.ReleaseMutex()
                End If
                rwLock.Close()
            End Try


            szKey = ""
            szData = ""

            If aList Is Nothing Then
                Return bLoad
            End If

            ' E.g. "a=5|#!b=x|#!c=M1" and "a=7|#!b=y|#!c=M2" give key "5,|!7", data "x,|!y" and
            ' merchant "M2", because each c= value overwrites the previous one.
            For Each szStr As String In aList
                aTrnStr = szStr.Split(New String() {"|#!"}, StringSplitOptions.RemoveEmptyEntries)
                For nIdx As Integer = 0 To aTrnStr.Length - 1
                    Dim szDtl As String

                    szDtl = aTrnStr(nIdx).Substring(2, aTrnStr(nIdx).Length - 2)

                    If (aTrnStr(nIdx).StartsWith("a=") = True) Then
                        If szKey <> "" Then
                            szKey = szKey & ",|!"
                        End If
                        szKey = szKey & szDtl
                    ElseIf (aTrnStr(nIdx).StartsWith("b=") = True) Then
                        If szData <> "" Then
                            szData = szData & ",|!"
                        End If
                        szData = szData & szDtl
                    ElseIf (aTrnStr(nIdx).StartsWith("c=") = True) Then
                        szMerchantCode = szDtl
                    End If
                Next
            Next
            ' True once lines were read, even if none held a tagged field.
            bLoad = True
        End If

        LoadData = bLoad
    End Function

End Class
