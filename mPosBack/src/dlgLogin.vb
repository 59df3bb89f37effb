''' <summary>
''' The log-in of the back office: a password or a swiped card, checked against VUser by
''' mdLogon.DoLogon, which fills the user globals. A wrong entry is cleared and the dialog stays
''' open; Cancel ends the start.
''' </summary>
Public Class dlgLogin

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not mdLogon.DoLogon(txtPassword.Text) Then
            lbError.Text = mdTools.mdGetLangString("Global", "WrongPassword", "Wrong Password")
            txtPassword.Text = ""
            txtPassword.Focus()
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgLogin))
        Me.Icon = My.Resources.icoMain
        Me.Text = gszProjName & " " & mdTools.mdGetVersion()
        lbUser.Text = gszInitUsrName
        lbError.Text = ""
    End Sub
End Class
