''' <summary>
''' Shows a waiting indicator, with Close disabled, while the caller runs a task, and _bIsBusy stays
''' True until the caller reports through RunComplete. An empty error text closes the form;
''' otherwise the error is shown in red, the indicator is hidden and Close is enabled.
''' </summary>
Public Class dlgEOrder_Loading

    Public _bIsBusy As Boolean = False

    Public Sub RunComplete(ByVal szErrorMsg As String)
        _bIsBusy = False
        If szErrorMsg = "" Then
            Me.Close()
        Else
            txtMsg.Text = "Error: " & szErrorMsg
            txtMsg.ForeColor = Color.Red
            ' Shifts the message up 30 pixels on each error call.
            txtMsg.Top = txtMsg.Top - 30
            picWait.Visible = False
            btClose.Enabled = True
        End If

    End Sub

    Private Sub frmBackupRestore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _bIsBusy = True
        btClose.Enabled = False

    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub frmBackupRestore_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.BringToFront()
    End Sub
End Class
