''' <summary>
''' On-screen keyboard, the letter sibling of ctlPadNum. Each key raises NumClick with its
''' character; the special keys send "back", "clear" and "enter", and the Aa key switches the
''' letters between upper and lower case.
''' </summary>
Public Class ctlPadKeyboard
    Private Shared ReadOnly _aszRow() As String = {"1 2 3 4 5 6 7 8 9 0 back", "Q W E R T Y U I O P clear", _
                                                   "A S D F G H J K L - enter", "Aa Z X C V B N M , . space"}
    Private _bSizeSmall As Boolean = True
    Private _bUpper As Boolean = True
    Dim _txtControl As TextBox = Nothing
    Public Event NumClick(ByVal sender As Object, ByVal szNum As String)

    Public Property TextBoxControl() As TextBox
        Get
            Return (Me._txtControl)
        End Get
        Set(ByVal Value As TextBox)
            Me._txtControl = Value
        End Set
    End Property

    ''' <summary>
    ''' True gives the 643 x 260 keyboard, False one a third larger.
    ''' </summary>
    Public Property SizeSmall() As Boolean
        Get
            Return (Me._bSizeSmall)
        End Get
        Set(ByVal Value As Boolean)
            Me._bSizeSmall = Value
            Call LayoutKeys()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        For nRow As Integer = 0 To _aszRow.Length - 1
            For Each szKey As String In _aszRow(nRow).Split(" "c)
                Dim bt As New Button
                bt.Tag = szKey
                bt.Text = If(szKey = "space", "", If(szKey.Length > 2, StrConv(szKey, VbStrConv.ProperCase), szKey))
                bt.Margin = New Padding(0)
                bt.UseVisualStyleBackColor = True
                AddHandler bt.Click, AddressOf btKey_Click
                Me.Controls.Add(bt)
            Next
        Next
        Call LayoutKeys()
    End Sub

    ''' <summary>
    ''' Each row has 11 places; the last key of a row takes what is left of it.
    ''' </summary>
    Private Sub LayoutKeys()
        Dim nKeyW As Integer = If(_bSizeSmall, 58, 77)
        Dim nKeyH As Integer = If(_bSizeSmall, 65, 86)
        Dim n As Integer = 0
        For nRow As Integer = 0 To _aszRow.Length - 1
            Dim aszKey() As String = _aszRow(nRow).Split(" "c)
            For nCol As Integer = 0 To aszKey.Length - 1
                Dim nW As Integer = If(nCol = aszKey.Length - 1, (11 - nCol) * nKeyW, nKeyW)
                Me.Controls(n).Bounds = New Rectangle(nCol * nKeyW, nRow * nKeyH, nW, nKeyH)
                n += 1
            Next
        Next
        Me.Size = New Size(11 * nKeyW + 5, _aszRow.Length * nKeyH)
    End Sub

    Private Sub btKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim szKey As String = sender.Tag
        Select Case szKey
            Case "Aa"
                _bUpper = Not _bUpper
                For Each bt As Control In Me.Controls
                    If CStr(bt.Tag).Length = 1 Then bt.Text = If(_bUpper, bt.Text.ToUpper, bt.Text.ToLower)
                Next
            Case "space"
                RaiseEvent NumClick(Me, " ")
            Case "back", "clear", "enter"
                RaiseEvent NumClick(Me, szKey)
            Case Else
                RaiseEvent NumClick(Me, sender.Text)
        End Select
        Call DoTextBoxSel()
    End Sub

    Private Sub DoTextBoxSel()
        ' With no linked text box, presses are only reported.
        If Not (Me._txtControl Is Nothing) Then
            Me._txtControl.Focus()
            Me._txtControl.SelectionStart = Me._txtControl.TextLength
        End If
    End Sub
End Class
