''' <summary>
''' Modal dialog that gathers a name and a color: OK closes it with DialogResult.OK only when the
''' name is non-blank, Cancel closes it with Cancel, and the color button takes its colors from a
''' dlgColor choice.
''' </summary>
Public Class dlgStoGroupInfo

    Public _idParent As Integer

    Private Sub dlgCatInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgCatInfo))
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' A name that is empty or only whitespace keeps the dialog open, with no message.
        If txtName.Text.Trim = "" Then
            Exit Sub
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btBackColor_Click(sender As Object, e As EventArgs) Handles btColor.Click
        Dim dlg As New dlgColor
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' With no active button picked, the color button falls back to the form's own colors.
            If dlg._btActive Is Nothing Then
                btColor.ForeColor = Me.ForeColor
                btColor.BackColor = Me.BackColor
            Else
                btColor.ForeColor = dlg._btActive.ForeColor
                btColor.BackColor = dlg._btActive.BackColor
            End If
        End If
    End Sub

End Class
