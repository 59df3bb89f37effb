''' <summary>
''' Picks the kitchen department this display shows, from the open and active kitchens. _ktnid holds
''' the current one on entry and the chosen one after OK.
''' </summary>
Public Class dlgPCKtnDeptSel
    Public _ktnid As Integer = 0

    Private Sub dlgPCKtnDeptSel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        ' Only kitchens both open and active are listed, sorted by name.
        mdSqlComm.mdSQLFillData(" Select ktnid, ktnName from TKitchen where ktnOpen=1 AND ktnActive=1 order by ktnName ", dt, Nothing)
        dgLV.DataSource = dt
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("ktnName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The row matching the incoming _ktnid is selected and made current so it shows as chosen.
        ' If none matches, the grid keeps its own default selection.
        For Each row As DataGridViewRow In dgLV.Rows
            If row.Cells("ktnid").Value = _ktnid Then row.Selected = True : dgLV.CurrentCell = row.Cells("ktnName")
        Next
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' Without a selected row OK does nothing, and _ktnid keeps its entry value.
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        ' The hidden ktnid column supplies the id.
        _ktnid = dgLV.SelectedRows(0).Cells("ktnid").Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
