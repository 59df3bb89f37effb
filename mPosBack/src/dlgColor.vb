''' <summary>
''' Modal picker that closes with OK and passes the clicked swatch button back through _btActive, or
''' closes with OK and _btActive set to Nothing on reset; Cancel leaves _btActive as it was, so
''' callers must check DialogResult first.
''' </summary>
Public Class dlgColor
    Public _btActive As Button = Nothing
    Private Sub dlgColor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgColor))
    End Sub
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub subSave(sender As Object)
        ' Stored before closing so the caller can read the chosen button after ShowDialog returns.
        _btActive = sender
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' One handler serves all 25 swatch buttons; sender identifies which one was clicked.
    ''' </summary>
    Private Sub btColor01_Click(sender As Object, e As EventArgs) Handles btColor01.Click, btColor02.Click,
        btColor03.Click, btColor04.Click, btColor05.Click, btColor06.Click, btColor07.Click, btColor08.Click, btColor09.Click, btColor10.Click,
        btColor11.Click, btColor12.Click, btColor13.Click, btColor14.Click, btColor15.Click, btColor16.Click, btColor17.Click, btColor18.Click,
        btColor19.Click, btColor20.Click, btColor21.Click, btColor22.Click, btColor23.Click, btColor24.Click, btColor25.Click
        subSave(sender)
    End Sub

    Private Sub btReset_Click(sender As Object, e As EventArgs) Handles btReset.Click
        ' Nothing paired with OK means reset, which callers can tell apart from Cancel.
        _btActive = Nothing
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
