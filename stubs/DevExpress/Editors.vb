' Stand-in for DevExpress.XtraEditors: each editor is the matching WinForms control with the
' DevExpress "Properties", an EditValue that holds and shows the value, and the events the parts handle.
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Enum PopupFilterMode
        StartsWith
        Contains
    End Enum

    Public Enum LabelAutoSizeMode
        Horizontal
        None
        Vertical
    End Enum

    Public Enum VistaCalendarViewStyle
        [Default]
        YearView
    End Enum

    Friend Module EditValues
        ''' <summary>Nothing and DBNull are the same empty value; 5 and "5" are the same value.</summary>
        Public Function SameValue(a As Object, b As Object) As Boolean
            Dim bNullA As Boolean = a Is Nothing OrElse IsDBNull(a)
            Dim bNullB As Boolean = b Is Nothing OrElse IsDBNull(b)
            If bNullA OrElse bNullB Then Return bNullA AndAlso bNullB
            Return a.Equals(b) OrElse a.ToString() = b.ToString()
        End Function
    End Module

    ''' <summary>A text box; EditValue is the value last set while the text still shows it, else the text (Nothing while nothing was set or typed).</summary>
    Public Class TextEdit
        Inherits TextBox
        Public Event EditValueChanged As EventHandler
        Private ReadOnly _Properties As RepositoryItemTextEdit
        Private _Value As Object
        Private _ValueText As String

        Public Sub New()
            Me.New(New RepositoryItemTextEdit)
        End Sub

        Protected Sub New(props As RepositoryItemTextEdit)
            _Properties = props
            AddHandler props.Changed, AddressOf ApplyProperties
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return _Properties
            End Get
        End Property

        ''' <summary>
        ''' StyleController is only held here and changes nothing about the editor; in DevExpress,
        ''' assigning one gives the editor that controller's shared appearance and look-and-feel.
        ''' </summary>
        Public Property StyleController As Object

        Private Sub ApplyProperties(sender As Object, e As EventArgs)
            MyBase.ReadOnly = _Properties.ReadOnly
            MaxLength = If(_Properties.MaxLength > 0, _Properties.MaxLength, 32767)
            _Properties.Appearance.ApplyTo(Me)
            Select Case _Properties.Appearance.TextOptions.HAlignment
                Case HorzAlignment.Center : TextAlign = HorizontalAlignment.Center
                Case HorzAlignment.Far : TextAlign = HorizontalAlignment.Right
            End Select
            If _ValueText IsNot Nothing Then EditValue = _Value
        End Sub

        Public Property EditValue As Object
            Get
                If _ValueText IsNot Nothing AndAlso Text = _ValueText Then Return _Value
                ' The editor starts empty, with no value, until one is set or typed.
                If _ValueText Is Nothing AndAlso Text = "" Then Return Nothing
                Return Text
            End Get
            Set(value As Object)
                Dim szText As String = _Properties.GetDisplayText(value)
                _Value = value
                _ValueText = szText
                If Text = szText Then Return
                Text = szText
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A numeric mask lets only a number be typed; "d" only a whole one.</summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If _Properties.Mask.MaskType = MaskType.Numeric AndAlso Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
                Dim bDecimal As Boolean = Not _Properties.Mask.EditMask.StartsWith("d")
                If Not (e.KeyChar = "-"c OrElse (bDecimal AndAlso (e.KeyChar = "."c OrElse e.KeyChar = ","c))) Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            MyBase.New(New RepositoryItemMemoEdit)
            Multiline = True
            ScrollBars = ScrollBars.Vertical
            AcceptsReturn = True
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property

        Public Property UseOptimizedRendering As Boolean
    End Class

    ''' <summary>
    ''' The common part of the editors built on a ComboBox: EditValue with its events, QueryPopUp,
    ''' and read-only mode, which keeps the list closed and ignores keys and the wheel.
    ''' </summary>
    Public MustInherit Class PopupBaseEdit
        Inherits ComboBox
        Public Event EditValueChanged As EventHandler
        Public Event EditValueChanging As ChangingEventHandler
        Public Event QueryPopUp As CancelEventHandler
        Protected _Value As Object
        Protected _Syncing As Boolean

        Public Property StyleController As Object

        Protected MustOverride ReadOnly Property IsReadOnly As Boolean

        ''' <summary>The value the list or text shows now.</summary>
        Protected MustOverride Function ShownValue() As Object

        ''' <summary>Makes the list or text show a value.</summary>
        Protected MustOverride Sub ShowValue(value As Object)

        Public Property EditValue As Object
            Get
                Return _Value
            End Get
            Set(value As Object)
                If Not ChangeValue(value) Then Sync(_Value)
            End Set
        End Property

        Protected Sub Sync(value As Object)
            _Syncing = True
            Try
                ShowValue(value)
            Finally
                _Syncing = False
            End Try
        End Sub

        ''' <summary>Raises EditValueChanging and, unless it is cancelled, takes the value and raises EditValueChanged.</summary>
        Private Function ChangeValue(value As Object) As Boolean
            If SameValue(value, _Value) AndAlso (value Is Nothing) = (_Value Is Nothing) Then
                _Value = value
                Sync(value)
                Return True
            End If
            Dim args As New ChangingEventArgs(_Value, value)
            RaiseEvent EditValueChanging(Me, args)
            If args.Cancel Then Return False
            _Value = value
            Sync(value)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            Return True
        End Function

        Protected Sub OnShownValueChanged()
            If _Syncing Then Return
            If Not ChangeValue(ShownValue()) Then Sync(_Value)
        End Sub

        ''' <summary>EditValue follows the chosen item before SelectedIndexChanged is raised; a cancelled change goes back.</summary>
        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            If Not _Syncing AndAlso Not ChangeValue(ShownValue()) Then
                Sync(_Value)
                Return
            End If
            MyBase.OnSelectedIndexChanged(e)
        End Sub

        Protected Overrides Sub OnDropDown(e As EventArgs)
            MyBase.OnDropDown(e)
            Dim args As New CancelEventArgs
            RaiseEvent QueryPopUp(Me, args)
            If args.Cancel OrElse IsReadOnly Then BeginInvoke(New MethodInvoker(Sub() DroppedDown = False))
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If IsReadOnly AndAlso e.KeyCode <> Keys.Tab Then e.SuppressKeyPress = True : e.Handled = True
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If IsReadOnly Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If IsReadOnly AndAlso TypeOf e Is HandledMouseEventArgs Then CType(e, HandledMouseEventArgs).Handled = True : Return
            MyBase.OnMouseWheel(e)
        End Sub
    End Class

    ''' <summary>A combo box over Properties.Items; EditValue is the selected item, or the typed text.</summary>
    Public Class ComboBoxEdit
        Inherits PopupBaseEdit
        Private ReadOnly _Properties As New RepositoryItemComboBox

        Public Sub New()
            _Properties.Items.Target = Me
            AddHandler _Properties.Changed, AddressOf ApplyProperties
        End Sub

        Public ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return _Properties
            End Get
        End Property

        Protected Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return _Properties.ReadOnly
            End Get
        End Property

        Private Sub ApplyProperties(sender As Object, e As EventArgs)
            Dim style As ComboBoxStyle = If(_Properties.TextEditStyle = TextEditStyles.Standard, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            If DropDownStyle <> style Then
                DropDownStyle = style
                Sync(_Value)
            End If
            _Properties.Appearance.ApplyTo(Me)
        End Sub

        Protected Overrides Function ShownValue() As Object
            If SelectedIndex >= 0 Then Return SelectedItem
            If DropDownStyle = ComboBoxStyle.DropDown AndAlso Text <> "" Then Return Text
            Return Nothing
        End Function

        Protected Overrides Sub ShowValue(value As Object)
            Dim idx As Integer = -1
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                For i As Integer = 0 To Items.Count - 1
                    If SameValue(Items(i), value) Then idx = i : Exit For
                Next
            End If
            SelectedIndex = idx
            If idx < 0 AndAlso DropDownStyle = ComboBoxStyle.DropDown Then Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If DropDownStyle <> ComboBoxStyle.DropDown OrElse SelectedIndex >= 0 Then Return
            OnShownValueChanged()
            If SelectedIndex >= 0 Then SelectionStart = Text.Length ' the typed text equals an item: the caret stays at its end
        End Sub
    End Class

    ''' <summary>
    ''' A lookup: the list shows the DisplayMember of each row of Properties.DataSource, and EditValue
    ''' is the ValueMember of the chosen row. A value set before the rows arrive is shown once they do.
    ''' </summary>
    Public MustInherit Class LookUpEditBase
        Inherits PopupBaseEdit
        Private _BoundList As IBindingList

        Protected Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            AddHandler LookUpProperties.Changed, AddressOf ApplyProperties
        End Sub

        Friend MustOverride ReadOnly Property LookUpProperties As RepositoryItemLookUpEditBase

        Protected Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return LookUpProperties.ReadOnly
            End Get
        End Property

        Private Sub ApplyProperties(sender As Object, e As EventArgs)
            Dim lst As IBindingList = TryCast(LookUpProperties.SourceList(), IBindingList)
            If lst IsNot _BoundList Then
                If _BoundList IsNot Nothing Then RemoveHandler _BoundList.ListChanged, AddressOf OnListChanged
                _BoundList = lst
                If lst IsNot Nothing Then AddHandler lst.ListChanged, AddressOf OnListChanged
            End If
            LookUpProperties.Appearance.ApplyTo(Me)
            FillList()
        End Sub

        Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
            If e.ListChangedType <> ListChangedType.ItemChanged OrElse e.PropertyDescriptor Is Nothing Then FillList()
        End Sub

        Private Sub FillList()
            _Syncing = True
            Try
                BeginUpdate()
                Items.Clear()
                For Each item As ListItem In LookUpProperties.ListItems()
                    Items.Add(item)
                Next
                EndUpdate()
                ShowValue(_Value)
            Finally
                _Syncing = False
            End Try
        End Sub

        Protected Overrides Function ShownValue() As Object
            If SelectedIndex < 0 Then Return Nothing
            Return CType(SelectedItem, ListItem).Value
        End Function

        Protected Overrides Sub ShowValue(value As Object)
            Dim idx As Integer = -1
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                For i As Integer = 0 To Items.Count - 1
                    If SameValue(CType(Items(i), ListItem).Value, value) Then idx = i : Exit For
                Next
            End If
            SelectedIndex = idx
        End Sub
    End Class

    Public Class LookUpEdit
        Inherits LookUpEditBase
        Private _Properties As RepositoryItemLookUpEdit

        Friend Overrides ReadOnly Property LookUpProperties As RepositoryItemLookUpEditBase
            Get
                If _Properties Is Nothing Then _Properties = New RepositoryItemLookUpEdit
                Return _Properties
            End Get
        End Property

        Public ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return CType(LookUpProperties, RepositoryItemLookUpEdit)
            End Get
        End Property

        Public Property ItemIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(value As Integer)
                SelectedIndex = value
            End Set
        End Property
    End Class

    ''' <summary>A lookup whose popup view reads the same rows; with ShowAddNewButton its menu offers "Add New".</summary>
    Public Class SearchLookUpEdit
        Inherits LookUpEditBase
        Public Event AddNewValue As AddNewValueEventHandler
        Private _Properties As RepositoryItemSearchLookUpEdit
        Private ReadOnly _AddNewMenu As New ContextMenuStrip

        Public Sub New()
            _AddNewMenu.Items.Add("Add New", Nothing, AddressOf OnAddNew)
        End Sub

        Friend Overrides ReadOnly Property LookUpProperties As RepositoryItemLookUpEditBase
            Get
                If _Properties Is Nothing Then _Properties = New RepositoryItemSearchLookUpEdit With {.Owner = Me}
                Return _Properties
            End Get
        End Property

        Public ReadOnly Property Properties As RepositoryItemSearchLookUpEdit
            Get
                Return CType(LookUpProperties, RepositoryItemSearchLookUpEdit)
            End Get
        End Property

        ''' <summary>
        ''' In this stub the Add New choice comes from a right-click menu on the box itself; in
        ''' DevExpress, ShowAddNewButton puts an Add New button in the popup.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Right AndAlso Properties.ShowAddNewButton AndAlso Not IsReadOnly Then _AddNewMenu.Show(Me, e.Location)
        End Sub

        Private Sub OnAddNew(sender As Object, e As EventArgs)
            Dim args As New AddNewValueEventArgs
            RaiseEvent AddNewValue(Me, args)
            If args.NewValue IsNot Nothing Then EditValue = args.NewValue
        End Sub
    End Class

    ''' <summary>
    ''' A text box with a drop button that opens a checked list of the rows of Properties.DataSource.
    ''' EditValue is the checked values joined by ", ", and the text shows their display texts.
    ''' </summary>
    Public Class CheckedComboBoxEdit
        Inherits UserControl
        Private ReadOnly _Properties As New RepositoryItemCheckedComboBoxEdit
        Private ReadOnly _Text As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Fill, .BackColor = SystemColors.Window}
        Private ReadOnly _Button As New Button With {.Text = "▾", .Dock = DockStyle.Right, .Width = 20, .TabStop = False}
        Private ReadOnly _List As New CheckedListBox With {.CheckOnClick = True, .Dock = DockStyle.Fill}
        Private ReadOnly _Drop As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual}
        Private ReadOnly _Closer As PopupCloser

        ''' <summary>Closes the open list when a mouse button goes down outside it.</summary>
        Private Class PopupCloser
            Implements IMessageFilter
            Public Popup As Form

            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Const WM_LBUTTONDOWN As Integer = &H201, WM_RBUTTONDOWN As Integer = &H204
                If (m.Msg = WM_LBUTTONDOWN OrElse m.Msg = WM_RBUTTONDOWN) AndAlso Not Popup.Bounds.Contains(Control.MousePosition) Then Popup.Hide()
                Return False
            End Function
        End Class

        Public Sub New()
            Controls.Add(_Text)
            Controls.Add(_Button)
            Height = _Text.PreferredHeight
            _Properties.Items = New CheckedListBoxItemCollection(_List)
            _Drop.Controls.Add(_List)
            AddHandler _Drop.VisibleChanged, Sub()
                                                 If _Drop.Visible Then Application.AddMessageFilter(_Closer) Else Application.RemoveMessageFilter(_Closer)
                                             End Sub
            _Closer = New PopupCloser With {.Popup = _Drop}
            AddHandler _List.KeyDown, Sub(sender, e)
                                          If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Enter Then _Drop.Hide()
                                      End Sub
            AddHandler _Properties.Changed, AddressOf FillList
            AddHandler _Button.Click, AddressOf OpenList
            AddHandler _Text.Click, AddressOf OpenList
            AddHandler _List.ItemCheck, Sub(sender, e) ShowChecked(e.Index, e.NewValue = CheckState.Checked)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemCheckedComboBoxEdit
            Get
                Return _Properties
            End Get
        End Property

        Private Sub FillList(sender As Object, e As EventArgs)
            Dim checkedValues As List(Of Object) = _Properties.Items.GetCheckedValues()
            _List.Items.Clear()
            For Each item As ListItem In _Properties.ListItems()
                _List.Items.Add(item, checkedValues.Any(Function(v) SameValue(v, item.Value)))
            Next
            ShowChecked()
        End Sub

        Private Sub OpenList(sender As Object, e As EventArgs)
            If _Drop.Visible Then
                _Drop.Hide()
                Return
            End If
            If _Properties.ReadOnly OrElse _List.Items.Count = 0 Then Return
            Dim nRows As Integer = Math.Min(Math.Max(_Properties.DropDownRows, 1), _List.Items.Count)
            _Drop.Font = Font
            _Drop.Bounds = New Rectangle(PointToScreen(New Point(0, Height)), New Size(Math.Max(Width, 120), nRows * _List.ItemHeight + 6))
            _Drop.Show(FindForm())
            _List.Focus()
        End Sub

        ''' <summary>Shows the texts of the checked items; while an item's check changes, its new state counts.</summary>
        Private Sub ShowChecked(Optional changing As Integer = -1, Optional bChecked As Boolean = False)
            Dim texts As New List(Of String)
            For i As Integer = 0 To _List.Items.Count - 1
                If If(i = changing, bChecked, _List.GetItemChecked(i)) Then texts.Add(_List.Items(i).ToString())
            Next
            _Text.Text = String.Join(", ", texts)
        End Sub

        Public Sub CheckAll()
            For i As Integer = 0 To _List.Items.Count - 1
                _List.SetItemChecked(i, True)
            Next
            ShowChecked()
        End Sub

        Public Property EditValue As Object
            Get
                Return String.Join(", ", _Properties.Items.GetCheckedValues().Select(Function(v) Convert.ToString(v)))
            End Get
            Set(value As Object)
                Dim values As String() = If(value Is Nothing OrElse IsDBNull(value), {}, value.ToString().Split(","c).Select(Function(s) s.Trim()).ToArray())
                For i As Integer = 0 To _List.Items.Count - 1
                    _List.SetItemChecked(i, values.Contains(Convert.ToString(CType(_List.Items(i), ListItem).Value)))
                Next
                ShowChecked()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The common part of DateEdit and TimeEdit on a DateTimePicker: EditValue may be empty, which
    ''' shows a blank box; the pattern comes from the display format or the mask.
    ''' </summary>
    Public MustInherit Class DateEditBase
        Inherits DateTimePicker
        Public Event EditValueChanged As EventHandler
        Private _Value As Object
        Private _Syncing As Boolean

        Protected Sub New()
            Format = DateTimePickerFormat.Custom
            FitCalendarFont()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            FitCalendarFont()
        End Sub

        ''' <summary>
        ''' Mono's calendar makes a day's cell one Font.Height high and draws no line that does not fit
        ''' in it whole: where the font's line is taller (DejaVu Sans 8.25 pt, 14 px in 13) the days and
        ''' their names stay blank. The calendar takes the editor's font at the nearest size whose line fits.
        ''' </summary>
        Private Sub FitCalendarFont()
            Dim fnt As Font = Font
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                Do While g.MeasureString("30", fnt, PointF.Empty, StringFormat.GenericTypographic).Height > fnt.Height AndAlso fnt.Size < Font.Size * 2
                    fnt = New Font(Font.FontFamily, fnt.Size + 0.25F, Font.Style)
                Loop
            End Using
            CalendarFont = fnt
        End Sub

        Protected MustOverride ReadOnly Property EditProperties As RepositoryItemTextEdit
        Protected MustOverride ReadOnly Property DefaultPattern As String

        Public Property StyleController As Object

        Protected Sub ApplyProperties(sender As Object, e As EventArgs)
            EditProperties.Appearance.ApplyTo(Me)
            RefreshEditValue()
        End Sub

        Public Sub RefreshEditValue()
            _Syncing = True
            Try
                If _Value Is Nothing Then
                    CustomFormat = " "
                    ' The calendar of an empty box opens on today with no time of day, which a day picked keeps.
                    Value = Today
                Else
                    Dim d As Date = CDate(_Value)
                    Value = If(d < MinDate, MinDate, If(d > MaxDate, MaxDate, d))
                    CustomFormat = EditProperties.DatePattern(DefaultPattern)
                End If
            Finally
                _Syncing = False
            End Try
        End Sub

        Public Property EditValue As Object
            Get
                Return _Value
            End Get
            Set(value As Object)
                If value IsNot Nothing AndAlso (IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value) = "")) Then value = Nothing
                If value IsNot Nothing Then value = CDate(value)
                Dim bChanged As Boolean = Not SameValue(value, _Value)
                _Value = value
                RefreshEditValue()
                If bChanged Then RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Function DateValue() As Date
            Return If(_Value Is Nothing, Date.MinValue, CDate(_Value))
        End Function

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            If _Syncing Then Return
            If EditProperties.ReadOnly Then
                RefreshEditValue()
                Return
            End If
            MyBase.OnValueChanged(e)
            EditValue = Value
        End Sub

        ''' <summary>Closing the calendar on an empty box takes the date shown, even when it did not change.</summary>
        Protected Overrides Sub OnCloseUp(e As EventArgs)
            MyBase.OnCloseUp(e)
            If _Value Is Nothing AndAlso Not EditProperties.ReadOnly Then EditValue = Value
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If EditProperties.ReadOnly AndAlso e.KeyCode <> Keys.Tab Then e.SuppressKeyPress = True : e.Handled = True
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    Public Class DateEdit
        Inherits DateEditBase
        Private _Properties As RepositoryItemDateEdit

        Public Sub New()
            AddHandler Properties.Changed, AddressOf ApplyProperties
            RefreshEditValue()
        End Sub

        Public ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                If _Properties Is Nothing Then _Properties = New RepositoryItemDateEdit
                Return _Properties
            End Get
        End Property

        Protected Overrides ReadOnly Property EditProperties As RepositoryItemTextEdit
            Get
                Return Properties
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultPattern As String
            Get
                Return "d"
            End Get
        End Property

        Public Property DateTime As Date
            Get
                Return DateValue()
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property
    End Class

    Public Class TimeEdit
        Inherits DateEditBase
        Private _Properties As RepositoryItemTimeEdit

        Public Sub New()
            ShowUpDown = True
            AddHandler Properties.Changed, AddressOf ApplyProperties
            RefreshEditValue()
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTimeEdit
            Get
                If _Properties Is Nothing Then _Properties = New RepositoryItemTimeEdit
                Return _Properties
            End Get
        End Property

        Protected Overrides ReadOnly Property EditProperties As RepositoryItemTextEdit
            Get
                Return Properties
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultPattern As String
            Get
                Return "HH:mm:ss"
            End Get
        End Property

        Public Property Time As Date
            Get
                Return DateValue()
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new TextBoxMaskBox over the mask on each read, so two reads never give the same
        ''' object; in DevExpress, MaskBox is the editor's own inner text box, and every read
        ''' returns that one box.
        ''' </summary>
        Public ReadOnly Property MaskBox As TextBoxMaskBox
            Get
                Return New TextBoxMaskBox(Properties.Mask)
            End Get
        End Property
    End Class

    ''' <summary>A check box; EditValue is Checked, Properties.Caption its text.</summary>
    Public Class CheckEdit
        Inherits CheckBox
        Private ReadOnly _Properties As New RepositoryItemCheckEdit

        Public Sub New()
            AddHandler _Properties.Changed, AddressOf ApplyProperties
        End Sub

        Public ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return _Properties
            End Get
        End Property

        Public Property StyleController As Object

        Private Sub ApplyProperties(sender As Object, e As EventArgs)
            Text = _Properties.Caption
            AutoCheck = Not _Properties.ReadOnly
            _Properties.Appearance.ApplyTo(Me)
        End Sub

        Public Property EditValue As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CBool(value)
            End Set
        End Property
    End Class

    ''' <summary>A label that sizes itself to its text unless AutoSizeMode says otherwise.</summary>
    Public Class LabelControl
        Inherits Label
        Private ReadOnly _Appearance As New AppearanceObject
        Private _AutoSizeMode As LabelAutoSizeMode = LabelAutoSizeMode.Horizontal

        Public Sub New()
            AutoSize = True
            AddHandler _Appearance.Changed, AddressOf ApplyAppearance
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _Appearance
            End Get
        End Property

        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _AutoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _AutoSizeMode = value
                AutoSize = value = LabelAutoSizeMode.Horizontal
            End Set
        End Property

        Private Sub ApplyAppearance(sender As Object, e As EventArgs)
            _Appearance.ApplyTo(Me)
            TextAlign = _Appearance.TextOptions.ToContentAlignment(ContentAlignment.TopLeft)
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button
        Private ReadOnly _Appearance As New AppearanceObject

        Public Sub New()
            AddHandler _Appearance.Changed, Sub() _Appearance.ApplyTo(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _Appearance
            End Get
        End Property

        Public Property StyleController As Object
    End Class

    ''' <summary>A panel that paints its appearance: back colour, gradient and border colour.</summary>
    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Private ReadOnly _Appearance As New AppearanceObject

        Public Sub New()
            AddHandler _Appearance.Changed, Sub()
                                                _Appearance.ApplyTo(Me)
                                                Invalidate()
                                            End Sub
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _Appearance
            End Get
        End Property

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            _Appearance.PaintBackground(e.Graphics, ClientRectangle)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SplitContainerControl
        Inherits SplitContainer

        Public Property SplitterPosition As Integer
            Get
                Return SplitterDistance
            End Get
            Set(value As Integer)
                If value > 0 Then SplitterDistance = value
            End Set
        End Property
    End Class

    Public Class SplitterControl
        Inherits Splitter
    End Class

    Public Class ProgressBarControl
        Inherits ProgressBar
        Private ReadOnly _Properties As New RepositoryItemProgressBar

        Public Sub New()
            AddHandler _Properties.Changed, Sub()
                                                Minimum = _Properties.Minimum
                                                Maximum = _Properties.Maximum
                                                [Step] = _Properties.Step
                                            End Sub
        End Sub

        Public ReadOnly Property Properties As RepositoryItemProgressBar
            Get
                Return _Properties
            End Get
        End Property

        Public Property Position As Integer
            Get
                Return Value
            End Get
            Set(value As Integer)
                Me.Value = Math.Min(Math.Max(value, Minimum), Maximum)
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return Position
            End Get
            Set(value As Object)
                Position = If(value Is Nothing OrElse IsDBNull(value), Minimum, CInt(value))
            End Set
        End Property
    End Class

    ''' <summary>A progress bar that runs without end while it is shown; EditValue is its text.</summary>
    Public Class MarqueeProgressBarControl
        Inherits ProgressBar

        Public Sub New()
            Style = ProgressBarStyle.Marquee
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemMarqueeProgressBar
        Public Property EditValue As Object
    End Class

    ''' <summary>A checked list whose Items also take a check state and an enabled flag.</summary>
    Public Class CheckedListBoxControl
        Inherits CheckedListBox
        Implements ISupportInitialize
        Private ReadOnly _Items As CheckedListBoxItemCollection

        Public Sub New()
            _Items = New CheckedListBoxItemCollection(Me)
        End Sub

        Public Shadows ReadOnly Property Items As CheckedListBoxItemCollection
            Get
                Return _Items
            End Get
        End Property

        Public ReadOnly Property ItemCount As Integer
            Get
                Return MyBase.Items.Count
            End Get
        End Property

        Public Overloads Function GetItemText(index As Integer) As String
            Return MyBase.GetItemText(MyBase.Items(index))
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
