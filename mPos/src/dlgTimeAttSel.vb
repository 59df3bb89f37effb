''' <summary>
''' Asks whether to clock in or clock out: either button stores the choice in _bIsClockIn, sets
''' DialogResult to OK and closes, so callers read the flag after an OK result.
''' </summary>
Public Class dlgTimeAttSel
    ''' <summary>
    ''' Starts as True, so a dialog closed without either button still reads as clock-in.
    ''' </summary>
    Public _bIsClockIn As Boolean = True

    Private Sub btClockIn_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btClockIn.ClickButtonArea
        _bIsClockIn = True
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btClockOut_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btClockOut.ClickButtonArea
        _bIsClockIn = False
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub dlgTimeAttSel_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgTimeAttSel))
    End Sub
End Class
