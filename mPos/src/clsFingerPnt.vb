' Drives a SecuGen fingerprint reader. Run initialises and opens the device, reads the image size,
' and enables auto-on events to the parent window. WndProc turns a finger-down message into
' RunCapture, which scans on a background worker into one of three template buffers chosen by
' nNum. On success the completion handler raises CallBackScan, whose handler calls the parent's
' CallBackScan_Run and may close the device and call RunExit. _bBusy is shared by these steps: it
' blocks new captures and EndRun while a scan or its callback is pending. BtnRegister_Click and
' Verify compare templates.
Imports SecuGen.FDxSDKPro.Windows

Public Class clsFingerPnt
    Private m_FPM As SecuGen.FDxSDKPro.Windows.SGFingerPrintManager
    Private m_LedOn As Boolean

    Public m_ImageWidth As Integer
    Public m_ImageHeight As Integer
    Private m_DeviceType As Integer

    ''' <summary>
    ''' Template buffers of 400 bytes, filled by CreateTemplate from captures 1, 2 and 3;
    ''' BtnRegister_Click compares the first two.
    ''' </summary>
    Public m_RegMin1(399) As Byte
    Public m_RegMin2(399) As Byte
    Public m_RegMin3(399) As Byte

    ''' <summary>
    ''' Reallocated by each capture to width*height+1 bytes, since ReDim takes an upper bound; for
    ''' example, 260x300 gives 78,001 bytes.
    ''' </summary>
    Public fp_image() As Byte

    Private _bScanOK As Boolean
    Private _nScanSansitive As Integer

    Public Event CallBackScan(ByVal nNum As Integer)

    Friend WithEvents bgwkScan As New System.ComponentModel.BackgroundWorker

    Private objParent As Object

    Public Function Run(ByVal fParent As Object) As Boolean
        ' Read from the registry with a default of 50 and passed as the last argument of every
        ' GetImageEx call.
        _nScanSansitive = mdVal(mdRegGetLocalMachineString("FinglePntSansitive", "50"))

        Try
            m_FPM = New SecuGen.FDxSDKPro.Windows.SGFingerPrintManager
            If m_FPM Is Nothing Then
                Run = False : Exit Function
            End If

            If (InitBtn_Click() = False) Then
                Run = False : Exit Function
            End If
            objParent = fParent
            ' Auto-on events go to the parent's window handle, so the parent must forward them to
            ' WndProc. objParent is late-bound and must also expose CallBackScan_Run and RunExit.
            m_FPM.EnableAutoOnEvent(True, objParent.Handle.ToInt32)
        Catch ex As Exception
            clsCommon.LogException("Error clsFingerPnt Run: " & ex.Message, Nothing)
            MsgBox("Error clsFingerPnt Run: " & ex.Message)
            Run = False : Exit Function
        End Try

        Run = True
    End Function

    Public Function EndRun() As Boolean
        Dim [error] As Integer

        ' Refused while a scan or its callback is pending; the caller gets False and the device
        ' stays open.
        If _bBusy Then
            EndRun = False : Exit Function
        End If

        If m_FPM Is Nothing Then
        Else
            ' The manager is dropped whatever CloseDevice returns, so the device can only be used
            ' again after a new Run.
            [error] = m_FPM.CloseDevice()
            If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                m_FPM = Nothing
            Else
                m_FPM = Nothing
            End If
        End If
        EndRun = True
    End Function

    Private Function InitBtn_Click() As Boolean
        Dim [error] As Integer
        Dim devname As Integer
        Dim portAddr As Integer

        ' GetDeviceName must run first: it sets m_DeviceType to 0, which makes GetPortAddr return
        ' USB auto-detect.
        devname = GetDeviceName()
        portAddr = GetPortAddr()

        [error] = m_FPM.Init(devname)

        If ([error] <> SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
            Return False
        End If

        Dim nCnt As Integer
        ' Up to three open attempts, where a device reported as already open is closed and
        ' retried. If all three hit that case, the error stays ALREADY_OPEN and the check after
        ' the loop returns False.
        For nCnt = 0 To 2
            [error] = m_FPM.OpenDevice(portAddr)
            If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_DEV_ALREADY_OPEN) Then
                [error] = m_FPM.CloseDevice()
                If ([error] <> SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                    Return False
                End If
                ' Restores the open error after a successful close, so the check after the loop
                ' cannot pass without an actual open.
                [error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_DEV_ALREADY_OPEN
            ElseIf ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                Exit For
            Else
                clsCommon.LogException("FinglePrint - Opened error: " & [error], Nothing)
                Return False
            End If
        Next

        If ([error] <> SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
            Return False
        End If

        ' Initialisation succeeds only if the device info can be read, and with it the image size
        ' that the captures use.
        Return (GetBtn_Click())
    End Function

    Private Function GetBtn_Click() As Boolean
        Dim [error] As Integer
        Dim info As New SecuGen.FDxSDKPro.Windows.SGFPMDeviceInfoParam
        [error] = m_FPM.GetDeviceInfo(info)
        If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
            m_ImageWidth = info.ImageWidth
            m_ImageHeight = info.ImageHeight
            Return True
        End If

        Return False
    End Function


    Private Function GetPortAddr() As Integer
        GetPortAddr = 0
        If m_DeviceType = 0 Then
            GetPortAddr = SecuGen.FDxSDKPro.Windows.SGFPMPortAddr.USB_AUTO_DETECT
        End If
    End Function

    Private Function GetDeviceName() As Integer
        GetDeviceName = SecuGen.FDxSDKPro.Windows.SGFPMDeviceName.DEV_AUTO
        m_DeviceType = 0
    End Function


    Private _bBusy As Boolean

    Public Sub RunCapture(ByVal nNum As Integer)
        If _bBusy Then
            Exit Sub
        End If

        ' Set before the worker starts, so finger-down events during a scan are dropped by the
        ' check above.
        _bBusy = True
        bgwkScan.RunWorkerAsync(nNum)
    End Sub

    ''' <summary>
    ''' _bBusy is cleared only after the parent callback returns, but before EndRun, which would
    ''' otherwise refuse to close. If bEndRun comes back True, the device is closed and the parent
    ''' is told to exit.
    ''' </summary>
    Private Sub bgwkScan_CallBackScan(ByVal nNum As String) Handles Me.CallBackScan
        Dim bEndRun As Boolean = False
        objParent.CallBackScan_Run(nNum, bEndRun)
        _bBusy = False

        If bEndRun Then
            EndRun()
            objParent.RunExit()
        End If
    End Sub

    Private Sub bgwkScan_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkScan.RunWorkerCompleted
        ' A failed scan only clears _bBusy; the parent gets no callback.
        If _bScanOK Then
            RaiseEvent CallBackScan(e.Result)
        Else
            _bBusy = False
        End If
    End Sub

    Private Sub bgwkScan_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkScan.DoWork
        _bScanOK = False

        ' Only 1, 2 and 3 pick a template buffer; any other value leaves _bScanOK False. The
        ' argument is echoed as the result so the completion handler can pass the slot on.
        If e.Argument = 1 Then
            If BtnCapture1_Click() Then
                _bScanOK = True
            End If
        ElseIf e.Argument = 2 Then
            If BtnCapture2_Click() Then
                _bScanOK = True
            End If
        ElseIf e.Argument = 3 Then
            If BtnCapture3_Click() Then
                _bScanOK = True
            End If
        End If

        e.Result = e.Argument
    End Sub

    Private Function BtnCapture1_Click() As Boolean
        ReDim fp_image(m_ImageWidth * m_ImageHeight)
        Try
            Dim [error] As Integer
            ' Waits for a finger with a timeout argument of 3000; a timeout and any other error
            ' both end in False.
            [error] = m_FPM.GetImageEx(fp_image, 3000, 0, _nScanSansitive)

            If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                [error] = m_FPM.CreateTemplate(fp_image, m_RegMin1)
                ' Only this capture reports an algorithm DLL load failure to the user; captures 2
                ' and 3 just return False.
                If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_DLLLOAD_FAILED_ALGO) Then
                    MsgBox("DLL load fail", MsgBoxStyle.Exclamation)
                    Return False
                ElseIf ([error] <> SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                    Return False
                Else
                    Return True
                End If
            ElseIf ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_TIME_OUT) Then
                Return False
            Else
                Return False
            End If
        Catch ex As Exception
            ' The exception is logged, then the method falls through to False.
            clsCommon.LogException("BtnCapture1_Click Error : ", ex)
        End Try

        Return False
    End Function

    Private Function BtnCapture2_Click() As Boolean
        ReDim fp_image(m_ImageWidth * m_ImageHeight)

        Try
            Dim [error] As Integer
            [error] = m_FPM.GetImageEx(fp_image, 3000, 0, _nScanSansitive)

            If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                [error] = m_FPM.CreateTemplate(fp_image, m_RegMin2)
                Return ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE)
            ElseIf ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_TIME_OUT) Then
                Return False
            Else
                Return False
            End If
        Catch ex As Exception
            clsCommon.LogException("BtnCapture2_Click Error : ", ex)
        End Try

        Return False
    End Function

    Private Function BtnCapture3_Click() As Boolean
        ReDim fp_image(m_ImageWidth * m_ImageHeight)

        Try
            Dim [error] As Integer
            [error] = m_FPM.GetImageEx(fp_image, 3000, 0, _nScanSansitive)

            If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
                [error] = m_FPM.CreateTemplate(fp_image, m_RegMin3)
                Return ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE)
            ElseIf ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_TIME_OUT) Then
                Return False
            Else
                Return False
            End If
        Catch ex As Exception
            clsCommon.LogException("BtnCapture3_Click Error : ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the matching score of templates 1 and 2 at NORMAL security, or -1 when MatchTemplate
    ''' fails; the caller judges the score.
    ''' </summary>
    Public Function BtnRegister_Click() As Integer
        Dim [error] As Integer
        Dim matched As Boolean
        Dim score As Integer
        Dim secuLevel As SecuGen.FDxSDKPro.Windows.SGFPMSecurityLevel

        secuLevel = SecuGen.FDxSDKPro.Windows.SGFPMSecurityLevel.NORMAL

        [error] = m_FPM.MatchTemplate(m_RegMin1, m_RegMin2, secuLevel, matched)

        m_FPM.GetMatchingScore(m_RegMin1, m_RegMin2, score)

        If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
            Return score
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' True only when the SDK compares without error and reports a match at NORMAL security; any
    ''' error gives False.
    ''' </summary>
    Public Function Verify(ByVal RegMin1() As Byte, ByVal RegMin2() As Byte) As Boolean
        Dim [error] As Integer
        Dim matched As Boolean
        Dim secuLevel As SecuGen.FDxSDKPro.Windows.SGFPMSecurityLevel
        secuLevel = SecuGen.FDxSDKPro.Windows.SGFPMSecurityLevel.NORMAL

        [error] = m_FPM.MatchTemplate(RegMin1, RegMin2, secuLevel, matched)

        If ([error] = SecuGen.FDxSDKPro.Windows.SGFPMError.ERROR_NONE) Then
            If (matched) Then
                Verify = True : Exit Function
            Else
                Verify = False : Exit Function
            End If
        End If
        Verify = False
    End Function

    Public Sub WndProc(ByRef msg As System.Windows.Forms.Message, ByVal nNum As Integer)
        Const uFingerDown As Integer = &H8100

        ' This function gets called on finger up or down event.
        ' wParam is 1 when a finger is placed on the sensor.
        If (msg.Msg = uFingerDown) Then
            ' The slot nNum is captured unless a scan is already running, in which case RunCapture
            ' ignores the event.
            If (msg.WParam.ToInt32() = 1) Then
                RunCapture(nNum)
            ElseIf (msg.WParam.ToInt32() = 0) Then
            End If
        End If   ' End (msg.Msg = uFingerDown)
    End Sub
End Class
