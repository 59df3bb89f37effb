''' <summary>
''' Dialog that collects a table number from an on-screen number pad or the keyboard. Pressing OK
''' stores the cleaned-up text in _szTblNum and closes the dialog with an OK result. If the text is
''' empty, the dialog stays open.
''' </summary>
Public Class dlgOrder_SpTable

    ''' <summary>
    ''' Set only by btOK_Click. Callers should read it after the dialog returns DialogResult.OK.
    ''' </summary>
    Public _szTblNum As String


    Private Sub dlgOrder_SpTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgOrder_SpTable))

        ' Binds the number pad to the table-number box; the pad raises NumClick for every key it
        ' sends.
        Me.CtlPadNum1.TextBoxControl = Me.txtTblNum
        Me.CtlPadNum1.KeyMinus = True
    End Sub


    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub


    ''' <summary>
    ''' The pad sends the command words "enter", "clear" and "back"; any other string is appended as
    ''' typed.
    ''' </summary>
    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            Me.btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtTblNum.Text = ""
        ElseIf szNum = "back" Then
            ' Guard against an empty box, where Length - 1 would give Substring a negative length.
            If txtTblNum.Text.Length = 0 Then Exit Sub
            txtTblNum.Text = txtTblNum.Text.Substring(0, txtTblNum.Text.Length - 1)
        Else
            ' Deleting any selection first means a selected "2" in "12" followed by a 5 gives
            ' "15", not "125".
            Me.txtTblNum.SelectedText = ""
            txtTblNum.Text &= szNum
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dlgBarcode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' When the box has focus it handles keys itself; otherwise keystrokes are redirected into
        ' it.
        If Me.ActiveControl.Equals(txtTblNum) Then
        Else

            ' Chr(8) is backspace, so it removes the last character instead of being appended.
            If e.KeyChar = Chr(8) Then
                If txtTblNum.Text.Length = 0 Then Exit Sub
                txtTblNum.Text = txtTblNum.Text.Substring(0, txtTblNum.Text.Length - 1)
                Exit Sub
            End If
            txtTblNum.Focus()
            txtTblNum.Text &= e.KeyChar
            ' Moves the caret to the end so later typing continues after the appended text.
            txtTblNum.SelectionStart = txtTblNum.Text.Length
        End If
    End Sub

    Private Sub frmOrder_Login_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtTblNum.Focus()

    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        _szTblNum = mdTrimNoSp(txtTblNum.Text)
        ' Turns full-width commas into ASCII commas so either kind of comma separates table
        ' numbers alike.
        _szTblNum = _szTblNum.Replace("，", ",")
        ' Empty input returns without a result, so the dialog stays open.
        If _szTblNum.Trim = "" Then Exit Sub
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
