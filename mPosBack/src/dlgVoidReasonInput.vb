''' <summary>
''' Dialog that collects a line of text, or a longer item name, and closes with OK or Cancel.
''' Callers set the two public flags before showing it: Load reads one to reshape the layout, and
''' the OK handler reads the other to decide whether blank input is accepted.
''' </summary>
Public Class dlgVoidReasonInput

    ''' <summary>
    ''' Read only in Load, so setting it after the form has loaded has no effect on the layout.
    ''' </summary>
    Public _bIsChangeItemName As Boolean = False
    Public _bAllowEmpty As Boolean = False
    Private Sub dlgVoidReasonInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _bIsChangeItemName = True Then
            lbReason.Text = "Item Name"
            lbReason.Top = 20
            txtReason.Top = 55
            txtReason.Height = 120
            txtReason.Multiline = True
            txtReason.MaxLength = 250
            txtReason.ScrollBars = ScrollBars.Both
            ' Grows the form by 50 to make room for the taller text box.
            Me.Height = Me.Height + 50
        End If
    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        If _bAllowEmpty = False Then
            If txtReason.Text.Trim() = "" Then
                ' Whitespace-only text counts as empty, so the dialog stays open with no message
                ' shown.
                Exit Sub
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cancel_Button.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
