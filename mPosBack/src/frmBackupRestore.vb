''' <summary>
''' Shows the outcome of a backup or restore run. RunComplete ends the run: it exits the application
''' if the form is hidden, or otherwise shows the result and enables Close. Load disables Close, and
''' FormClosing refuses to close while it stays disabled, so the window stays open until RunComplete
''' has run.
''' </summary>
Public Class frmBackupRestore

    ''' <summary>
    ''' True selects the backup success wording in RunComplete, and False the restore wording.
    ''' </summary>
    Public lcbBackup As Boolean

    Sub RunComplete(ByVal szErrorMsg As String)
        If Me.Visible = False Then
            Application.Exit()
        Else
            ' An empty message means success.
            If szErrorMsg = "" Then
                If lcbBackup Then
                    txtMsg.Text = "Backup Complete"
                Else
                    txtMsg.Text = "Restore Complete"
                End If
            Else
                txtMsg.Text = "Error: " & szErrorMsg
                txtMsg.ForeColor = Color.Red
            End If

            picWait.Visible = False
            txtMsg.Top = txtMsg.Top - 20
            btClose.Enabled = True
        End If
    End Sub

    Private Sub frmBackupRestore_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The second equals sign compares rather than assigns, so closing is cancelled exactly
        ' while btClose is disabled.
        e.Cancel = btClose.Enabled = False
    End Sub

    Private Sub frmBackupRestore_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btClose.Enabled = False
    End Sub

    Private Sub btClose_Click(sender As Object, e As EventArgs) Handles btClose.Click
        Me.Close()
        Application.Exit()
    End Sub

    Private Sub frmBackupRestore_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.BringToFront()
    End Sub

End Class
