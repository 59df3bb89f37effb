''' <summary>
''' Picks up to five sort keys, each with its direction. The caller reads cbLv1 to cbLv5 (the column
''' caption, blank for an unused level) and cbAc1 to cbAc5 (index 0 ascending, 1 descending) and
''' sorts its own rows by them.
''' </summary>
Public Class dlgSortOrder
    ''' <summary>
    ''' The captions offered follow what the caller can sort by: 1 a category list (Name only), 2 an
    ''' item list of the eOrder menu, any other value the item lists of frmSortOrder.
    ''' </summary>
    Public _nType As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSortOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgSortOrder))

        Dim arrCol() As String
        If _nType = 1 Then
            arrCol = {"", "Name"}
        ElseIf _nType = 2 Then
            arrCol = {"", "Category", "Name", "Price"}
        Else
            arrCol = {"", "Department", "Category", "Name", "PLU", "Price"}
        End If

        Dim cbLv() As ComboBox = {cbLv1, cbLv2, cbLv3, cbLv4, cbLv5}
        Dim cbAc() As ComboBox = {cbAc1, cbAc2, cbAc3, cbAc4, cbAc5}
        For i As Integer = 0 To 4
            cbLv(i).Items.AddRange(arrCol)
            cbLv(i).SelectedIndex = 0
            cbAc(i).Items.AddRange(New String() {"Ascending", "Descending"})
            cbAc(i).SelectedIndex = 0
        Next
        ' The first level starts on the first caption, so OK alone sorts by it.
        cbLv1.SelectedIndex = 1
    End Sub
End Class
