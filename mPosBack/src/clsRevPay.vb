' Drives a payment terminal over a serial line. The constructor opens the port and hooks its
' receive and error events. Ping, SalesRequest, VoidRequest and CancelRequest each build a frame
' through Request and write it. Request hex-encodes a text header and any fields, prefixes STX and
' a length, and appends ETX and an XOR checksum. Replies arrive separately through DataReceived,
' which hex-encodes the raw bytes and hands them to the parent form, and ProcessData can then
' split such a hex string into a code and a value. Nothing here matches a reply to the request
' that caused it.
Imports System.Text
Imports System.IO.Ports

Public Class clsRevPay : Implements IDisposable

    ''' <summary>
    ''' Receives every reply through its late-bound CallBack_DataReceived method, and is disposed
    ''' together with this object.
    ''' </summary>
    Public _fParent As Form
    Private _serialPort As SerialPort = Nothing
    Private _szComPort As String = ""
    ''' <summary>
    ''' Disposes the form given to the constructor as well, so the caller hands ownership of it
    ''' here. The port is closed before it is disposed, and both fields are cleared so a second call
    ''' does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _fParent IsNot Nothing Then
            _fParent.Dispose()
            _fParent = Nothing
        End If

        If _serialPort IsNot Nothing Then
            If _serialPort.IsOpen Then
                _serialPort.Close()
            End If
            _serialPort.Dispose()
            _serialPort = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Handlers are attached before Open so that early bytes still raise DataReceived. An empty
    ''' port name, or a port that can't be opened, is logged and rethrown to the caller.
    ''' </summary>
    Public Sub New(ByVal fParent As Form, ByVal COMPORT As String)
        _fParent = fParent
        _szComPort = COMPORT
        Try

            If COMPORT = "" Then
                Throw New Exception("Comm Port Cannot Empty")
            End If

            ' The terminal must use the same settings: 9600 baud, no parity, 8 data bits, one stop
            ' bit, with no flow control.
            _serialPort = New SerialPort(COMPORT, 9600, Parity.None, 8, StopBits.One)
            _serialPort.Handshake = Handshake.None

            AddHandler _serialPort.DataReceived, AddressOf DataReceived
            AddHandler _serialPort.ErrorReceived, AddressOf ErrorReceived

            _serialPort.Open()

        Catch ex As Exception
            clsCommon.LogException("clsRevPay.OpenPort.Error : ", ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' This is the signature the parent form's callback must match: one hex string per receive
    ''' event.
    ''' </summary>
    Private Delegate Sub CallBack_DataReceived(ByVal data As String)

    ''' <summary>
    ''' Reads only the bytes buffered at that moment. One reply can therefore arrive over several
    ''' calls, or several replies in one, and the form gets these pieces as they come.
    ''' </summary>
    Private Sub DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        Try

            Dim nBytes As Integer = _serialPort.BytesToRead

            ' When nBytes is 0, this declares an empty array and an empty string is forwarded.
            Dim serialBytesBuffer(nBytes - 1) As Byte
            _serialPort.Read(serialBytesBuffer, 0, nBytes)

            Dim hexString = BytesToHex(serialBytesBuffer)
            clsCommon.LogException("CallBack_DataReceived : " & hexString, Nothing)

            ' The method is looked up on the form by name at run time. A form without a public
            ' CallBack_DataReceived(String) makes this throw, and the error is only logged here.
            ' The call runs on the serial port's event thread, so the form must marshal any UI
            ' work itself.
            Dim rr As CallBack_DataReceived = AddressOf CObj(_fParent).CallBack_DataReceived
            rr.Invoke(hexString)

        Catch ex As Exception
            clsCommon.LogException("clsRevPay.CallBack_DataReceived : ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the error type name, such as Frame or RXOver, is logged, and the form is not notified.
    ''' </summary>
    Private Sub ErrorReceived(ByVal sender As Object, ByVal e As SerialErrorReceivedEventArgs)
        Try

            Dim serialPort = CType(sender, SerialPort)

            Dim error_message = e.EventType.ToString()
            clsCommon.LogException("CallBack_ErrorReceived : " & error_message, Nothing)

        Catch ex As Exception
            clsCommon.LogException("clsRevPay.CallBack_ErrorReceived : ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a header-only frame with code 94, since Request adds no fields for this code. Any
    ''' answer comes back through DataReceived.
    ''' </summary>
    Public Sub Ping()
        Try
            If _serialPort.IsOpen = True Then

                ' Nothing converts to 0 for the Decimal Amount parameter, which this code does not
                ' use.
                Dim TransactionResponse As String = Request("60", "0000", "0000", "1", "0", TransCode.Ping, "00", "0", Nothing, "")
                Dim RequestByte() As Byte = HexToBytes(TransactionResponse)

                _serialPort.Write(RequestByte, 0, RequestByte.Length)

            Else
                Throw New System.Exception("Port is close")
            End If
        Catch ex As Exception
            clsCommon.LogException("clsRevPay.Ping : ", ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Request adds amount and ID fields only for Sale and QRPayment. Any other code passed here
    ''' yields a header-only frame.
    ''' </summary>
    Public Sub SalesRequest(TransactionCode As TransCode, Amount As Decimal, UniqueID As String)
        Try

            If _serialPort.IsOpen = True Then


                Dim TransactionResponse As String = Request("60", "0000", "0000", "1", "0", TransactionCode, "00", "0", Amount, UniqueID)
                Dim RequestByte() As Byte = HexToBytes(TransactionResponse)

                _serialPort.Write(RequestByte, 0, RequestByte.Length)

            Else
                Throw New System.Exception("Port is close")
            End If
        Catch ex As Exception
            clsCommon.LogException("clsRevPay.SalesRequest : ", ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' InvNo is encoded into field 65 exactly as given, with no padding.
    ''' </summary>
    Public Sub VoidRequest(InvNo As String)

        Try
            If _serialPort.IsOpen = True Then


                Dim TransactionResponse As String = Request("60", "0000", "0000", "1", "0", TransCode.Void, "00", "0", Nothing, InvNo)
                Dim RequestByte() As Byte = HexToBytes(TransactionResponse)

                _serialPort.Write(RequestByte, 0, RequestByte.Length)

            Else
                Throw New System.Exception("Port is close")
            End If
        Catch ex As Exception
            clsCommon.LogException("clsRevPay.VoidRequest : ", ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sends code 96 with no payload. The 0 becomes the String UniqueID, and Request ignores it
    ''' because it has no Cancel branch.
    ''' </summary>
    Public Sub CancelRequest()

        Try
            If _serialPort.IsOpen = True Then


                Dim TransactionResponse As String = Request("60", "0000", "0000", "1", "0", TransCode.Cancel, "00", "0", Nothing, 0)
                Dim RequestByte() As Byte = HexToBytes(TransactionResponse)

                _serialPort.Write(RequestByte, 0, RequestByte.Length)

            Else
                Throw New System.Exception("Port is close")
            End If
        Catch ex As Exception
            clsCommon.LogException("clsRevPay.CancelRequest : ", ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Takes the hex text produced by DataReceived. The first four hex digits decode to a
    ''' two-character code, the next four are skipped, and the rest is decoded as the value, so
    ''' "3030" &amp; "0000" &amp; "4F4B" gives code "00" and value "OK". Input shorter than eight
    ''' characters throws from Substring, and an odd-length remainder makes value Nothing.
    ''' </summary>
    Public Sub ProcessData(ByVal data As String, ByRef code As String, ByRef value As String)
        Try
            code = HexToString(data.Substring(0, 4))

            value = HexToString(data.Substring(8))

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Values are written into the header as decimal text via CInt(...).ToString, so Sale becomes
    ''' "20" and Cancel becomes "96".
    ''' </summary>
    Public Enum TransCode
        Non = 0
        Sale = 20
        QRPayment = 21
        [Void] = 26
        Refund = 27
        QRStatus = 93
        Ping = 94
        Status = 95
        Cancel = 96
    End Enum


#Region "SUBs"
    ''' <summary>
    ''' Builds the whole frame as one hex string: 02, a four-digit length, the body, 03, then the
    ''' LRC. The header text is 17 characters, for example "60"+"0000"+"0000"+"1"+"0"+"20"+"00"+"0"
    ''' for Sale. It is hex-encoded and closed with separator 1C, making 18 bytes.
    ''' </summary>
    Private Function Request(ByVal TransportHeaderType As String, ByVal TransportDestination As String, ByVal TransportSource As String, _
                             ByVal FormatVersion As String, _
                             ByVal RequestResponseIndicator As String, _
                             ByVal TransactionCode As TransCode, ByVal ResponseCode As String, _
                             ByVal MoreIndicator As String, _
                             ByVal Amount As Decimal, ByVal UniqueID As String) As String

        Dim DataText As String = TransportHeaderType & TransportDestination & TransportSource & FormatVersion & RequestResponseIndicator & CInt(TransactionCode).ToString & ResponseCode & MoreIndicator
        Dim Text As String = StringToHex(DataText) & "1C"
        Dim DataLength As String = ""
        Dim lrc As String = ""

        Select Case TransactionCode

            ' Each field is a two-character tag, then a four-digit length inserted directly as hex
            ' digits (so 0012 becomes bytes 00 12), then the data, then 1C. Amount 12.34 becomes
            ' 1234, formatted as "000000001234", which is 12 bytes. The ID is space-padded to 50
            ' characters.
            Case TransCode.Sale, TransCode.QRPayment
                Text = Text & StringToHex("40")
                Text = Text & "0012"
                Text = Text & StringToHex((Amount * 100).ToString("000000000000"))
                Text = Text & "1C"

                Text = Text & StringToHex("77")
                Text = Text & "0050"
                Text = Text & StringToHex(UniqueID, 50)
                Text = Text & "1C"

            Case TransCode.[Void]
                Text = Text & StringToHex("65")
                Text = Text & "0006"
                Text = Text & StringToHex(UniqueID)
                Text = Text & "1C"

        End Select

        ' Text holds two hex digits per byte, so half its length is the byte count. A Sale body is
        ' 18 + 17 + 55 = 90 bytes, written as "0090", which the hex stream turns into bytes 00 90.
        DataLength = (Text.Length / 2).ToString("0000")

        ' The checksum covers the length, body and ETX but not the leading STX.
        lrc = calculateLRC(DataLength & Text & "03")

        Return "02" & DataLength & Text & "03" & lrc

    End Function
    ''' <summary>
    ''' Maps a two-digit issuer code to a display name, and any code not listed returns IssuerName
    ''' unchanged. IssuerId must not be Nothing because Trim is called on it. Surrounding spaces are
    ''' ignored, so " 08 " returns "MASTERCARD".
    ''' </summary>
    Public Function GetIssuerName(ByVal IssuerId As String, ByVal IssuerName As String) As String

        Select Case IssuerId.Trim.ToLower
            Case "01"
                Return "VISA"
            Case "02"
                Return "VISA INSTALLMENT 06 Months"
            Case "03"
                Return "VISA INSTALLMENT 12 Months"
            Case "04"
                Return "VISA INSTALLMENT 18 Months"
            Case "05"
                Return "VISA INSTALLMENT 24 Months"
            Case "06"
                Return "VISA INSTALLMENT 36 Months"
            Case "07"
                Return "VISA INSTALLMENT 48 Months"
            Case "08"
                Return "MASTERCARD"
            Case "09"
                Return "MASTER INSTALLMENT 06 Months"
            Case "10"
                Return "MASTER INSTALLMENT 12 Months"
            Case "11"
                Return "MASTER INSTALLMENT 18 Months"
            Case "12"
                Return "MASTER INSTALLMENT 24 Months"
            Case "13"
                Return "MASTER INSTALLMENT 36 Months"
            Case "14"
                Return "MASTER INSTALLMENT 48 Months"
            Case "15"
                Return "MYDEBIT"
            Case "16"
                Return "AMEX"
            Case "17"
                Return "JCB"
            Case "18"
                Return "DINERS"
            Case "19"
                Return "UNIONPAY"
            Case "20"
                Return "NETS"
            Case "80"
                Return "ASP"
            Case "81"
                Return "Wechat - Wallet China"
            Case "82"
                Return "UPIQR"
            Case "83"
                Return "TNG"
            Case "84"
                Return "BST"
            Case "85"
                Return "VCS"
            Case "86"
                Return "GRB"
            Case "87"
                Return "Wechat - Wallet Local(Malaysia)"
            Case "88"
                Return "SHP"
            Case "89"
                Return "BINF"
        End Select
        Return IssuerName
    End Function
    ''' <summary>
    ''' XORs every byte together, so 01 and 03 give 02. BitConverter.ToString returns the result as
    ''' two uppercase hex digits.
    ''' </summary>
    Private Function calculateLRC(ByVal hex As String) As String
        Dim lrc As Byte = &H0
        Dim byteArray() As Byte = HexToBytes(hex)
        For i As Integer = 0 To byteArray.Length - 1
            lrc = lrc Xor byteArray(i)
        Next
        Dim bytes = {lrc}
        Return BitConverter.ToString(bytes)
    End Function

    ''' <summary>
    ''' Parses the two characters at each even index as one base-16 byte, so "021C" gives {&amp;H02,
    ''' &amp;H1C}. A non-hex pair throws.
    ''' </summary>
    Private Function HexToBytes(ByVal hex As String) As Byte()
        Return Enumerable.Range(0, hex.Length).Where(Function(x) x Mod 2 = 0).[Select](Function(x) Convert.ToByte(hex.Substring(x, 2), 16)).ToArray()
    End Function

    ''' <summary>
    ''' Hex gives no leading zero, so the padding keeps two digits per byte; for example, 10 becomes
    ''' "0A".
    ''' </summary>
    Private Function BytesToHex(ByVal bytes_Input() As Byte) As String
        Dim sb As New StringBuilder(bytes_Input.Length * 2)
        For Each b As Byte In bytes_Input
            sb.Append(Hex(b).PadLeft(2, "0"c))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Each character becomes its character code in uppercase hex, so "40" becomes "3430". When
    ''' length is greater than 0, the text is first right-padded with spaces, and each space adds
    ''' "20".
    ''' </summary>
    Private Function StringToHex(ByVal text As String, Optional ByVal length As Integer = -1) As String
        If length > 0 Then
            text = text.PadRight(length)
        End If
        Dim ret As String = ""
        For i As Integer = 0 To text.Length - 1 Step 1
            ret += Asc(text.Substring(i, 1)).ToString("x").ToUpper
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Reverses StringToHex. Spaces are stripped, odd-length input returns Nothing, and each pair
    ''' becomes one character through Chr, so "4F4B" becomes "OK".
    ''' </summary>
    Private Function HexToString(ByVal HexData As String) As String
        Dim I As Long
        Dim lHex As String
        Dim lTextData As String = ""

        While InStr(HexData, " ") <> 0
            HexData = Replace(HexData, " ", vbNullString)
        End While

        If (Len(HexData) Mod 2 <> 0) Then
            Return Nothing
        End If

        For I = 1 To Len(HexData) Step 2

            lHex = Mid$(HexData, I, 2)
            lTextData = lTextData & Chr(CInt("&H" & lHex))
        Next

        Return lTextData
    End Function
#End Region

End Class
