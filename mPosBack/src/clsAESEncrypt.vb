' Encrypts and decrypts strings with AES-128 in CBC mode with PKCS7 padding, giving Base64 text,
' using a key built from one of two shared key strings. The mPos pair wraps the core routines
' directly. The QR code pair also shifts two Base64 characters and adds a URL prefix, and
' decryption undoes these steps in reverse order. Encryption errors show a message box, decryption
' errors are logged, and both then return an empty string.
Imports System.Security.Cryptography
Imports System.Text

Public Class clsAESEncrypt
    Private Shared m_szAES_Key_mPos As String = "<AES_KEY_MPOS_PLACEHOLDER>"
    Private Shared m_szAES_Key_QRCode As String = "<AES_KEY_QRCODE_PLACEHOLDER>"
    Private Shared m_szAES_Key_Prefix As String = "http://www.qrcode.example/code.aspx?n="

    Public Shared Function AES_Encrypt_mPos(input As String) As String
        ' The key is the first 5 plus the last 4 characters of the mPos key string, and
        ' AES_Decrypt_mPos must build it the same way.
        Return AES_Encrypt(Left(m_szAES_Key_mPos, 5) & Right(m_szAES_Key_mPos, 4), input)
    End Function

    Public Shared Function AES_Decrypt_mPos(szCode As String) As String
        Return AES_Decrypt(Left(m_szAES_Key_mPos, 5) & Right(m_szAES_Key_mPos, 4), szCode)
    End Function

    Public Shared Function AES_IsValid_QRCode(input As String) As Boolean
        ' Checks only the prefix and that more than 10 characters follow it. It does not try to
        ' decrypt.
        If input.Length > 10 + m_szAES_Key_Prefix.Length Then
            If input.StartsWith(m_szAES_Key_Prefix) Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Shared Function AES_Encrypt_QRCode(input As String) As String
        Dim i, n As Integer

        ' QR keys take the first 4 plus the last 5 characters, a different split from mPos.
        AES_Encrypt_QRCode = AES_Encrypt(Left(m_szAES_Key_QRCode, 4) & Right(m_szAES_Key_QRCode, 5), input)
        ' Character 6 is moved up one code point, and i keeps its original code mod 10. For
        ' example, 'A' (65) gives i = 5 and becomes 'B'.
        n = Convert.ToInt32(AES_Encrypt_QRCode(6))
        i = n Mod 10
        n += 1
        AES_Encrypt_QRCode = AES_Encrypt_QRCode.Remove(6, 1).Insert(6, Chr(n))
        n = Convert.ToInt32(AES_Encrypt_QRCode(AES_Encrypt_QRCode.Length - 1))
        ' The last character is shifted by 7 + i. For example, '=' (61) with i = 5 becomes 73,
        ' which is 'I'.
        n += 7 + i
        AES_Encrypt_QRCode = AES_Encrypt_QRCode.Remove(AES_Encrypt_QRCode.Length - 1, 1).Insert(AES_Encrypt_QRCode.Length - 1, Chr(n))
        AES_Encrypt_QRCode = m_szAES_Key_Prefix & AES_Encrypt_QRCode
    End Function

    Private Shared Function AES_Encrypt(szKey As String, input As String) As String
        Dim aes As New RijndaelManaged
        Dim plainText As String
        Dim cipherText As String = ""

        Try
            aes.Padding = PaddingMode.PKCS7
            aes.KeySize = 128
            aes.BlockSize = 128

            aes.Mode = CipherMode.CBC

            Dim strKey() As Byte = System.Text.Encoding.UTF8.GetBytes(szKey)
            Dim base64Key = New Byte(15) {}
            Dim keyLen = strKey.Length
            ' UTF-8 key bytes past 16 are dropped. Shorter keys leave trailing zero bytes in the
            ' 16-byte buffer.
            If keyLen > base64Key.Length Then keyLen = base64Key.Length

            Array.Copy(strKey, base64Key, keyLen)
            aes.Key = base64Key
            ' The IV equals the key bytes, so the same input and key always give the same output.
            ' AES_Decrypt derives the IV the same way.
            aes.IV = base64Key
            Dim encrypto = aes.CreateEncryptor

            Dim plainByte() As Byte = System.Text.Encoding.UTF8.GetBytes(input)
            cipherText = Convert.ToBase64String(encrypto.TransformFinalBlock(plainByte, 0, plainByte.Length))
            plainText = cipherText

        Catch er As Exception
            ' On failure the user sees the message and gets an empty string.
            MsgBox(er.Message)
            Return ""
        End Try
        Return plainText
    End Function

    Public Shared Function AES_Decrypt_QRCode(input As String) As String
        Dim i, n As Integer
        Dim cipherText As String

        ' Input must start with the prefix. Input shorter than the prefix makes Substring throw.
        cipherText = input.Substring(m_szAES_Key_Prefix.Length, input.Length - m_szAES_Key_Prefix.Length)
        n = Convert.ToInt32(cipherText(6))
        ' The +1 is undone before taking mod 10, so i matches the value computed during
        ' encryption. For example, 'B' (66) goes back to 65, so i = 5.
        n -= 1
        i = n Mod 10
        cipherText = cipherText.Remove(6, 1).Insert(6, Chr(n))
        n = Convert.ToInt32(cipherText(cipherText.Length - 1))
        ' Subtracts the same 7 + i that encryption added, restoring the last Base64 character.
        n -= 7 + i
        cipherText = cipherText.Remove(cipherText.Length - 1, 1).Insert(cipherText.Length - 1, Chr(n))
        Return AES_Decrypt(Left(m_szAES_Key_QRCode, 4) & Right(m_szAES_Key_QRCode, 5), cipherText)
    End Function

    Private Shared Function AES_Decrypt(szKey As String, input As String) As String
        Dim aes As New RijndaelManaged
        Dim plainText As String

        Try
            ' Input starting with "A#" returns an empty string without any decryption.
            If input.StartsWith("A#") Then
                Return ""
            End If

            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.PKCS7
            aes.KeySize = 128
            aes.BlockSize = 128

            ' Invalid Base64 throws here, and the handler below logs it.
            Dim plainByte As Byte() = Convert.FromBase64String(input)

            Dim strKey() As Byte = System.Text.Encoding.UTF8.GetBytes(szKey)
            Dim base64Key = New Byte(15) {}
            Dim keyLen = strKey.Length
            If keyLen > base64Key.Length Then keyLen = base64Key.Length

            Array.Copy(strKey, base64Key, keyLen)

            aes.Key = base64Key
            aes.IV = base64Key

            Dim decrypto = aes.CreateDecryptor
            Dim cipherByte = decrypto.TransformFinalBlock(plainByte, 0, plainByte.Length)
            plainText = System.Text.Encoding.UTF8.GetString(cipherByte)

        Catch er As Exception
            ' An empty result can mean either failure or an empty plaintext.
            clsCommon.LogException("AES_Decrypt Error", er)
            Return ""
        End Try
        Return plainText

    End Function


End Class
