Imports System.IO
Imports System.Web

''' <summary>
''' The vendor's upload pages (upload.aspx for database backups, upload1.aspx for log files), which the
''' programs post to at the fixed address http://&lt;CloudServer&gt;:56980/: each file posted is kept in the
''' data folder's "upload" folder under its own name, where RestoreDB and RestoreDBToHQ find it.
''' </summary>
Public Class clsUploadHandler
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If context.Request.Files.Count = 0 Then
            context.Response.StatusCode = 400
            context.Response.Write("No file")
            Return
        End If
        For i As Integer = 0 To context.Request.Files.Count - 1
            Dim szName As String = context.Request.Files(i).FileName
            ' A name sent from a Windows-style path keeps only its last part.
            szName = szName.Substring(Math.Max(szName.LastIndexOf("/"c), szName.LastIndexOf("\"c)) + 1)
            context.Request.Files(i).SaveAs(Path.Combine(clsHQDB.GetDataFolder("upload"), szName))
        Next
        context.Response.Write("OK")
    End Sub

End Class
