''' <summary>
''' Modal dialog that accepts OK only when txtName and txtPrefix are non-blank and mdUtil.mdVal of
''' both price boxes is above zero. The color button copies colors from a dlgColor picker onto
''' btColor.
''' </summary>
Public Class dlgSpCatInfo

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any failed check exits without setting DialogResult, so the form stays open silently.
        If txtName.Text.Trim() = "" Then
            Exit Sub
        End If
        If txtPrefix.Text.Trim() = "" Then
            Exit Sub
        End If
        If mdUtil.mdVal(txtMaxPrice.Text) <= 0 Then
            Exit Sub
        End If
        If mdUtil.mdVal(txtSellingPrice.Text) <= 0 Then
            Exit Sub
        End If
        ' A blank txtRcpName takes the trimmed name, e.g. " Tea " gives "Tea".
        If txtRcpName.Text.Trim() = "" Then
            txtRcpName.Text = txtName.Text.Trim()
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColor.Click
        Dim dlg As New dlgColor
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' With no active picker button, btColor reverts to this form's colors.
            If dlg._btActive Is Nothing Then
                btColor.ForeColor = Me.ForeColor
                btColor.BackColor = Me.BackColor
            Else
                btColor.ForeColor = dlg._btActive.ForeColor
                btColor.BackColor = dlg._btActive.BackColor
            End If
        End If
        dlg.Dispose()
    End Sub
End Class
