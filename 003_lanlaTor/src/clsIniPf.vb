Imports System.Runtime.InteropServices

Public Class clsIniPf
    ''' <summary>
    ''' VBByRefStr passes each VB string by reference, so the native call can write the value it
    ''' reads back into the caller's buffer string.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="GetPrivateProfileStringW", CharSet:=CharSet.Unicode, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function GetPrivateProfileString(
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpDefault As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpReturnedString As String,
        ByVal nSize As Integer,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) _
    As Integer
    End Function

    <DllImport("kernel32", EntryPoint:="WritePrivateProfileStringW", CharSet:=CharSet.Unicode, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function WritePrivateProfileString(
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpAppName As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) _
    As Integer
    End Function
    <DllImport("kernel32", EntryPoint:="GetPrivateProfileIntW", CharSet:=CharSet.Unicode, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function GetPrivateProfileInt(
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String,
        ByVal lpDefault As Integer,
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) _
    As Integer
    End Function
    ''' <summary>
    ''' Returns nonzero on success and zero on failure. The section and key are created if they do
    ''' not exist yet.
    ''' </summary>
    Shared Function SetStr(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByVal szValue As String) As Integer
        SetStr = WritePrivateProfileString(szSection, szKey, szValue, szFilePath)
    End Function
    Private Shared Function subGetPrivateProfileString(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByRef szValue As String, Optional ByVal szDefault As String = "") As Integer

        ' The 256-character buffer caps a read value at 255 characters plus the terminating null.
        ' Longer values come back truncated.
        Dim szBuffer As String = New String(vbNullChar, 256)
        ' The return value is the number of characters copied, not counting the terminating null.
        subGetPrivateProfileString = GetPrivateProfileString(szSection, szKey, szDefault, szBuffer, 256, szFilePath)
        ' The unused part of the buffer is still null padding, so the string is cut at the first
        ' null.
        szValue = mdFixNullString(szBuffer)
    End Function
    Shared Function GetStr(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, Optional ByVal szDefault As String = "") As String
        Dim szValue As String = ""
        Call subGetPrivateProfileString(szFilePath, szSection, szKey, szValue, szDefault)
        GetStr = szValue

    End Function
    Shared Function SetInt(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByVal nValue As Integer) As Integer
        Dim szValue As String = nValue.ToString
        SetInt = WritePrivateProfileString(szSection, szKey, szValue, szFilePath)
    End Function

    ''' <summary>
    ''' Returns nDefault only when the key is missing. Otherwise the stored text is converted to an
    ''' integer by the API itself.
    ''' </summary>
    Shared Function GetInt(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, Optional ByVal nDefault As Integer = 0) As Integer
        GetInt = GetPrivateProfileInt(szSection, szKey, nDefault, szFilePath)
    End Function
    ''' <summary>
    ''' InStr is 1-based, so nPos - 1 is the length before the null. For example, "ab" followed by
    ''' two nulls gives nPos 3 and returns "ab". A string with no null is returned unchanged.
    ''' </summary>
    Shared Function mdFixNullString(ByRef szStr As String) As String
        Dim nPos As Long
        nPos = InStr(szStr, vbNullChar)
        If nPos > 0 Then
            mdFixNullString = Left(szStr, nPos - 1)
        Else
            mdFixNullString = szStr
        End If
    End Function

End Class
