' Localized wait window that stays open until code calls ExitWaitWindow.
Imports System.Windows.Forms

Public Class dlgOrder_Wait
    Public _bExit As Boolean = False

    Private Sub tmExit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmExit.Tick
       
    End Sub

    Private Sub dlgOrder_Wait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgOrder_Wait))

    End Sub

    ''' <summary>
    ''' Closes the window directly.
    ''' </summary>
    Public Sub ExitWaitWindow()

        Me.Close()
    End Sub
End Class
