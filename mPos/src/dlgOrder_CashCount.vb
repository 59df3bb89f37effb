''' <summary>
''' Counts the drawer by denomination, 0.01 up to 100 in the order of the TChrTrn count columns, and
''' returns the counted total in _decAmt and the counts in _lstCashCount. txtTtlCash may show the
''' amount the drawer should hold.
''' </summary>
Public Class dlgOrder_CashCount
    ''' <summary>
    ''' Twelve values whose index matches the position in _txtCount and in _lstCashCount, so count i
    ''' is always multiplied by _decDenom(i).
    ''' </summary>
    Private Shared ReadOnly _decDenom() As Decimal = {0.01D, 0.05D, 0.1D, 0.2D, 0.5D, 1D, 2D, 5D, 10D, 20D, 50D, 100D}
    ''' <summary>
    ''' When set before the dialog loads, it prefills the boxes in denomination order, and boxes
    ''' past its length start empty.
    ''' </summary>
    Public _lstCashCount As List(Of Integer) = Nothing
    Public _decAmt As Decimal = 0
    ''' <summary>Asks before accepting a count that differs from the expected total.</summary>
    Public _bWarningMsg As Boolean = False
    Public _bCloseFirstCash As Boolean = False
    Private _txtCount(11) As TextBox

    Private Sub dlgOrder_CashCount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To _decDenom.Length - 1
            Dim lb As New Label
            ' Two columns of six, with i \ 6 picking the column and i Mod 6 the row; for example,
            ' i = 7 (5.00) lands at x 250, y 105.
            lb.SetBounds(20 + (i \ 6) * 230, 60 + (i Mod 6) * 45, 80, 35)
            lb.Text = _decDenom(i).ToString("0.00")
            lb.ForeColor = Color.White
            lb.Font = New Font("Arial", 14.0!)
            lb.TextAlign = ContentAlignment.MiddleRight
            _txtCount(i) = New TextBox
            _txtCount(i).SetBounds(110 + (i \ 6) * 230, 60 + (i Mod 6) * 45, 100, 35)
            _txtCount(i).Font = New Font("Arial", 14.0!)
            _txtCount(i).TextAlign = HorizontalAlignment.Right
            _txtCount(i).Text = If(_lstCashCount IsNot Nothing AndAlso i < _lstCashCount.Count, _lstCashCount(i).ToString, "")
            ' The handlers are attached after the prefill, so filling the boxes raises no
            ' TextChanged; the CalTotal call at the end of Load computes the first total once.
            AddHandler _txtCount(i).TextChanged, AddressOf txtCount_TextChanged
            AddHandler _txtCount(i).Enter, AddressOf txtCount_Enter
            Controls.Add(lb)
            Controls.Add(_txtCount(i))
        Next
        ' The pad starts on the 0.01 box, and txtCount_Enter moves it to whichever box gets focus.
        CtlPadNum1.TextBoxControl() = _txtCount(0)
        CalTotal()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub txtCount_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        CtlPadNum1.TextBoxControl() = sender
    End Sub

    Private Sub txtCount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CalTotal()
    End Sub

    ''' <summary>Each count times its note or coin value, e.g. 3 x 50.00 + 4 x 0.10 = 150.40.</summary>
    Private Sub CalTotal()
        _decAmt = 0
        For i As Integer = 0 To _decDenom.Length - 1
            ' CInt rounds a fractional entry to a whole count before it is multiplied.
            _decAmt += CInt(mdUtil.mdVal(_txtCount(i).Text)) * _decDenom(i)
        Next
        txtCashRcv.Text = _decAmt.ToString("#,##0.00;-#,##0.00")
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        Dim txt As TextBox = CtlPadNum1.TextBoxControl()
        If szNum = "enter" Then
            ' Enter moves to the next count, and from the last one confirms.
            Dim i As Integer = Array.IndexOf(_txtCount, txt)
            If i < _txtCount.Length - 1 Then _txtCount(i + 1).Focus() Else btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txt.Text = ""
        ElseIf szNum = "back" Then
            If txt.Text.Length > 0 Then txt.Text = txt.Text.Substring(0, txt.Text.Length - 1)
        Else
            ' Clearing the selection first makes a digit replace a selected count instead of being
            ' appended to it.
            txt.SelectedText = ""
            txt.Text += szNum
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        ' _decAmt still holds the last computed total after a cancel, so callers must check
        ' DialogResult.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' The total is recomputed so the comparison and the returned amount match the boxes as
        ' they are now.
        CalTotal()
        If _bWarningMsg AndAlso txtTtlCash.Visible AndAlso _decAmt <> mdUtil.mdVal(txtTtlCash.Text) Then
            If dlgMsgBox.ShowMsg(Me, "Cash count " & _decAmt.ToString("#,##0.00") & " differs from total cash " & txtTtlCash.Text & ". Continue?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        End If
        ' A new list is built, so a list passed in for the prefill is not changed.
        _lstCashCount = New List(Of Integer)
        For i As Integer = 0 To _txtCount.Length - 1
            _lstCashCount.Add(CInt(mdUtil.mdVal(_txtCount(i).Text)))
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
