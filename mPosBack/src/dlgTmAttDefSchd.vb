''' <summary>
''' Modal dialog whose caller reads DialogResult to learn whether OK or Cancel was pressed. _bDef
''' picks between a day-of-week text box and a dd/MM/yyyy date picker. On load, the time-in and
''' time-out pickers are enabled only while ckWorkDay is checked.
''' </summary>
Public Class dlgTmAttDefSchd
    ''' <summary>
    ''' Must be set before the form loads; True hides dpDate and lbDate, False hides txtDOW.
    ''' </summary>
    Public _bDef As Boolean
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgTmAttDefSchd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        dpDate.Format = DateTimePickerFormat.Custom
        dpDate.CustomFormat = "dd/MM/yyyy"
        If _bDef Then
            dpDate.Visible = False
            lbDate.Visible = False
        Else
            txtDOW.Visible = False
        End If

        ' For a non-work day the times default to 09:00 and 18:00.
        If (ckWorkDay.Checked = False) Then
            dpTimeIn.Value = New DateTime(2011, 1, 1, 9, 0, 0)
            dpTimeOut.Value = New DateTime(2011, 1, 1, 18, 0, 0)
        End If

        ' CheckedChanged fires only on a change, so this call makes the pickers match the initial
        ' checkbox state.
        ckWorkDay_CheckedChanged(sender, e)
    End Sub

    Private Sub ckWorkDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckWorkDay.CheckedChanged
        dpTimeIn.Enabled = ckWorkDay.Checked
        dpTimeOut.Enabled = ckWorkDay.Checked
    End Sub
End Class
