' Drives a SecuGen fingerprint reader: opens the device, captures images into one of three
' 400-byte template slots, and matches templates. Run reads the capture quality from the registry,
' opens an auto-detected device, records its image size and asks it to post auto-on messages to
' the parent window. The parent forwards messages to WndProc, which starts a BackgroundWorker
' capture for a slot. On success the CallBackScan event calls the parent's CallBackScan_Run.
' _bBusy stays set for the whole capture and blocks new captures and EndRun.
Imports System.ComponentModel

Imports SecuGen.FDxSDKPro.Windows
Imports System.Drawing.Bitmap
Public Class clsFingerPnt
    Private m_FPM As SecuGen.FDxSDKPro.Windows.SGFingerPrintManager
    Private m_LedOn As Boolean

    Public m_ImageWidth As Integer
    Public m_ImageHeight As Integer

    Private m_DeviceType As Integer
    Public m_RegMin1(399) As Byte
    Public m_RegMin2(399) As Byte
    Public m_RegMin3(399) As Byte

    Public fp_image() As Byte

    ''' <summary>
    ''' Written by DoWork and read by the completion handler to decide whether to raise
    ''' CallBackScan.
    ''' </summary>
    Dim _bScanOK As Boolean
    Private _nScanSansitive As Integer
    Friend WithEvents bgwkScan As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Used late-bound: it must expose Handle and a CallBackScan_Run method taking the slot number
    ''' and a close flag.
    ''' </summary>
    Dim objParent As Object

    Private _bBusy As Boolean

    Public Function Run(ByVal fParent As Object) As Boolean
        ' The registry string, default "50", becomes the last argument of each GetImageEx call.
        _nScanSansitive = mdVal(mdRegistry.mdRegGetLocalMachineString("FinglePntSansitive", "50"))
        Try
            ' The numbered log entries 1 to 7 show how far setup got before a failure.
            Call clsCommon.LogException("clsFingerPnt Run: " & 1, Nothing)
            m_FPM = New SGFingerPrintManager
            If m_FPM Is Nothing Then
                Call clsCommon.LogException("clsFingerPnt Run: " & 2, Nothing)
                Return False
            End If
            Call clsCommon.LogException("clsFingerPnt Run: " & 3, Nothing)
            If Not InitBtn_Click() Then
                Call clsCommon.LogException("clsFingerPnt Run: " & 4, Nothing)
                Return False
            End If
            Call clsCommon.LogException("clsFingerPnt Run: " & 5, Nothing)

            objParent = fParent
            Call clsCommon.LogException("clsFingerPnt Run: " & 6, Nothing)
            ' The device posts its auto-on messages to this window handle; WndProc starts a
            ' capture for those with WParam 1.
            m_FPM.EnableAutoOnEvent(True, objParent.Handle.ToInt32)
            Call clsCommon.LogException("clsFingerPnt Run: " & 7, Nothing)
        Catch ex As Exception
            clsCommon.LogException("Error clsFingerPnt Run: " & ex.Message, Nothing)
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

    Public Sub EndRun()
        ' While a capture runs the call is ignored, so the device is not closed under the worker.
        If _bBusy Then Exit Sub
        If m_FPM IsNot Nothing Then
            Call clsCommon.LogException("FinglePrint - Start Close", Nothing)
            Dim nResult As Integer = m_FPM.CloseDevice()
            ' On a nonzero close result m_FPM is kept, so EndRun can be called again later.
            If nResult <> 0 Then
                Call clsCommon.LogException("FinglePrint - Closing Error: " & nResult, Nothing)
                Exit Sub
            End If
            Call clsCommon.LogException("FinglePrint - End Close", Nothing)
            m_FPM = Nothing
        End If
    End Sub

    Private Function InitBtn_Click() As Boolean
        Dim iError As Integer
        ' GetDeviceName must run before GetPortAddr, because it sets m_DeviceType to 0, which
        ' makes the port AUTO_DETECT.
        Dim devName As Integer = GetDeviceName()
        Dim portAddr As Integer = GetPortAddr()

        iError = m_FPM.Init(CType(devName, SGFPMDeviceName))
        If iError <> SGFPMError.ERROR_NONE Then Return False

        iError = m_FPM.OpenDevice(portAddr)
        If iError <> SGFPMError.ERROR_NONE Then Return False

        ' Init and OpenDevice must both return ERROR_NONE before device info is read; any other
        ' code returns False.
        Return GetBtn_Click()
    End Function

    Private Function GetBtn_Click() As Boolean
        'get device info
        Dim iError As Integer
        Dim fpInfo As New SGFPMDeviceInfoParam()
        iError = m_FPM.GetDeviceInfo(fpInfo)

        ' On success the reported width and height size fp_image for each later capture.
        If iError = SGFPMError.ERROR_NONE Then
            'set image width and height
            m_ImageWidth = fpInfo.ImageWidth
            m_ImageHeight = fpInfo.ImageHeight
            Return True
        Else
            Return False
        End If
    End Function

    Private Function GetPortAddr() As Integer
        Dim iPortAddr As Integer = 0

        If m_DeviceType = 0 Then
            iPortAddr = SGFPMPortAddr.AUTO_DETECT
        End If

        Return iPortAddr
    End Function

    Private Function GetDeviceName() As Integer
        Dim devName As Integer = SGFPMDeviceName.DEV_AUTO
        m_DeviceType = 0

        Return devName
    End Function

    Public Sub RunCapture(ByVal nNum As Integer)
        If _bBusy Then Exit Sub
        ' Set before the worker starts. It is cleared by the completion handler on failure, or
        ' after the parent callback on success.
        _bBusy = True
        bgwkScan.RunWorkerAsync(nNum)
    End Sub
    Public Event CallBackScan(ByVal nNum As Integer)
    Private Sub bgwkScan_CallBackScan(ByVal nNum As String) Handles Me.CallBackScan
        Dim bClose As Boolean = False
        objParent.CallBackScan_Run(nNum, bClose)
        ' Cleared before EndRun, which would otherwise return at once.
        _bBusy = False
        If bClose Then
            EndRun()
        End If
    End Sub

    Private Sub bgwkScan_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkScan.RunWorkerCompleted
        If _bScanOK Then
            ' When RunCapture was called from the UI thread, this and the parent callback run on
            ' that thread too.
            RaiseEvent CallBackScan(e.Result)
        Else
            _bBusy = False
        End If
    End Sub

    Private Sub bgwkScan_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkScan.DoWork
        _bScanOK = False

        ' Only slots 1, 2 and 3 capture. Any other value leaves _bScanOK False, so completion just
        ' clears _bBusy.
        If e.Argument = 1 Then
            If BtnCapture1_Click() Then _bScanOK = True
        ElseIf e.Argument = 2 Then
            If BtnCapture2_Click() Then _bScanOK = True
        ElseIf e.Argument = 3 Then
            If BtnCapture3_Click() Then _bScanOK = True
        End If
        ' The slot number is passed through so CallBackScan reports which slot was filled.
        e.Result = e.Argument
    End Sub

    Private Function BtnCapture1_Click() As Boolean
        Dim iError As Integer
        ' ReDim takes an upper bound, so the buffer holds width*height+1 bytes; for example, 260
        ' by 300 gives 78001.
        ReDim fp_image(m_ImageWidth * m_ImageHeight)

        Try
            While (True)
                ' Slot 1 waits up to 5000 ms per attempt and slots 2 and 3 up to 3000 ms. Result
                ' 54 loops for another attempt, and any other error returns False.
                iError = m_FPM.GetImageEx(fp_image, 5000, 0, _nScanSansitive)
                If iError = SGFPMError.ERROR_NONE Then
                    iError = m_FPM.CreateTemplate(fp_image, m_RegMin1)
                    If iError = 7 Then
                        MsgBox("DLL load fail", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                    If iError <> SGFPMError.ERROR_NONE Then
                        Return False
                    Else
                        Return True
                    End If
                ElseIf iError = 54 Then
                    '--- Continue
                Else
                    '--- Any other error code than above indicates an error occurs: return.
                    Return False
                End If
            End While
        Catch ex As Exception

        End Try
        ' Exceptions from the SDK are swallowed and end here as False.
        Return False
    End Function
    Private Function BtnCapture2_Click() As Boolean
        Dim iError As Integer
        ReDim fp_image(m_ImageWidth * m_ImageHeight)

        Try
            While (True)
                iError = m_FPM.GetImageEx(fp_image, 3000, 0, _nScanSansitive)
                If iError = SGFPMError.ERROR_NONE Then
                    iError = m_FPM.CreateTemplate(fp_image, m_RegMin2)
                    Return iError = SGFPMError.ERROR_NONE
                ElseIf iError = 54 Then
                    '--- Continue
                Else
                    '--- Any other error code than above indicates an error occurs: return.
                    Return False
                End If
            End While
        Catch ex As Exception

        End Try
        Return False
    End Function

    Private Function BtnCapture3_Click() As Boolean
        Dim iError As Integer
        ReDim fp_image(m_ImageWidth * m_ImageHeight)

        Try
            While (True)
                iError = m_FPM.GetImageEx(fp_image, 3000, 0, _nScanSansitive)
                If iError = SGFPMError.ERROR_NONE Then
                    iError = m_FPM.CreateTemplate(fp_image, m_RegMin3)
                    Return iError = SGFPMError.ERROR_NONE
                ElseIf iError = 54 Then
                    '--- Continue
                Else
                    '--- Any other error code than above indicates an error occurs: return.
                    Return False
                End If
            End While
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function BtnRegister_Click() As Int32
        Dim iError As Integer
        Dim score As Integer
        Dim matched As Boolean
        Dim secugenLevel As Integer = SGFPMSecurityLevel.NORMAL

        ' Compares slots 1 and 2 at NORMAL security. The matched flag is ignored; the score is
        ' returned only when MatchTemplate succeeds, else -1.
        iError = m_FPM.MatchTemplate(m_RegMin1, m_RegMin2, CType(secugenLevel, SGFPMSecurityLevel), matched)
        m_FPM.GetMatchingScore(m_RegMin1, m_RegMin2, score)
        If iError = SGFPMError.ERROR_NONE Then
            Return score
        End If
        Return -1
    End Function

    Public Function Verify(ByVal RegMin1 As Byte(), ByVal RegMin2 As Byte()) As Boolean
        Dim iError As Integer
        Dim matched As Boolean
        Dim secugenLevel As Integer = SGFPMSecurityLevel.NORMAL

        ' True only when the call succeeds and reports a match.
        iError = m_FPM.MatchTemplate(RegMin1, RegMin2, CType(secugenLevel, SGFPMSecurityLevel), matched)
        If iError = SGFPMError.ERROR_NONE Then
            If matched Then
                Return True
            End If
        End If

        Return False

    End Function

    Public Sub WndProc(ByRef msg As Message, ByVal nNum As Integer)
        ' Only this message id with WParam 1 starts a capture of slot nNum; other messages and
        ' WParam values do nothing.
        If (msg.Msg = &H8100) Then
            If (msg.WParam.ToInt32 = 1) Then
                RunCapture(nNum)
            ElseIf (msg.WParam.ToInt32 = 0) Then
            End If
        End If

    End Sub
End Class
