' Stand-in for CtrlLlsen.ctrlDatePicker, a date picker that can be made read-only and cleared.
' Written from its one caller (003 mdUtil, which locks and clears input controls), with only the
' members it sets: ReadOnlyCtrl and Text.
Public Class ctrlDatePicker
    Inherits DateTimePicker

    Private _bReadOnlyCtrl As Boolean
    Private _bBlank As Boolean
    Private _nFormat As DateTimePickerFormat
    Private _szCustomFormat As String

    ''' <summary>
    ''' A read-only picker keeps its value: the user can neither type nor drop the calendar.
    ''' </summary>
    Public Property ReadOnlyCtrl As Boolean
        Get
            Return _bReadOnlyCtrl
        End Get
        Set(ByVal value As Boolean)
            _bReadOnlyCtrl = value
            Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' An empty Text blanks the picker until a date is set or picked again.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return If(_bBlank, "", MyBase.Text)
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                If _bBlank Then Exit Property
                _bBlank = True
                _nFormat = Format
                _szCustomFormat = CustomFormat
                Format = DateTimePickerFormat.Custom
                CustomFormat = " "
            Else
                MyBase.Text = value
            End If
        End Set
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        If _bBlank Then
            _bBlank = False
            CustomFormat = _szCustomFormat
            Format = _nFormat
        End If
        MyBase.OnValueChanged(eventargs)
    End Sub
End Class
