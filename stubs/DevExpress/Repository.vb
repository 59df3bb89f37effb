' Stand-in for DevExpress.XtraEditors.Repository, .Controls and .Mask: the "Properties" objects of the
' editors and their helper collections. An editor listens to its properties and applies each change
' to the WinForms control it is built on.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Globalization
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask

Namespace DevExpress.XtraEditors.Mask

    Public Enum MaskType
        None
        DateTime
        Numeric
    End Enum

    Public Class MaskProperties
        Friend Event Changed As EventHandler
        Private _EditMask As String = ""
        Private _MaskType As MaskType = MaskType.None
        Private _UseMaskAsDisplayFormat As Boolean

        Public Property EditMask As String
            Get
                Return _EditMask
            End Get
            Set(value As String)
                _EditMask = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property MaskType As MaskType
            Get
                Return _MaskType
            End Get
            Set(value As MaskType)
                _MaskType = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property UseMaskAsDisplayFormat As Boolean
            Get
                Return _UseMaskAsDisplayFormat
            End Get
            Set(value As Boolean)
                _UseMaskAsDisplayFormat = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    ''' <summary>The text box part of an editor; here it only carries the editor's mask.</summary>
    Public Class TextBoxMaskBox
        Private ReadOnly _Mask As MaskProperties

        Friend Sub New(mask As MaskProperties)
            _Mask = mask
        End Sub

        Public ReadOnly Property Mask As MaskProperties
            Get
                Return _Mask
            End Get
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Combo
        Glyph
    End Enum

    Public Enum BorderStyles
        Simple
        Style3D
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum ShowDropDown
        Never
    End Enum

    ''' <summary>A button of a button editor; the WinForms controls draw their own.</summary>
    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits Collection(Of EditorButton)

        Public Sub AddRange(buttons As EditorButton())
            For Each btn As EditorButton In buttons
                Add(btn)
            Next
        End Sub
    End Class

    ''' <summary>The items of a combo box editor, kept in step with the WinForms ComboBox.</summary>
    Public Class ComboBoxItemCollection
        Inherits Collection(Of Object)
        Friend Target As ComboBox

        Public Sub AddRange(items As Object())
            For Each item As Object In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Object)
            MyBase.InsertItem(index, item)
            Target?.Items.Insert(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Target?.Items.RemoveAt(index)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Object)
            MyBase.SetItem(index, item)
            If Target IsNot Nothing Then Target.Items(index) = item
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Target?.Items.Clear()
        End Sub
    End Class

    ''' <summary>A value of a lookup list with the text shown for it.</summary>
    Friend Class ListItem
        Public ReadOnly Value As Object
        Public ReadOnly Description As String

        Public Sub New(value As Object, description As String)
            Me.Value = value
            Me.Description = description
        End Sub

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    ''' <summary>The items of a checked list, on the WinForms CheckedListBox that shows them.</summary>
    Public Class CheckedListBoxItemCollection
        Private ReadOnly _List As CheckedListBox

        Friend Sub New(list As CheckedListBox)
            _List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _List.Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                Return _List.Items(index)
            End Get
        End Property

        Public Function Add(value As Object, isChecked As Boolean) As Integer
            Return _List.Items.Add(value, isChecked)
        End Function

        ''' <summary>
        ''' The enabled argument is ignored, so every item can be checked, whereas DevExpress can
        ''' show an item as disabled.
        ''' </summary>
        Public Function Add(value As Object, state As CheckState, enabled As Boolean) As Integer
            Return _List.Items.Add(value, state)
        End Function

        Public Function GetCheckedValues() As List(Of Object)
            Dim lst As New List(Of Object)
            For Each item As Object In _List.CheckedItems
                lst.Add(If(TypeOf item Is ListItem, CType(item, ListItem).Value, item))
            Next
            Return lst
        End Function
    End Class

    Public Class LookUpColumnInfo
        Public Property FieldName As String
        Public Property Caption As String
        Public Property FormatType As FormatType
        Public Property FormatString As String

        Public Sub New()
        End Sub

        Public Sub New(fieldName As String, caption As String)
            Me.FieldName = fieldName
            Me.Caption = caption
        End Sub
    End Class

    Public Class LookUpColumnInfoCollection
        Inherits Collection(Of LookUpColumnInfo)
    End Class

    Public Class ChangingEventArgs
        Inherits CancelEventArgs
        Private ReadOnly _OldValue As Object
        Private ReadOnly _NewValue As Object

        Public Sub New(oldValue As Object, newValue As Object)
            _OldValue = oldValue
            _NewValue = newValue
        End Sub

        Public ReadOnly Property OldValue As Object
            Get
                Return _OldValue
            End Get
        End Property

        ''' <summary>
        ''' Read-only here, where DevExpress lets a Changing handler set NewValue to replace the
        ''' value being entered.
        ''' </summary>
        Public ReadOnly Property NewValue As Object
            Get
                Return _NewValue
            End Get
        End Property
    End Class

    Public Delegate Sub ChangingEventHandler(sender As Object, e As ChangingEventArgs)

    Public Class AddNewValueEventArgs
        Inherits EventArgs
        Public Property NewValue As Object
    End Class

    Public Delegate Sub AddNewValueEventHandler(sender As Object, e As AddNewValueEventArgs)
End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Enum CalendarView
        [Default]
        TouchUI
    End Enum

    ''' <summary>The settings of an editor. Changed tells the editor to apply them.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Friend Event Changed As EventHandler
        Private _nInit As Integer
        Private _ReadOnly As Boolean
        Private ReadOnly _Appearance As New AppearanceObject

        Public Sub New()
            AddHandler _Appearance.Changed, AddressOf OnChanged
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _nInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _nInit -= 1
            OnChanged(Me, EventArgs.Empty)
        End Sub

        Protected Sub OnChanged(sender As Object, e As EventArgs)
            If _nInit = 0 Then RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Sub OnChanged()
            OnChanged(Me, EventArgs.Empty)
        End Sub

        Public Property [ReadOnly] As Boolean
            Get
                Return _ReadOnly
            End Get
            Set(value As Boolean)
                _ReadOnly = value
                OnChanged()
            End Set
        End Property

        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _Appearance
            End Get
        End Property

        ''' <summary>The text an editor with these settings shows for a value.</summary>
        Public Overridable Function GetDisplayText(editValue As Object) As String
            If editValue Is Nothing OrElse IsDBNull(editValue) Then Return ""
            Return editValue.ToString()
        End Function
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Private _MaxLength As Integer
        Private ReadOnly _Mask As New MaskProperties
        Private ReadOnly _DisplayFormat As New FormatInfo
        Private ReadOnly _EditFormat As New FormatInfo

        ''' <summary>
        ''' Only the mask and DisplayFormat raise Changed here; a change to EditFormat,
        ''' AllowNullInput or AllowFocused reaches no editor through this event.
        ''' </summary>
        Public Sub New()
            AddHandler _Mask.Changed, AddressOf OnChanged
            AddHandler _DisplayFormat.Changed, AddressOf OnChanged
        End Sub

        Public Property MaxLength As Integer
            Get
                Return _MaxLength
            End Get
            Set(value As Integer)
                _MaxLength = value
                OnChanged()
            End Set
        End Property

        Public Property AllowNullInput As DefaultBoolean = DefaultBoolean.True
        Public Property AllowFocused As Boolean = True

        Public ReadOnly Property Mask As MaskProperties
            Get
                Return _Mask
            End Get
        End Property

        Public ReadOnly Property DisplayFormat As FormatInfo
            Get
                Return _DisplayFormat
            End Get
        End Property

        Public ReadOnly Property EditFormat As FormatInfo
            Get
                Return _EditFormat
            End Get
        End Property

        Public Overrides Function GetDisplayText(editValue As Object) As String
            If _DisplayFormat.FormatType <> FormatType.None Then Return _DisplayFormat.Format(editValue)
            Return MyBase.GetDisplayText(editValue)
        End Function

        ''' <summary>The pattern a date or time is shown in: the display format, else the edit mask.</summary>
        Friend Function DatePattern(fallback As String) As String
            Dim sz As String = _DisplayFormat.CellFormat
            If sz = "" OrElse _Mask.UseMaskAsDisplayFormat Then sz = _Mask.EditMask
            If sz = "" Then sz = fallback
            ' A one-letter standard pattern such as "d" or "Y" stands for the culture's own pattern.
            If sz.Length = 1 Then sz = CultureInfo.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns(sz(0))(0)
            Return sz
        End Function
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Private _TextEditStyle As TextEditStyles = TextEditStyles.Standard

        Public ReadOnly Property Buttons As New EditorButtonCollection
        Public Property BorderStyle As BorderStyles = BorderStyles.Style3D

        Public Property TextEditStyle As TextEditStyles
            Get
                Return _TextEditStyle
            End Get
            Set(value As TextEditStyles)
                _TextEditStyle = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit

        Public ReadOnly Property Items As New ComboBoxItemCollection
        Public ReadOnly Property AppearanceDropDown As New AppearanceObject
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit
        Public Property CalendarView As CalendarView
        Public Property CalendarTimeEditing As DefaultBoolean
        Public Property VistaCalendarViewStyle As VistaCalendarViewStyle
        Public Property ShowDropDown As ShowDropDown
        Public Property AllowDropDownWhenReadOnly As DefaultBoolean

        Public Property EditMask As String
            Get
                Return Mask.EditMask
            End Get
            Set(value As String)
                Mask.EditMask = value
            End Set
        End Property

        Public Overrides Function GetDisplayText(editValue As Object) As String
            If editValue Is Nothing OrElse IsDBNull(editValue) Then Return ""
            Return CDate(editValue).ToString(DatePattern("d"))
        End Function
    End Class

    ''' <summary>Data source, value and display fields of a lookup editor.</summary>
    Public Class RepositoryItemLookUpEditBase
        Inherits RepositoryItemButtonEdit
        Private _DataSource As Object
        Private _DisplayMember As String = ""
        Private _ValueMember As String = ""

        Public Property NullText As String = ""

        Public Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(value As Object)
                _DataSource = value
                OnChanged()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return _DisplayMember
            End Get
            Set(value As String)
                _DisplayMember = If(value, "")
                OnChanged()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _ValueMember
            End Get
            Set(value As String)
                _ValueMember = If(value, "")
                OnChanged()
            End Set
        End Property

        ''' <summary>The rows of the data source: a DataSet gives its first table.</summary>
        Friend Function SourceList() As IList
            Dim src As Object = _DataSource
            If TypeOf src Is DataSet AndAlso CType(src, DataSet).Tables.Count > 0 Then src = CType(src, DataSet).Tables(0)
            If TypeOf src Is IListSource Then src = CType(src, IListSource).GetList()
            Return TryCast(src, IList)
        End Function

        ''' <summary>The rows of the data source as value and display text.</summary>
        Friend Function ListItems() As List(Of ListItem)
            Dim lst As New List(Of ListItem)
            Dim src As IList = SourceList()
            If src Is Nothing Then Return lst
            For Each row As Object In src
                Dim v As Object = FieldValue(row, _ValueMember)
                Dim d As Object = FieldValue(row, If(_DisplayMember = "", _ValueMember, _DisplayMember))
                lst.Add(New ListItem(v, If(d Is Nothing OrElse IsDBNull(d), "", d.ToString())))
            Next
            Return lst
        End Function

        Private Shared Function FieldValue(row As Object, field As String) As Object
            If field = "" Then Return row
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(field, True)
            Return If(prop Is Nothing, Nothing, prop.GetValue(row))
        End Function

        Public Function GetDisplayValueByKeyValue(keyValue As Object) As Object
            For Each item As ListItem In ListItems()
                If Object.Equals(item.Value, keyValue) OrElse (item.Value IsNot Nothing AndAlso keyValue IsNot Nothing AndAlso item.Value.ToString() = keyValue.ToString()) Then Return item.Description
            Next
            Return Nothing
        End Function

        Public Overrides Function GetDisplayText(editValue As Object) As String
            If editValue Is Nothing OrElse IsDBNull(editValue) Then Return NullText
            Dim d As Object = GetDisplayValueByKeyValue(editValue)
            Return If(d Is Nothing, NullText, d.ToString())
        End Function
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemLookUpEditBase

        Public ReadOnly Property Columns As New LookUpColumnInfoCollection
        Public Property ShowHeader As Boolean = True
        Public Property PopupSizeable As Boolean = True
    End Class

    Public Class RepositoryItemSearchLookUpEdit
        Inherits RepositoryItemLookUpEditBase

        Friend Owner As SearchLookUpEdit
        Private _View As XtraGrid.Views.Grid.GridView

        ''' <summary>The grid view of the popup; it reads its rows from the lookup list.</summary>
        Public Property View As XtraGrid.Views.Grid.GridView
            Get
                Return _View
            End Get
            Set(value As XtraGrid.Views.Grid.GridView)
                _View = value
                If value IsNot Nothing Then value.LookUp = Owner
            End Set
        End Property
        Public Property PopupFilterMode As PopupFilterMode
        Public Property ShowAddNewButton As Boolean
    End Class

    Public Class RepositoryItemCheckedComboBoxEdit
        Inherits RepositoryItemLookUpEditBase
        Friend Items As CheckedListBoxItemCollection

        Public Property DropDownRows As Integer = 7
        Public Property IncrementalSearch As Boolean
        Public Property PopupFormSize As Size

        ''' <summary>
        ''' Returns Nothing until something assigns Items, since nothing here creates the
        ''' collection, whereas DevExpress always gives the properties' item collection.
        ''' </summary>
        Public Function GetItems() As CheckedListBoxItemCollection
            Return Items
        End Function

        ''' <summary>The texts of the values in a list, or in a "1, 2" text, joined by ", ".</summary>
        Public Overrides Function GetDisplayText(editValue As Object) As String
            Dim values As IEnumerable = Nothing
            If TypeOf editValue Is String Then
                values = CStr(editValue).Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToList()
            ElseIf TypeOf editValue Is IEnumerable Then
                values = CType(editValue, IEnumerable)
            End If
            If values Is Nothing Then Return MyBase.GetDisplayText(editValue)
            Dim texts As New List(Of String)
            For Each v As Object In values
                Dim d As Object = GetDisplayValueByKeyValue(v)
                texts.Add(If(d Is Nothing, Convert.ToString(v), d.ToString()))
            Next
            Return String.Join(", ", texts)
        End Function
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private _Caption As String = ""

        Public Property Caption As String
            Get
                Return _Caption
            End Get
            Set(value As String)
                _Caption = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem
        Private _Minimum As Integer
        Private _Maximum As Integer = 100
        Private _Step As Integer = 10

        Public Property Minimum As Integer
            Get
                Return _Minimum
            End Get
            Set(value As Integer)
                _Minimum = value
                OnChanged()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _Maximum
            End Get
            Set(value As Integer)
                _Maximum = value
                OnChanged()
            End Set
        End Property

        Public Property [Step] As Integer
            Get
                Return _Step
            End Get
            Set(value As Integer)
                _Step = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemMarqueeProgressBar
        Inherits RepositoryItemProgressBar
    End Class

    ''' <summary>Shows a picture in a grid cell.</summary>
    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
        Public Property AutoHeight As Boolean
    End Class
End Namespace
