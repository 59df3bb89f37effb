' Stand-in for DevExpress.Utils, DevExpress.LookAndFeel, DevExpress.Data and DevExpress.Data.Filtering:
' the appearance, format and filter objects the parts set, applied to plain WinForms controls.
Imports System.Drawing.Drawing2D
Imports System.Globalization

Namespace DevExpress.Utils

    ''' <summary>
    ''' DevExpress's DefaultBoolean also has a Default member, which this stub lacks.
    ''' </summary>
    Public Enum DefaultBoolean
        [True]
        [False]
    End Enum

    Public Enum FormatType
        None
        Numeric
        DateTime
        Custom
    End Enum

    ''' <summary>
    ''' DevExpress's HorzAlignment also has Near, and its VertAlignment has Top and Bottom; this
    ''' stub offers none of these, so only default, centred or far placement can be set.
    ''' </summary>
    Public Enum HorzAlignment
        [Default]
        Center
        Far
    End Enum

    Public Enum VertAlignment
        [Default]
        Center
    End Enum

    Public Enum WordWrap
        [Default]
        Wrap
    End Enum

    ''' <summary>A .NET format pattern applied to values shown in an editor or a grid column.</summary>
    Public Class FormatInfo
        Public Event Changed As EventHandler
        Private _FormatType As FormatType = FormatType.None
        Private _FormatString As String = ""

        Public Property FormatType As FormatType
            Get
                Return _FormatType
            End Get
            Set(value As FormatType)
                _FormatType = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property FormatString As String
            Get
                Return _FormatString
            End Get
            Set(value As String)
                _FormatString = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The pattern as a DataGridView cell format: "{0:n2}" becomes "n2".</summary>
        Public ReadOnly Property CellFormat As String
            Get
                If _FormatType = FormatType.None Then Return ""
                Dim sz As String = _FormatString
                If sz.StartsWith("{0:") AndAlso sz.EndsWith("}") Then sz = sz.Substring(3, sz.Length - 4)
                Return sz
            End Get
        End Property

        Public Function Format(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Dim sz As String = CellFormat
            If sz = "" OrElse Not TypeOf value Is IFormattable Then Return value.ToString()
            Return CType(value, IFormattable).ToString(sz, CultureInfo.CurrentCulture)
        End Function
    End Class

    Public Class TextOptions
        Friend Owner As AppearanceObject
        Private _HAlignment As HorzAlignment
        Private _VAlignment As VertAlignment
        Private _WordWrap As WordWrap

        Public Property HAlignment As HorzAlignment
            Get
                Return _HAlignment
            End Get
            Set(value As HorzAlignment)
                _HAlignment = value
                Owner?.OnChanged()
            End Set
        End Property

        Public Property VAlignment As VertAlignment
            Get
                Return _VAlignment
            End Get
            Set(value As VertAlignment)
                _VAlignment = value
                Owner?.OnChanged()
            End Set
        End Property

        Public Property WordWrap As WordWrap
            Get
                Return _WordWrap
            End Get
            Set(value As WordWrap)
                _WordWrap = value
                Owner?.OnChanged()
            End Set
        End Property

        ''' <summary>The alignment as a WinForms ContentAlignment, centred vertically by default.</summary>
        Friend Function ToContentAlignment(fallback As ContentAlignment) As ContentAlignment
            If _HAlignment = HorzAlignment.Default AndAlso _VAlignment = VertAlignment.Default Then Return fallback
            Dim nRow As Integer = 1
            Dim nCol As Integer = If(_HAlignment = HorzAlignment.Center, 1, If(_HAlignment = HorzAlignment.Far, 2, 0))
            Return CType(1 << (nRow * 4 + nCol), ContentAlignment)
        End Function
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    ''' <summary>Colours, font and alignment; every change is handed to the owner, which applies it.</summary>
    Public Class AppearanceObject
        Public Event Changed As EventHandler
        Private _BackColor As Color = Color.Empty
        Private _BackColor2 As Color = Color.Empty
        Private _BorderColor As Color = Color.Empty
        Private _ForeColor As Color = Color.Empty
        Private _Font As Font
        Private _GradientMode As LinearGradientMode = LinearGradientMode.Horizontal
        Private ReadOnly _TextOptions As New TextOptions
        Private ReadOnly _Options As New AppearanceOptions

        Public Sub New()
            _TextOptions.Owner = Me
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(value As Color)
                _BackColor = value
                OnChanged()
            End Set
        End Property

        Public Property BackColor2 As Color
            Get
                Return _BackColor2
            End Get
            Set(value As Color)
                _BackColor2 = value
                OnChanged()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return _BorderColor
            End Get
            Set(value As Color)
                _BorderColor = value
                OnChanged()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _ForeColor
            End Get
            Set(value As Color)
                _ForeColor = value
                OnChanged()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _Font
            End Get
            Set(value As Font)
                _Font = value
                OnChanged()
            End Set
        End Property

        Public Property GradientMode As LinearGradientMode
            Get
                Return _GradientMode
            End Get
            Set(value As LinearGradientMode)
                _GradientMode = value
                OnChanged()
            End Set
        End Property

        Public ReadOnly Property Options As AppearanceOptions
            Get
                Return _Options
            End Get
        End Property

        Public ReadOnly Property TextOptions As TextOptions
            Get
                Return _TextOptions
            End Get
        End Property

        ''' <summary>Puts the colours and font that are set on a control.</summary>
        Friend Sub ApplyTo(ctl As Control)
            ' This stub ignores the Use flags in Options: any non-empty colour or set font is
            ' applied even when its flag is False. DevExpress applies an appearance property only
            ' while its Use flag is on, and setting the property there turns the flag on; the
            ' setters in this stub leave the flags untouched.
            If Not _BackColor.IsEmpty Then ctl.BackColor = _BackColor
            If Not _ForeColor.IsEmpty Then ctl.ForeColor = _ForeColor
            If _Font IsNot Nothing Then ctl.Font = _Font
        End Sub

        ''' <summary>Paints the back colour, or the gradient to BackColor2, and the border colour.</summary>
        Friend Sub PaintBackground(g As Graphics, rc As Rectangle)
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            ' This stub fills only a gradient, and only when both BackColor and BackColor2 are
            ' set; a BackColor alone paints nothing here, whereas a DevExpress appearance fills it
            ' as a solid colour.
            If Not _BackColor.IsEmpty AndAlso Not _BackColor2.IsEmpty Then
                Using br As New LinearGradientBrush(rc, _BackColor, _BackColor2, _GradientMode)
                    g.FillRectangle(br, rc)
                End Using
            End If
            If Not _BorderColor.IsEmpty Then
                Using pen As New Pen(_BorderColor)
                    g.DrawRectangle(pen, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                End Using
            End If
        End Sub
    End Class

    Public Class AppearanceObjectEx
        Inherits AppearanceObject
    End Class

    ''' <summary>Which parts of a layout are saved; only the full layout is asked for.</summary>
    Public Class OptionsLayoutBase
        Private Shared ReadOnly _FullLayout As New OptionsLayoutBase

        Public Shared ReadOnly Property FullLayout As OptionsLayoutBase
            Get
                Return _FullLayout
            End Get
        End Property
    End Class
End Namespace

Namespace DevExpress.LookAndFeel

    Public Enum LookAndFeelStyle
        Flat
    End Enum

    ''' <summary>The skin choice; WinForms draws its own style, so it is only kept.</summary>
    Public Class UserLookAndFeel
        Public Property Style As LookAndFeelStyle
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class
End Namespace

Namespace DevExpress.Data

    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum

    Public Enum SummaryItemType
        Sum
        None
    End Enum

    Public Enum UnboundColumnType
        Bound
        [Object]
    End Enum

    ''' <summary>The filter of a grid view; setting it filters the bound DataView.</summary>
    Public Class CurrencyDataController
        Private ReadOnly _View As XtraGrid.Views.Grid.GridView
        Private _FilterCriteria As Filtering.CriteriaOperator

        Friend Sub New(view As XtraGrid.Views.Grid.GridView)
            _View = view
        End Sub

        Public Property FilterCriteria As Filtering.CriteriaOperator
            Get
                Return _FilterCriteria
            End Get
            Set(value As Filtering.CriteriaOperator)
                _FilterCriteria = value
                _View.ApplyFilter(If(value Is Nothing, "", value.ToRowFilter()))
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.Data.Filtering

    ''' <summary>A filter condition; each kind writes itself as a DataView.RowFilter expression.</summary>
    Public MustInherit Class CriteriaOperator
        Friend MustOverride Function ToRowFilter() As String
    End Class

    Public Class CriteriaOperatorCollection
        Inherits List(Of CriteriaOperator)
    End Class

    Public Class OperandProperty
        Inherits CriteriaOperator
        Friend ReadOnly PropertyName As String

        Public Sub New(propertyName As String)
            Me.PropertyName = propertyName
        End Sub

        Friend Overrides Function ToRowFilter() As String
            Return "[" & PropertyName.Replace("]", "\]") & "]"
        End Function
    End Class

    Public Class ConstantValue
        Inherits CriteriaOperator
        Public Property Value As Object

        Public Sub New(value As Object)
            Me.Value = value
        End Sub

        Friend Overrides Function ToRowFilter() As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return "NULL"
            If TypeOf Value Is String Then Return "'" & CStr(Value).Replace("'", "''") & "'"
            If TypeOf Value Is Date Then Return "#" & CDate(Value).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
            If TypeOf Value Is Boolean Then Return If(CBool(Value), "true", "false")
            Return Convert.ToString(Value, CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Enum FunctionOperatorType
        Contains
    End Enum

    Public Class FunctionOperator
        Inherits CriteriaOperator
        Public Property OperatorType As FunctionOperatorType
        Public ReadOnly Property Operands As New CriteriaOperatorCollection

        Friend Overrides Function ToRowFilter() As String
            ' Contains(field, text): the text anywhere in the field's text.
            Dim szText As String = CStr(CType(Operands(1), ConstantValue).Value)
            szText = szText.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
            Return "CONVERT(" & Operands(0).ToRowFilter() & ", 'System.String') LIKE '%" & szText & "%'"
        End Function
    End Class

    Public Enum GroupOperatorType
        [Or]
    End Enum

    Public Class GroupOperator
        Inherits CriteriaOperator
        Public Property OperatorType As GroupOperatorType
        Public ReadOnly Property Operands As New CriteriaOperatorCollection

        Friend Overrides Function ToRowFilter() As String
            Return "(" & String.Join(" OR ", Operands.Select(Function(o) "(" & o.ToRowFilter() & ")")) & ")"
        End Function
    End Class
End Namespace
