''' <summary>
''' Shows a location on a map inside a dialog. The caller sets _LocX and _LocY before showing it. On
''' load, the two values become the single row of a 1x2 array, which is passed with the wbMap
''' control to GoogleMapHelper.
''' </summary>
Public Class dlgEOrder_Location
    Public _LocX As Double
    Public _LocY As Double

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgEOrder_Location_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myarr(0, 1) As Double
        myarr(0, 0) = _LocX
        myarr(0, 1) = _LocY

        Dim mapHelper As GoogleMapHelper = New GoogleMapHelper(wbMap, myarr)
        mapHelper.loadMap()
    End Sub
End Class
