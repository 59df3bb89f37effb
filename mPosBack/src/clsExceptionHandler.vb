' Logs unhandled UI-thread exceptions, adding the source file and line from the first stack frame
' that has them. OnThreadException has the Application.ThreadException handler signature and
' passes everything to mdExceptionHandler.mdLogException with a message box.
Imports System.Threading
Imports System.Security.Permissions
Imports System.IO

Public Class clsExceptionHandler

    Public Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        Dim nStkFrame As Integer
        Dim st As StackTrace = New StackTrace(t.Exception, True)
        Dim stFrame As StackFrame
        Dim szFileName As String
        nStkFrame = -1
        ' Only frames 0 to 20 are checked. File names exist only when debug symbols are available,
        ' so without them nStkFrame stays -1 and the plain log call is used.
        For nFrame As Integer = 0 To 20
            stFrame = st.GetFrame(nFrame)
            If stFrame Is Nothing Then Exit For
            If stFrame.GetFileName() IsNot Nothing Then
                nStkFrame = nFrame
                Exit For
            End If
        Next
        If nStkFrame = -1 Then
            mdExceptionHandler.mdLogException(t.Exception, True)
        Else
            szFileName = Path.GetFileName(st.GetFrame(nStkFrame).GetFileName())
            mdExceptionHandler.mdLogException(t.Exception, True, , ". File:" & szFileName & ". Line:" & st.GetFrame(nStkFrame).GetFileLineNumber().ToString)
        End If
    End Sub 'OnThreadException

End Class
