''' <summary>
''' Builds and reads the encrypted text for a receipt QR code. GenEncryptCode joins nine
''' pipe-separated fields (a leading 1, the merchant code, the date, receipt data, points and
''' nHWVal) and encrypts them with clsAESEncrypt, and GenDecryptCode reverses this.
''' </summary>
Public Class clsQRCode
    Public Shared Function GenEncryptCode(ByVal szMchtCode As String, szRcpNum As String, nRcpNum As Integer, decRcpAmt As Decimal, dtRcpDate As DateTime, nPoint As Integer, decPointAmt As Decimal, nHWVal As Integer) As String
        Dim szFinalStr As String
        Dim szEncryptVal As String

        ' The date becomes twelve digits, two each for year, month, day, hour, minute and second.
        Dim szDate As String = dtRcpDate.ToString("yyMMddHHmmss")
        szFinalStr = "1|" & szMchtCode & "|" & szDate & "|" & szRcpNum & "|" & nRcpNum & "|" & decRcpAmt & "|" & nPoint & "|" & decPointAmt & "|" & nHWVal

        szEncryptVal = clsAESEncrypt.AES_Encrypt_QRCode(szFinalStr)

        Return szEncryptVal
    End Function

    Public Shared Function GenDecryptCode(ByVal szEncryptCode As String) As String()
        Dim szDecryptString() As String
        Dim szDecrypt As String

        szDecrypt = clsAESEncrypt.AES_Decrypt_QRCode(szEncryptCode)
        If szDecrypt = "" Then
            Return Nothing
        End If

        szDecryptString = szDecrypt.Split({"|"}, StringSplitOptions.None)

        ' A field that contains a pipe changes the count, so such input decodes to Nothing, as
        ' does an empty decryption result.
        If szDecryptString.Length <> 9 Then
            Return Nothing
        End If

        Return szDecryptString
    End Function

End Class
