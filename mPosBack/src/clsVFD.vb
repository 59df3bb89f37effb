' Drives a serial display from a background worker: callers set two message lines, and the worker
' opens the port named by the VFDport registry value, sends the lines whenever their combined text
' changes, and reopens the port after failures. HoldMsg freezes the lines for a timer period by
' making the setters ignore new values and letting the worker idle.
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.ComponentModel.BackgroundWorker

Public Class clsVFD
    Private WithEvents bgwkRun As New BackgroundWorker
    Private WithEvents tmHoldVFD As New Timer

    Dim _serialPort As SerialPort = Nothing

    Public _szMsg1 As String = String.Empty
    Public _szMsg2 As String = String.Empty
    Public _bExit As Boolean = False

    Public _bHoldVFD As Boolean = False

    Public Sub HoldMsg(ByVal nSecond As Integer)
        ' The argument is used directly as the Timer interval, which is in milliseconds.
        tmHoldVFD.Interval = nSecond
        tmHoldVFD.Start()

        _bHoldVFD = True
    End Sub

    Public Sub Run()
        bgwkRun.RunWorkerAsync()
    End Sub

    Public Sub StopExit()
        _bExit = True
        ' Polls up to 11 times at 200 ms, about 2.2 seconds, then closes the port whether or not
        ' the worker has finished.
        For i As Integer = 0 To 10
            If bgwkRun.IsBusy <> True Then
                Exit For
            End If

            Threading.Thread.Sleep(200)
        Next

        PortClose()
    End Sub

    Public Property MsgLine1 As String
        Get
            Return _szMsg1
        End Get
        Set(ByVal value As String)
            If _bHoldVFD = True Then
                Exit Property
            End If

            _szMsg1 = value

        End Set
    End Property

    Public Property MsgLine2 As String
        Get
            Return _szMsg2
        End Get
        Set(ByVal value As String)
            If _bHoldVFD = True Then
                Exit Property
            End If

            _szMsg2 = value

        End Set
    End Property

    Private Sub tmHoldVFD_Tick(sender As Object, e As EventArgs) Handles tmHoldVFD.Tick
        tmHoldVFD.Stop()
        _bHoldVFD = False
    End Sub


    Private Sub bgwkRun_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwkRun.DoWork
        OpenPortVFD()

        Dim szTmp As String
        ' Seeded with a fixed string so the first comparison normally differs and the initial text
        ' is sent.
        szTmp = "3fsdserw"

        Dim bPreHoldVFD As Boolean
        bPreHoldVFD = False

        Do
            If (_bExit = True) Then
                Exit Do
            End If

            ' Captured at the top of each pass, so the text current when a hold begins is written
            ' at least once before the worker idles in the wait loop below.
            bPreHoldVFD = _bHoldVFD

            If _serialPort IsNot Nothing AndAlso _serialPort.IsOpen Then
                Dim szCurr, szNewCurr As String
                szCurr = _szMsg1 & vbCrLf & _szMsg2
                If (szTmp <> szCurr) Then
                    szTmp = szCurr
                    ' Chr(12) is a form-feed character placed ahead of the two CRLF-separated
                    ' lines.
                    szNewCurr = Chr(12) & szCurr
                    Try
                        _serialPort.Write(szNewCurr)
                    Catch ex As Exception
                        ' Clearing the last-sent text forces a resend once the port is reopened on
                        ' a later pass.
                        szTmp = String.Empty
                        PortClose()
                    End Try
                End If
            Else
                If _bExit = True Then
                    Exit Do
                End If

                OpenPortVFD()

            End If

            If _bExit = True Then
                Exit Do
            End If

            Threading.Thread.Sleep(200)

            If _bExit = True Then
                Exit Do
            End If

            ' Waits only if the hold was already set at the top of this pass; the Tick clearing
            ' the flag, or the exit flag, ends the wait.
            While (_bHoldVFD = True And bPreHoldVFD = True)
                Threading.Thread.Sleep(200)

                If _bExit = True Then
                    Exit While
                End If

            End While


        Loop

        PortClose()

    End Sub

    Private Sub OpenPortVFD()
        Try
            Dim szPort As String
            szPort = mdRegistry.mdRegGetLocalMachineString("VFDport", "")

            If _serialPort IsNot Nothing Then
                _serialPort.Dispose()
                _serialPort = Nothing
            End If

            ' Fixed at 9600 baud, 8 data bits, no parity, one stop bit; exceptions from a bad port
            ' name or Open are swallowed, and the worker retries every 200 ms.
            _serialPort = New SerialPort(szPort, 9600, Parity.None, 8, StopBits.One)

            _serialPort.Handshake = System.IO.Ports.Handshake.None

            If _serialPort IsNot Nothing Then
                _serialPort.Open()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub PortClose()
        Try
            ' Only an open port is closed and released; a created but unopened port stays until
            ' OpenPortVFD disposes it.
            If _serialPort IsNot Nothing AndAlso _serialPort.IsOpen Then
                _serialPort.Close()
                _serialPort.Dispose()
                _serialPort = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
