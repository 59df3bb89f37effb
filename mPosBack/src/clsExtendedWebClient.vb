' Extends WebClient so each request it creates gets a settable timeout and write-buffering choice.
Imports System.Net

Public Class clsExtendedWebClient
    Inherits WebClient
    ''' <summary>
    ''' Value is in milliseconds; 100000 is 100 seconds.
    ''' </summary>
    Public Property Timeout As Integer = 100000
    Public Property AllowWriteStreamBuffering As Boolean
    Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
        Dim request = MyBase.GetWebRequest(address)
        If request IsNot Nothing Then
            request.Timeout = Timeout
            Dim httpRequest = TryCast(request, HttpWebRequest)
            If httpRequest IsNot Nothing Then
                ' Only HTTP requests have this setting, and here it is False unless set.
                httpRequest.AllowWriteStreamBuffering = AllowWriteStreamBuffering
            End If
        End If
        Return request
    End Function
End Class
