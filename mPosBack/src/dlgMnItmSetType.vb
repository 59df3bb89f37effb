Imports mPosBack.mdTools

Public Class dlgMnItmSetType
    ''' <summary>
    ''' Read _nType only when the result is OK; Cancel, Escape or closing the window leave it
    ''' unchanged, which is 0 on a fresh dialog.
    ''' </summary>
    Public _nType As Integer = 0 ' 0=normal, 1=sel
    Private Sub dlgMnItmSetType_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call mdChgCulture(Me, GetType(dlgMnItmSetType))
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btNormal_Click(sender As Object, e As EventArgs) Handles btNormal.Click
        _nType = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btSel_Click(sender As Object, e As EventArgs) Handles btSel.Click
        _nType = 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
