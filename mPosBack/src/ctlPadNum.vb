''' <summary>
''' Numeric keypad control that turns clicks on its digit, dot and clear buttons into NumClick
''' events carrying a key string. After each click it refocuses an optional attached TextBox with
''' the caret at its end. The dot button doubles as an enter key and the clear button as a minus
''' key. KeyDot and KeyMinus switch these roles, changing both the button labels and the string
''' raised.
''' </summary>
Public Class ctlPadNum
    Dim _bKeyDot As Boolean = True
    Dim _bMinus As Boolean = False
    Dim _txtControl As TextBox = Nothing
    ''' <summary>
    ''' Holds the dot button's original label and font, captured the first time KeyDot is turned
    ''' off; a null _fntDot means nothing was saved yet.
    ''' </summary>
    Dim _szDotText As String = Nothing
    Dim _fntDot As Font = Nothing
    Public Event NumClick(ByVal sender As Object, ByVal szNum As String)

    Public Property TextBoxControl() As TextBox
        Get
            Return (Me._txtControl)
        End Get
        Set(ByVal Value As TextBox)
            Me._txtControl = Value
        End Set
    End Property

    Public Property KeyDot() As Boolean
        Get
            Return (Me._bKeyDot)
        End Get
        Set(ByVal Value As Boolean)
            Me._bKeyDot = Value
            If (Value) Then
                ' Restores only when something was saved, so setting True before any False leaves
                ' the designer label alone.
                If Not (Me._fntDot Is Nothing) Then
                    Me.btDot.Text = Me._szDotText
                    Me.btDot.Font = Me._fntDot
                End If
            ElseIf Not (Value) Then
                ' Saves only on the first switch-off, so a repeated False cannot overwrite the
                ' original with the replacement glyph.
                If (Me._fntDot Is Nothing) Then
                    Me._szDotText = Me.btDot.Text
                    Me._fntDot = Me.btDot.Font
                End If
                Me.btDot.Text = "8"
                Me.btDot.Font = New Font("Wingdings 3", 26)
            End If
        End Set
    End Property

    Public Property KeyMinus() As Boolean
        Get
            Return (Me._bMinus)
        End Get
        Set(ByVal Value As Boolean)
            Me._bMinus = Value
            If Not (Value) Then
                Me.btClr.Text = "X"
            Else
                Me.btClr.Text = "-"
            End If
        End Set
    End Property

    Private Sub ctlPadNum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.Transparent
    End Sub

    Private Sub btNum_ClickButtonArea(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bt07.ClickButtonArea, bt08.ClickButtonArea, bt09.ClickButtonArea, bt04.ClickButtonArea, bt05.ClickButtonArea, bt06.ClickButtonArea, bt03.ClickButtonArea, bt02.ClickButtonArea, bt01.ClickButtonArea, bt00.ClickButtonArea, btDot.ClickButtonArea
        ' Digit buttons send their label text unchanged; only btDot is remapped, to "." or "enter"
        ' depending on KeyDot.
        Dim vv As String = sender.Text
        If (sender.Equals(btDot)) Then
            If (_bKeyDot) Then
                vv = "."
            Else
                vv = "enter"
            End If
        End If
        RaiseEvent NumClick(Me, vv)
        Call DoTextBoxSel()
    End Sub

    Private Sub btMinus_ClickButtonArea(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btClr.ClickButtonArea
        If (_bMinus) Then
            ' With KeyMinus on, the label "-" set by KeyMinus is sent; otherwise the fixed string
            ' "clear".
            RaiseEvent NumClick(Me, sender.Text)
        Else
            RaiseEvent NumClick(Me, "clear")
        End If
        Call DoTextBoxSel()
    End Sub

    Private Sub DoTextBoxSel()
        If Not (Me._txtControl Is Nothing) Then
            Me._txtControl.Focus()
            ' Puts the caret after the last character so later input lands at the end.
            Me._txtControl.SelectionStart = Me._txtControl.TextLength
        End If
    End Sub


End Class
