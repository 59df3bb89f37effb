' Allows multipart encoding for form data requests in addition to
' binary/image uploads. Each UploadSpec carries a type specifier
' to specify whether the data is a form type field or an actual
' upload type field.

Imports System.IO
Imports System.Net


Public Class clsHttpFileUpload



    Private Sub New()

    End Sub

    ''' <summary>
    ''' Type 0 is a file part; Type 1 is a plain form field whose Value is written as text.
    ''' </summary>
    Public Structure UploadSpec
        Public Sub New(contents As Byte(), fileName As String, fieldName As String)
            Me.Contents = contents
            Me.FileName = fileName
            Me.FieldName = fieldName
            Me.Type = 0
        End Sub

        Public Sub New(pathname As String, fieldName As String)
            Dim output As Byte()
            Dim fs As FileStream
            ' The whole file is read into memory. FileMode.Open throws if the file does not exist.
            fs = New FileStream(pathname, FileMode.Open)
            output = New Byte(CInt(fs.Length) - 1) {}
            fs.Read(output, 0, output.Length)
            fs.Dispose()
            Me.Contents = output
            Me.FileName = Path.GetFileName(pathname)
            Me.FieldName = fieldName
            Me.Type = 0
        End Sub

        Public Sub New(value As Object, fieldName As String)
            Me.Contents = Nothing
            Me.FileName = ""
            Me.FieldName = fieldName
            Me.Value = value
            'Assume type is form post to be backward compatible
            Me.Type = 1
        End Sub

        Public Contents As Byte()
        Public FileName As String
        Public FieldName As String
        Public Value As Object
        Public Type As Integer
    End Structure

    Public Shared Function Upload(url As String, cookies As System.Net.CookieContainer, credentials As CredentialCache, ByRef objects As UploadSpec()) As System.Net.HttpWebResponse
        Dim request As System.Net.HttpWebRequest = DirectCast(WebRequest.Create(url), System.Net.HttpWebRequest)
        If cookies IsNot Nothing Then
            request.CookieContainer = cookies
        End If
        If credentials IsNot Nothing Then
            request.Credentials = credentials
        End If
        ' A Guid without dashes gives 32 hex characters, a boundary unlikely to occur inside the
        ' uploaded data.
        Dim boundary As String = System.Guid.NewGuid().ToString().Replace("-", "")

        request.ContentType = "multipart/form-data; boundary=" & boundary
        request.Method = "POST"

        Dim ms As New MemoryStream()

        Dim nl As String = vbCrLf
        ' StreamWriter encodes as UTF-8 without a byte order mark, so non-ASCII field names and
        ' values are sent as UTF-8.
        Dim tWriter As StreamWriter = New StreamWriter(ms)
        For Each uplObject As UploadSpec In objects
            tWriter.Write("--" & boundary & nl)
            If uplObject.Type = 0 Then
                ' Write out all but the last CRLF or form post will be one byte too long
                tWriter.Write("Content-Disposition: form-data; name=""{0}""; " + "filename=""{1}""{2}", uplObject.FieldName, uplObject.FileName, nl)
                tWriter.Write("Content-Type: application/octet-stream" & nl & nl)
                ' The flush must come before writing raw bytes to ms. Otherwise buffered header
                ' text would land after the file contents.
                tWriter.Flush()
                ms.Write(uplObject.Contents, 0, uplObject.Contents.Length)
                tWriter.Write(nl)
            Else
                ' Write out all but the last CRLF or form post will be one byte too long
                tWriter.Write("Content-Disposition: form-data; name=""{0}""{1}{2}{3}", uplObject.FieldName, nl, nl, uplObject.Value)
                tWriter.Flush()
                tWriter.Write(nl)
            End If
        Next
        ' The trailing "--" after the boundary marks the end of the multipart body.
        tWriter.Write("--{0}--{1}", boundary, nl)


        tWriter.Flush()
        ' The whole body is built in memory first so ContentLength is known before the request
        ' stream is opened.
        request.ContentLength = ms.Length

        Dim requestStream As Stream = request.GetRequestStream()
        ms.WriteTo(requestStream)
        requestStream.Dispose()
        ms.Close()

        ' GetResponse throws WebException for error status codes. The caller owns the response and
        ' must dispose it.
        Return DirectCast(request.GetResponse(), System.Net.HttpWebResponse)
    End Function
End Class
