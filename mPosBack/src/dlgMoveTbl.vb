''' <summary>
''' Modal dialog that returns either a target table number or a request for a new take-away order.
''' OK and the take-away button both close with DialogResult.OK, so the caller tells them apart
''' through _bNewTakeAway.
''' </summary>
Public Class dlgMoveTbl
    ''' <summary>
    ''' Stays False on every path except the take-away button.
    ''' </summary>
    Public _bNewTakeAway As Boolean = False
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When mdVal yields 0 for the typed text, the dialog stays open and no result is set.
        If mdVal(txtTblNo.Text) = 0 Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btTakeAway_Click(sender As System.Object, e As System.EventArgs) Handles btTakeAway.Click
        _bNewTakeAway = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgMoveTbl_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgMoveTbl))
        clsShapeWindow.SetButtonShape(20, Me.btTakeAway, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, Me.OK_Button, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, Me.Cancel_Button, False, 1, 1)
    End Sub

    Private Sub dlgMoveTbl_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Enter Then
            e.Handled = True
            ' Routing Enter through OK_Button applies the same zero check.
            Me.OK_Button.PerformClick()
        End If
    End Sub
End Class
