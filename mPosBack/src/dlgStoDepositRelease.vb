''' <summary>
''' Dialog that collects a table number and a release captain: loading fills the captain list with
''' active users other than Admin, sorted by name, and OK closes with an OK result only when the
''' table number is not blank.
''' </summary>
Public Class dlgStoDepositRelease

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Trimming means a value of only spaces counts as empty, so the dialog stays open.
        If txtTblNo.Text.Trim() = "" Then
            MsgBox(mdGetLangString("Global", "TableNoCannotEmpty", ""), vbExclamation)
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoDepositRelease_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call mdChgCulture(Me, GetType(dlgStoDepositRelease))

        Dim xSql As String
        Dim ds As New DataSet
        Dim i As Integer

        xSql = " Select usrName from TUser where usrActive=1 and usrName<>'Admin' order by usrName ; " & vbCrLf

        Call mdSQLFillData(xSql, ds, Nothing)
        ' The query returns a single result set, so only the first table is read, adding names in
        ' sorted order.
        For i = 0 To ds.Tables(0).Rows.Count - 1
            With cbRlsCaptain
                .Items.Add(ds.Tables(0).Rows(i)("usrName"))
            End With
        Next

        With cbRlsCaptain
            ' With no active non-Admin user the list is empty, so no captain is preselected.
            If .Items.Count > 0 Then
                ' Because of the ORDER BY, the preselected captain is the alphabetically first
                ' user.
                .SelectedIndex = 0
            End If
        End With

    End Sub
End Class
