' Sends a multipart/form-data POST built from UploadSpec entries and returns the server's
' response. Upload writes the whole body into a MemoryStream first, so ContentLength can be set
' before the request stream opens. File parts carry raw bytes as application/octet-stream, and
' value parts carry the value's text. UploadSpec's constructors set Type to 0 for file parts and 1
' for value parts, which is the field Upload branches on.
Imports System.IO
Imports System.Net
Public Class clsHttpFileUpload

    ''' <summary>
    ''' The private constructor leaves the shared Upload as the only entry point.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function Upload(url As String, _
        cookies As CookieContainer, credentials As CredentialCache, _
       ByRef objects() As UploadSpec) As System.Net.HttpWebResponse
        Dim oReq As HttpWebRequest = HttpWebRequest.Create(url)

        If cookies IsNot Nothing Then _
            oReq.CookieContainer = cookies

        If credentials IsNot Nothing Then _
            oReq.Credentials = credentials

        ' A GUID without dashes gives a 32-hex-character boundary.
        Dim boundary As String = Guid.NewGuid().ToString().Replace("-", "")
        oReq.ContentType = "multipart/form-data; boundary=" + boundary
        oReq.Method = "POST"

        Dim mem As New MemoryStream
        Dim CrLf As String = vbCr & vbLf

        Dim sw As New StreamWriter(mem)
        For Each spec As UploadSpec In objects
            sw.Write("--" & boundary & CrLf)
            If spec.Type = 0 Then
                sw.Write("Content-Disposition: form-data; name=""{0}""; filename=""{1}""{2}", spec.FieldName, spec.FileName, CrLf)
                sw.Write("Content-Type: application/octet-stream" & CrLf & CrLf)
                ' The writer is flushed before bytes go straight into mem; otherwise buffered
                ' header text would land after the file bytes.
                sw.Flush()

                mem.Write(spec.Contents, 0, spec.Contents.Length)
                sw.Write(CrLf)
            Else
                ' The value is written through the format string, so the part body is the value's
                ' formatted text.
                sw.Write("Content-Disposition: form-data; name=""{0}""{1}{2}{3}", spec.FieldName, _
                     CrLf, CrLf, spec.Value)
                sw.Flush()
                sw.Write(CrLf)
            End If
        Next
        ' The closing boundary carries the trailing "--" that ends the multipart body.
        sw.Write("--{0}--{1}", boundary, CrLf)
        sw.Flush()

        oReq.ContentLength = mem.Length

        Using reqst As Stream = oReq.GetRequestStream()
            mem.WriteTo(reqst)
        End Using

        mem.Close()

        ' HttpWebRequest.GetResponse throws a WebException for error status codes, so callers see
        ' those as exceptions rather than as a returned response.
        Return oReq.GetResponse
    End Function

    Public Structure UploadSpec
        Public Contents As Byte()
        Public FileName As String
        Public FieldName As String
        Public Value As Object
        Public Type As Integer

        Public Sub New(contents As Byte(), fileName As String, fieldName As String)
            Me.Contents = contents
            Me.FileName = fileName
            Me.FieldName = fieldName
            Me.Type = 0
        End Sub

        Public Sub New(pathname As String, fieldName As String)
            Dim contents As Byte()
            Using fs As New FileStream(pathname, FileMode.Open)
                ' The array is sized to the file length and filled by a single Read call.
                contents = New Byte(CInt(fs.Length) - 1) {}
                fs.Read(contents, 0, contents.Length)
            End Using
            Me.Contents = contents
            Me.FileName = Path.GetFileName(pathname)
            Me.FieldName = fieldName
            Me.Type = 0
        End Sub

        Public Sub New(value As Object, fieldName As String)
            Me.Contents = Nothing
            Me.FileName = ""
            Me.FieldName = fieldName
            Me.Value = value

            ' Type 1 makes Upload write Value as a plain form field without filename or content
            ' type.
            Me.Type = 1
        End Sub

    End Structure


End Class
