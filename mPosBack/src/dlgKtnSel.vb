''' <summary>
''' Lists the current branch's kitchens, in ktnIndex order, in a list box and hands back the
''' selected ktnid in _nKtnId after OK.
''' </summary>
Public Class dlgKtnSel
    Public _nKtnId As Integer = 0

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' Through ValueMember this is ktnid; on an empty list SelectedValue is Nothing, which
        ' converts to 0.
        _nKtnId = lstKtn.SelectedValue
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Call Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Call Me.Close()
    End Sub

    Private Sub dlgKtnSel_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call InitKitchen()
    End Sub

    Private Sub InitKitchen()
        Dim ldtKtn As New DataTable

        ' The branch id from mdConst.gnBchid is concatenated straight into the SQL text.
        Call mdSqlComm.mdSQLFillData(" Select  ktnid, ktnName from TKitchen where bchid=" & mdConst.gnBchid & " Order by ktnIndex", ldtKtn, Nothing)
        lstKtn.DataSource = ldtKtn
        lstKtn.DisplayMember = "ktnName"
        lstKtn.ValueMember = "ktnid"
        ' Preselecting the first kitchen gives OK a value even if the user picks nothing.
        If lstKtn.Items.Count > 0 Then
            lstKtn.SelectedIndex = 0
        End If
    End Sub
End Class
