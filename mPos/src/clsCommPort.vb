Imports System.IO.Ports

Public Class clsCommPort
    Private Delegate Sub CallBack_ScaleWeight(ByVal data As String, szPrevData As String)
    Private Delegate Sub CallBack_Scanner(ByVal data As String, szPrevData As String)

    Enum enumPortType
        Non = 0
        TypeScaler = 1
        TypeScanner = 2
    End Enum


    Private _serialPort As SerialPort = Nothing
    Private _szPrevData As String = String.Empty

    Public _fParent As Form
    Public _PortType As enumPortType = enumPortType.Non
    Public _bWeightUp As Boolean = False
    Public _bNeedLog As Boolean = False

    Public Sub OpenPort(fParent As Form, PortType As enumPortType)
        _PortType = PortType
        _fParent = fParent
        If _PortType = enumPortType.TypeScaler Then
            GetWeight()
        ElseIf _PortType = enumPortType.TypeScanner Then
            OpenPortScanner()
        End If
    End Sub

    Private Sub OpenPortScanner()
        Try
            Dim szPortName As String = String.Empty
            szPortName = "4"

            Dim strPrinterPort As String = "COM" & szPortName
            strPrinterPort = mdRegistry.mdRegGetLocalMachineString("ScannerPort", "")
            If strPrinterPort = "" Then Return

            Dim delimPort() As String = strPrinterPort.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            Dim bDetail As Boolean = False
            If delimPort.Length = 2 Then
                strPrinterPort = delimPort(1)
            End If

            _serialPort = New SerialPort(strPrinterPort, 9600, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            _serialPort.Handshake = System.IO.Ports.Handshake.None

            AddHandler _serialPort.DataReceived, AddressOf sp_ScannerDataReceived

            If Not (_serialPort Is Nothing) Then
                _serialPort.Open()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub OpenPortScaler_M303()
        Try
            Dim szPortName As String = String.Empty
            szPortName = "2"

            Dim strPrinterPort As String = "COM" & szPortName
            strPrinterPort = mdRegistry.mdRegGetLocalMachineString("ScalerPort", "")
            If strPrinterPort = "" Then Return

            _serialPort = New SerialPort(strPrinterPort, 9600, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            _serialPort.Handshake = System.IO.Ports.Handshake.None
            'added to trigger data received event
            _serialPort.ReceivedBytesThreshold = 18
            AddHandler _serialPort.DataReceived, AddressOf sp_DataReceived_M303

            If _serialPort IsNot Nothing Then
                _serialPort.Open()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub OpenPortScaler_CAS()
        Try
            Dim szPortName As String = String.Empty
            szPortName = "2"

            Dim strPrinterPort As String = "COM" & szPortName
            strPrinterPort = mdRegistry.mdRegGetLocalMachineString("ScalerPort", "")
            If strPrinterPort = "" Then Return

            _serialPort = New SerialPort(strPrinterPort, 9600, IO.Ports.Parity.Even, 7, IO.Ports.StopBits.One)
            _serialPort.Handshake = System.IO.Ports.Handshake.None
            AddHandler _serialPort.DataReceived, AddressOf sp_DataReceived_CAS

            If _serialPort IsNot Nothing Then
                _serialPort.Open()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    Public Sub PortClose()
        If Not (_serialPort Is Nothing) Then
            If _serialPort.IsOpen Then
                _serialPort.Close()
                _serialPort.Dispose()
                _serialPort = Nothing
            End If
        End If
    End Sub

    Private Sub GetWeight()
        Try
            Dim szScalerModel = mdRegistry.mdRegGetLocalMachineString("ScalerModel", "")
            If szScalerModel = "M303" Then
                If _serialPort Is Nothing Then OpenPortScaler_M303()
                If _serialPort IsNot Nothing Then
                    If Not _serialPort.IsOpen Then
                        _serialPort.Open()
                    End If
                End If
            Else
                If _serialPort Is Nothing Then OpenPortScaler_CAS()
                If _serialPort IsNot Nothing Then
                    If Not _serialPort.IsOpen Then
                        _serialPort.Open()
                    End If
                    If _serialPort.IsOpen Then
                        _serialPort.Write("W")
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    Private Sub sp_ScannerDataReceived(sender As Object, e As SerialDataReceivedEventArgs)
        Try
            Dim SerialPort As SerialPort = CType(sender, SerialPort)
            Dim data As String = SerialPort.ReadExisting()
            Dim CallBack As New CallBack_Scanner(AddressOf CObj(_fParent).CallBack_Scanner)
            CallBack.Invoke(data, "")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private _szBuf As String
    Private _nCnt As Integer = 0

    Private Sub sp_DataReceived_M303(sender As Object, e As SerialDataReceivedEventArgs)
        If _fParent Is Nothing Then Exit Sub
        Try
            Dim szWeight As String
            Dim SerialPort As SerialPort = CType(sender, SerialPort)

            szWeight = SerialPort.ReadExisting()
            _szBuf += szWeight
            szWeight = subDoString_Scaler(_szBuf)
            szWeight = subDoString_ScalerGetWeightScaler(szWeight)

            If _szPrevData = szWeight Then Exit Sub
            If _szPrevData = "" Then _szPrevData = szWeight

            Dim CallBack_ScaleWeight As New CallBack_ScaleWeight(AddressOf CObj(_fParent).CallBack_ScaleWeight)
            If szWeight = "" Then szWeight = _szPrevData
            CallBack_ScaleWeight.Invoke(szWeight, _szPrevData)

            _szPrevData = szWeight
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Function subDoString_ScalerGetWeightScaler(szRef As String) As String
        Dim szCurWeight As String = ""
        If szRef.Length >= 8 AndAlso szRef.EndsWith("030") Then
            Dim szBuf As String = szRef.Substring(szRef.Length - 8, 8)
            If szBuf.Contains("+") Then Return ""
            If szBuf.Contains("B") Then Return ""

            szCurWeight = szBuf.Substring(0, 3)
        ElseIf szRef.Length >= 7 AndAlso szRef.EndsWith("004") Then
            Dim szBuf As String = szRef.Substring(szRef.Length - 7, 7)
            If szBuf.Contains("+") Then Return ""
            If szBuf.Contains("B") Then Return ""

            szCurWeight = szBuf.Substring(0, 2)
            szCurWeight = mPos.mdUtil.mdVal(szCurWeight).ToString

        ElseIf szRef.Length >= 9 AndAlso szRef.EndsWith("200") Then
            Dim szBuf As String = szRef.Substring(szRef.Length - 9, 9)
            If szBuf.Contains("+") Then Return ""
            If szBuf.Contains("B") Then Return ""

            szCurWeight = szBuf.Substring(0, 4)
        Else
            szCurWeight = ""
        End If

        Return szCurWeight
    End Function

    Private Function subDoString_Scaler(ByRef szRef As String) As String
        Dim szDelim As String = New String(" g ")
        Dim delimDot() As String = szRef.Split(New String() {szDelim}, StringSplitOptions.RemoveEmptyEntries)
        If delimDot.Length = 1 Then Return ""
        szRef = delimDot(delimDot.Length - 1)
        Return delimDot(delimDot.Length - 2)
    End Function

    Private Sub sp_DataReceived_CAS(sender As Object, e As SerialDataReceivedEventArgs)
        If _fParent Is Nothing Then Exit Sub
        Try
            Dim szWeightFromScale As String
            Dim szWeight As String
            Dim SerialPort As SerialPort = CType(sender, SerialPort)
            ' A frame read only in part (STX without "?" or its five weight characters) is kept in
            ' _szBuf and read on with the next data.
            szWeightFromScale = _szBuf & SerialPort.ReadExisting()
            _szBuf = ""
            If szWeightFromScale.Length < 6 AndAlso szWeightFromScale.IndexOf(Chr(2)) = 0 AndAlso szWeightFromScale.IndexOf("?"c) <> 1 Then _szBuf = szWeightFromScale : Exit Sub
            If _szPrevData = szWeightFromScale Then Exit Sub
            If _szPrevData = "" Then _szPrevData = szWeightFromScale

            Dim CallBack_ScaleWeight As New CallBack_ScaleWeight(AddressOf CObj(_fParent).CallBack_ScaleWeight)

            If Asc(_szPrevData(0)) = 2 AndAlso Asc(szWeightFromScale(0)) = 2 Then
                Dim nCurrentWeight As Integer
                Dim nPrevWeight As Integer

                If Asc(szWeightFromScale(1)) = Asc("?") Then nCurrentWeight = 0 Else nCurrentWeight = CInt(mPos.mdUtil.mdVal(szWeightFromScale.Substring(1, 5)))
                If Asc(_szPrevData(1)) = Asc("?") Then nPrevWeight = 0 Else nPrevWeight = CInt(mPos.mdUtil.mdVal(_szPrevData.Substring(1, 5)))

                If nCurrentWeight < nPrevWeight Then
                    If _bWeightUp AndAlso _bNeedLog Then
                        clsDBExec.DoDBLog(mdConst.enumDBLog.LogWeightButNoOrder, nPrevWeight.ToString & "g", 0D)
                    End If
                    _bWeightUp = False
                    _bNeedLog = True
                Else
                    _bWeightUp = True
                End If
            End If

            If Asc(szWeightFromScale(0)) = 2 Then
                If Asc(szWeightFromScale(1)) = Asc("?") Then
                    szWeight = "0"
                Else
                    Dim szBuf As String = szWeightFromScale.Substring(1, 5)
                    szWeight = mPos.mdUtil.mdVal(szBuf)
                End If
            Else
                szWeight = "Error"
            End If

            CallBack_ScaleWeight.Invoke(szWeight, _szPrevData)
            _szPrevData = szWeightFromScale

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
