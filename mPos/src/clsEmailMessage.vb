''' <summary>
''' Reads a raw mail message as POP3 returns it: header lines by name, and the body after the blank
''' line that ends the header.
''' </summary>
Public Class clsEmailMessage
    Private _szMessage As String = ""

    ''' <summary>
    ''' Returns the whole header line that starts with szKey, the key included (for example
    ''' "Subject: mPos report ..."), or "" when the header has none. The message is kept for
    ''' ParseBody.
    ''' </summary>
    Public Function ParseEmail(ByVal szMessage As String, ByVal szKey As String) As String
        _szMessage = If(szMessage, "")
        For Each szLine As String In _szMessage.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
            If szLine = "" Then Exit For
            If szLine.StartsWith(szKey, StringComparison.OrdinalIgnoreCase) Then Return szLine
        Next
        Return ""
    End Function

    ''' <summary>The body of the message last given to ParseEmail.</summary>
    Public Function ParseBody() As String
        Dim szText As String = _szMessage.Replace(vbCrLf, vbLf)
        Dim nIdx As Integer = szText.IndexOf(vbLf & vbLf)
        Return If(nIdx < 0, "", szText.Substring(nIdx + 2))
    End Function
End Class
