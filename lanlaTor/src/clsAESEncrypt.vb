' Converts strings to AES ciphertext and back in two variants that share one private
' encrypt/decrypt pair. The variants differ in which stored key string supplies the nine
' characters of key text. The mPos pair returns plain Base64. The QR-code pair also shifts two
' Base64 characters and prepends a fixed prefix, which AES_IsValid_QRCode checks for and
' AES_Decrypt_QRCode strips and reverses before decrypting.
Imports System.Text
Imports System.Security.Cryptography
Imports System.Web

Public Class clsAESEncrypt
    Private Shared m_szAES_Key_mPos As String = "<AES_KEY_MPOS>"
    Private Shared m_szAES_Key_QRCode As String = "<AES_KEY_QRCODE>"
    Private Shared m_szAES_Key_Prefix As String = "http://www.qrlink.example/code.aspx?n="

    'AES for mPos Transaction
    Public Shared Function AES_Encrypt_mPos(ByVal input As String) As String
        ' The key text is the first five and last four characters of the mPos key, and
        ' AES_Decrypt_mPos uses the same split.
        Return AES_Encrypt(Left(m_szAES_Key_mPos, 5) & Right(m_szAES_Key_mPos, 4), input)

    End Function

    Public Shared Function AES_Decrypt_mPos(ByVal szCode As String) As String
        Return AES_Decrypt(Left(m_szAES_Key_mPos, 5) & Right(m_szAES_Key_mPos, 4), szCode)

    End Function

    Public Shared Function AES_IsValid_QRCode(ByVal input As String) As Boolean
        ' The input needs the prefix plus at least 11 more characters; AndAlso skips StartsWith
        ' when the length test fails.
        If input.Length > 10 + m_szAES_Key_Prefix.Length AndAlso input.StartsWith(m_szAES_Key_Prefix) Then
            Return True
        Else
            Return False
        End If
    End Function

    'AES for QRCode
    Public Shared Function AES_Encrypt_QRCode(ByVal input As String) As String
        Dim str As String, x As Integer, y As Integer
        str = AES_Encrypt(Left(m_szAES_Key_QRCode, 4) & Right(m_szAES_Key_QRCode, 5), input)

        ' For example, a 'K' (code 75) at index 6 gives x = 5 and becomes 'L'. A successful
        ' encryption yields at least 24 characters, so index 6 exists.
        y = Convert.ToInt32(str.Chars(6))
        x = y Mod 10
        y = y + 1
        str = str.Remove(6, 1).Insert(6, Chr(y))

        y = Convert.ToInt32(str.Chars(str.Length - 1))
        ' With x = 5, the last character moves up by 12, so '=' (61) becomes 'I' (73).
        y = y + (7 + x)
        str = str.Remove(str.Length - 1, 1).Insert(str.Length - 1, ChrW(y))

        str = m_szAES_Key_Prefix & str
        Return str
    End Function

    'AES for common usage
    Private Shared Function AES_Encrypt(ByVal szKey As String, ByVal input As String) As String
        Dim aes As New RijndaelManaged

        Dim szStr As String = "", szRet As String
        Dim cryptoTransform As System.Security.Cryptography.ICryptoTransform
        Dim bytAESKey(31) As Byte
        Dim Bytes() As Byte
        Dim inputKey() As Byte
        Dim temp As Integer
        Dim tmp(15) As Byte

        Try

            inputKey = System.Text.Encoding.UTF8.GetBytes(szKey)
            aes.Padding = PaddingMode.PKCS7
            aes.KeySize = 128
            aes.BlockSize = 128
            aes.Mode = CipherMode.CBC


            ' Only the first 16 UTF-8 bytes of the key text are used; a shorter text leaves the
            ' remaining bytes of tmp at zero.
            temp = inputKey.Length
            If temp > tmp.Length Then temp = tmp.Length
            Array.Copy(inputKey, tmp, temp)

            aes.Key = tmp
            ' The same 16 bytes serve as both key and IV, so AES_Decrypt must build tmp
            ' identically for the round trip to work.
            aes.IV = tmp

            cryptoTransform = aes.CreateEncryptor()

            Bytes = System.Text.Encoding.UTF8.GetBytes(input)
            ' PKCS7 always pads, so a 5-byte input becomes one block (24 Base64 characters) and a
            ' 16-byte input becomes two blocks (44 characters).
            szStr = Convert.ToBase64String(cryptoTransform.TransformFinalBlock(Bytes, 0, Bytes.Length))
            szRet = szStr

        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        Finally
            If cryptoTransform IsNot Nothing Then cryptoTransform.Dispose()
            aes.Clear()
        End Try

        Return szRet

    End Function

    Public Shared Function AES_Decrypt_QRCode(ByVal input As String) As String
        Dim str As String, x As Integer, y As Integer
        str = input.Substring(m_szAES_Key_Prefix.Length, input.Length - m_szAES_Key_Prefix.Length)

        y = Convert.ToInt32(str.Chars(6))
        ' The index-6 shift is reversed first, because x must come from the restored code before
        ' the last character can be undone.
        y = y - 1
        x = y Mod 10
        str = str.Remove(6, 1).Insert(6, Chr(y))


        y = Convert.ToInt32(str.Chars(str.Length - 1))
        y = y - (7 + x)
        str = str.Remove(str.Length - 1, 1).Insert(str.Length - 1, Chr(y))

        Return AES_Decrypt(Left(m_szAES_Key_QRCode, 4) & Right(m_szAES_Key_QRCode, 5), str)

    End Function


    Private Shared Function AES_Decrypt(ByVal szKey As String, ByVal input As String) As String
        Dim aes As New RijndaelManaged

        Try
            ' An input starting with "A#" is returned as empty without any decryption, and Finally
            ' still clears the cipher.
            If input.StartsWith("A#") Then Return ""

            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.PKCS7
            aes.KeySize = 128
            aes.BlockSize = 128

            Dim Bytes() As Byte = Convert.FromBase64String(input)
            Dim tmp(15) As Byte
            Dim inputKey() As Byte = System.Text.Encoding.UTF8.GetBytes(szKey)
            Dim temp As Integer
            Dim decTrans As System.Security.Cryptography.ICryptoTransform
            Dim unencryptedData() As Byte


            temp = inputKey.Length
            If temp > tmp.Length Then temp = tmp.Length
            Array.Copy(inputKey, tmp, temp)

            aes.Key = tmp
            aes.IV = tmp

            decTrans = aes.CreateDecryptor()
            unencryptedData = decTrans.TransformFinalBlock(Bytes, 0, Bytes.Length)
            decTrans.Dispose()


            Return System.Text.Encoding.UTF8.GetString(unencryptedData)
        Catch ex As Exception
            ' Invalid Base64, a wrong key or broken padding all end here; each is logged and
            ' yields an empty string.
            clsCommon.LogException("AES_Decrypt Error", ex)
            Return ""
        Finally
            aes.Clear()
        End Try

    End Function

End Class
