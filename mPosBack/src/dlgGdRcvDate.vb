''' <summary>
''' Dialog asking whether today's date should be used; OK copies the radio button choice into a
''' public flag for the caller to read.
''' </summary>
Public Class dlgGdRcvDate

    Public _bUseDateToday As Boolean

    Private Sub dlgGdRcvDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgGdRcvDate))
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If rbDateToday.Checked Then
            _bUseDateToday = True
        Else
            _bUseDateToday = False
        End If

        ' Setting DialogResult before closing makes ShowDialog return OK, so the caller knows the
        ' flag was set.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
