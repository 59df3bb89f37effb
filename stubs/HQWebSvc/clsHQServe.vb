Imports System.Threading
Imports System.Web

''' <summary>
''' The HQ web service stand-in serving its HQ database from its own start (Web.config's httpModules start
''' it with the web application): every few seconds it opens the HQ database, which brings it back to HQ's
''' schema number (clsHQDB) after a start of the programs at HQ has stamped the branches' number there.
''' </summary>
Public Class clsHQServe
    Implements IHttpModule

    Private Shared _thServe As Thread

    Public Sub Init(ByVal app As HttpApplication) Implements IHttpModule.Init
        SyncLock GetType(clsHQServe)
            If _thServe IsNot Nothing Then Return
            _thServe = New Thread(AddressOf Serve) With {.IsBackground = True}
            _thServe.Start()
        End SyncLock
    End Sub

    Private Shared Sub Serve()
        Do
            Try
                Using db As New clsHQDB
                End Using
            Catch ex As Exception
                ' No HQ database yet, or the SQL Server stand-in not listening: the next turn tries again.
            End Try
            Thread.Sleep(2000)
        Loop
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

End Class
