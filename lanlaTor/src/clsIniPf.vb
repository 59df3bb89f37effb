''' <summary>
''' Reads and writes string and integer settings in .ini files through the public SetStr, GetStr,
''' SetInt and GetInt. The private profile functions keep the Windows calling shape, including a
''' fixed 256-character buffer and a trailing null that mdFixNullString strips. IniRead and IniKey
''' parse the file: [Section] headers, key=value lines, lines starting with ";" skipped, names
''' compared without regard to case. Every write rereads and rewrites the whole file.
''' </summary>
Public Class clsIniPf
    ' Mono has no kernel32: the three profile calls read and write the .ini file here, as
    ' Windows does ([Section] lines, key=value entries, names matched without regard to case).
    Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim szValue As String = IniRead(lpFileName, lpApplicationName, lpKeyName)
        If szValue Is Nothing Then szValue = lpDefault
        ' Keeps room for the null in an nSize buffer: with nSize 256, a 300-character value is cut
        ' to 255 characters.
        szValue = Left(szValue, nSize - 1)
        lpReturnedString = szValue & vbNullChar
        ' The returned count excludes the appended null.
        Return szValue.Length
    End Function

    Private Shared Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Try
            Dim lstLine As New List(Of String)
            If IO.File.Exists(lpFileName) Then lstLine.AddRange(IO.File.ReadAllLines(lpFileName))
            ' The first matching header is used; a later section with the same name is never
            ' written to.
            Dim nSection As Integer = lstLine.FindIndex(Function(x) String.Equals(x.Trim, "[" & lpAppName & "]", StringComparison.OrdinalIgnoreCase))
            If nSection < 0 Then
                ' A missing section is appended at the end of the file, and the key then goes
                ' right after it.
                lstLine.Add("[" & lpAppName & "]")
                nSection = lstLine.Count - 1
            End If
            Dim nEnd As Integer = nSection + 1
            ' The section ends at the next line starting with "[" or at the end of the file.
            Do While nEnd < lstLine.Count AndAlso Not lstLine(nEnd).TrimStart.StartsWith("[")
                If IniKey(lstLine(nEnd), lpKeyName) Then
                    ' Only the first matching key is replaced, and the line is rewritten as
                    ' key=value with the caller's key casing and no spaces.
                    lstLine(nEnd) = lpKeyName & "=" & lpString
                    IO.File.WriteAllLines(lpFileName, lstLine)
                    Return 1
                End If
                nEnd += 1
            Loop
            ' A new key is inserted just before the next section header, after any blank or
            ' comment lines ending this section.
            lstLine.Insert(nEnd, lpKeyName & "=" & lpString)
            IO.File.WriteAllLines(lpFileName, lstLine)
            Return 1
        Catch ex As Exception
            ' Any I/O failure is reported as 0 rather than thrown.
            Return 0
        End Try
    End Function

    Private Shared Function GetPrivateProfileInt(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As Integer, ByVal lpFileName As String) As Integer
        Dim szValue As String = IniRead(lpFileName, lpApplicationName, lpKeyName)
        If szValue Is Nothing Then Return lpDefault
        ' Only a leading optional minus sign and digits count: "12abc" gives 12, while "abc" or an
        ' empty value gives 0. Too many digits make CInt throw OverflowException.
        Dim szDigit As String = Text.RegularExpressions.Regex.Match(szValue, "^-?\d+").Value
        Return If(szDigit = "", 0, CInt(szDigit))
    End Function

    Private Shared Function IniKey(ByVal szLine As String, ByVal szKey As String) As Boolean
        Dim nPos As Integer = szLine.IndexOf("="c)
        ' The '=' must not be the first character, so "=x" is never a key; the key part is trimmed
        ' before comparing.
        Return nPos > 0 AndAlso Not szLine.TrimStart.StartsWith(";") AndAlso String.Equals(szLine.Substring(0, nPos).Trim, szKey, StringComparison.OrdinalIgnoreCase)
    End Function

    ' The trimmed value of the key in the section, or Nothing when the file, section or key is missing.
    Private Shared Function IniRead(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String) As String
        If Not IO.File.Exists(szFilePath) Then Return Nothing
        Dim bInSection As Boolean = False
        For Each szLine As String In IO.File.ReadAllLines(szFilePath)
            If szLine.TrimStart.StartsWith("[") Then
                ' Every header switches the section state, so a later header of the same name is
                ' searched again.
                bInSection = String.Equals(szLine.Trim, "[" & szSection & "]", StringComparison.OrdinalIgnoreCase)
            ElseIf bInSection AndAlso IniKey(szLine, szKey) Then
                ' The first matching key found wins.
                Return szLine.Substring(szLine.IndexOf("="c) + 1).Trim
            End If
        Next
        Return Nothing
    End Function
    Shared Function SetStr(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByVal szValue As String) As Integer
        SetStr = WritePrivateProfileString(szSection, szKey, szValue, szFilePath)
    End Function
    Private Shared Function subGetPrivateProfileString(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByRef szValue As String, Optional ByVal szDefault As String = "") As Integer

        ' The fixed 256-character buffer caps every value read through GetStr at 255 characters.
        Dim szBuffer As String = New String(vbNullChar, 256)
        subGetPrivateProfileString = GetPrivateProfileString(szSection, szKey, szDefault, szBuffer, 256, szFilePath)
        ' Drops the null that GetPrivateProfileString appended.
        szValue = mdFixNullString(szBuffer)
    End Function
    Shared Function GetStr(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, Optional ByVal szDefault As String = "") As String
        Dim szValue As String = ""
        ' szDefault is returned when the file, section or key is missing; a key that is present
        ' but empty gives "".
        Call subGetPrivateProfileString(szFilePath, szSection, szKey, szValue, szDefault)
        GetStr = szValue

    End Function
    Shared Function SetInt(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByVal nValue As Integer) As Integer
        Dim szValue As String = nValue.ToString
        ' The number is stored as plain decimal text, which GetInt reads back through
        ' GetPrivateProfileInt.
        SetInt = WritePrivateProfileString(szSection, szKey, szValue, szFilePath)
    End Function

    ''' <summary>
    ''' Returns nDefault only when the key is missing. Otherwise the stored text is converted to an
    ''' integer by GetPrivateProfileInt.
    ''' </summary>
    Shared Function GetInt(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, Optional ByVal nDefault As Integer = 0) As Integer
        GetInt = GetPrivateProfileInt(szSection, szKey, nDefault, szFilePath)
    End Function
    Shared Function mdFixNullString(ByRef szStr As String) As String
        Dim nPos As Long
        ' InStr is 1-based: for "abc" followed by a null it gives 4, and Left then keeps "abc".
        nPos = InStr(szStr, vbNullChar)
        If nPos > 0 Then
            mdFixNullString = Left(szStr, nPos - 1)
        Else
            ' A string with no null is returned unchanged.
            mdFixNullString = szStr
        End If
    End Function

End Class
