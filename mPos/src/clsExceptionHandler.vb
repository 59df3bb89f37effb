' Logs an unhandled thread exception through mdLogException with a message box. It adds the file
' name and line of the first frame, among the first 21, that carries source information; with no
' such frame it logs the exception alone.
Imports System.Threading

Public Class clsExceptionHandler
    Public Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        Dim lclsStack As StackTrace = New StackTrace(t.Exception, True)
        Dim lnIdx As Integer = -1
        Dim i As Integer
        ' GetFrame returns Nothing past the last frame, which ends the search early.
        For i = 0 To 20
            Dim l As StackFrame = lclsStack.GetFrame(i)
            If l Is Nothing Then
                Exit For
            End If
            If l.GetFileName IsNot Nothing Then
                lnIdx = i
                Exit For
            End If
        Next

        If lnIdx = -1 Then
            mdLogException(t.Exception, True)
        Else
            Dim lszFileName As String
            lszFileName = System.IO.Path.GetFileName(lclsStack.GetFrame(lnIdx).GetFileName())

            mdLogException(t.Exception, True, False, ". File:" & lszFileName &
                           ". Line:" & lclsStack.GetFrame(lnIdx).GetFileLineNumber().ToString)
        End If
    End Sub
End Class
