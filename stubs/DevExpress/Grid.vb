' Stand-in for DevExpress.XtraGrid: a GridControl is a DataGridView over a BindingSource, and its
' GridView sets the grid up from its columns and options, maps row handles to the bound rows, sums the
' footer, raises the events the parts handle, saves its layout and exports the rows it shows.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid

    Public Class GridControl
        Inherits UserControl
        Implements ISupportInitialize
        Public Const InvalidRowHandle As Integer = Integer.MinValue
        Friend ReadOnly Grid As New DataGridView
        Friend ReadOnly Footer As New Panel With {.Dock = DockStyle.Bottom, .Height = 22, .Visible = False}
        Friend ReadOnly Binding As New RowBinding With {.Grid = Grid}
        Private _DataSource As Object
        Private _MainView As BaseView
        Private _nUpdate As Integer
        Private _cellCommitted As DataGridViewCell
        Private _bNewRowClicked As Boolean
        Private _bNewRowEdit As Boolean

        ''' <summary>
        ''' The bound rows. Mono's grid moves its current cell off a removed last row into its new row, and
        ''' begins a row there: the new row is left out meanwhile, so that the row above becomes current, as
        ''' in DevExpress.
        ''' </summary>
        Friend Class RowBinding
            Inherits BindingSource
            Friend Grid As DataGridView

            Protected Overrides Sub OnListChanged(e As ListChangedEventArgs)
                Dim bLeaveOut As Boolean = Grid IsNot Nothing AndAlso Grid.AllowUserToAddRows AndAlso e.ListChangedType = ListChangedType.ItemDeleted AndAlso e.NewIndex = Count AndAlso Grid.CurrentCell?.RowIndex = e.NewIndex
                If bLeaveOut Then Grid.AllowUserToAddRows = False
                MyBase.OnListChanged(e)
                If bLeaveOut Then Grid.AllowUserToAddRows = True
            End Sub
        End Class

        Public Sub New()
            With Grid
                .Dock = DockStyle.Fill
                .AutoGenerateColumns = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = True
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .BackgroundColor = SystemColors.Window
                .RowHeadersWidth = 24
                .DataSource = Binding
            End With
            Controls.Add(Grid)
            Controls.Add(Footer)
            AddHandler Footer.Paint, Sub(sender, e) CType(_MainView, GridView)?.PaintFooter(e.Graphics)
            AddHandler Grid.ColumnWidthChanged, Sub() Footer.Invalidate()
            AddHandler Grid.Scroll, Sub() Footer.Invalidate()
            AddHandler Binding.ListChanged, Sub() Footer.Invalidate()
            AddHandler Grid.Leave, Sub() EndRowEdits(False)
            ' So does a click on a listed row: Mono's grid begins blank rows when the click leaves its new row. Which row
            ' was clicked is seen as the button goes down: by CellClick the grid has begun rows where its new row was.
            AddHandler Grid.MouseDown, Sub(sender, e) _bNewRowClicked = IsNewItemRow(Grid.HitTest(e.X, e.Y).RowIndex)
            ' A click gives the grid the keys, as in Windows: Mono's click makes it the active control but focuses it only while
            ' its window has the focus, which no window has again after a message box that no active window owned (Xvfb).
            AddHandler Grid.MouseDown, Sub() Grid.Focus()
            AddHandler Grid.CellClick, Sub(sender, e) If e.RowIndex >= 0 AndAlso Not _bNewRowClicked Then EndRowEdits(False)
            ' Mono's grid begins a second new row only once the rows it made are put right.
            AddHandler Grid.CellEndEdit, AddressOf Grid_CellEndEdit
            AddHandler Grid.CellBeginEdit, Sub(sender, e) _bNewRowEdit = IsNewItemRow(e.RowIndex)
        End Sub

        ''' <summary>
        ''' Whether the row stands for DevExpress's new item row: Mono's new row, or a row the grid began there,
        ''' pending or committed blank (the one drawn selected under the last name).
        ''' </summary>
        Private Function IsNewItemRow(ByVal nRow As Integer) As Boolean
            If nRow < 0 OrElse nRow >= Grid.RowCount Then Return False
            If nRow = Grid.NewRowIndex Then Return True
            Dim drv As DataRowView = TryCast(Grid.Rows(nRow).DataBoundItem, DataRowView)
            Return drv IsNot Nothing AndAlso (drv.IsNew OrElse IsBlank(drv.Row))
        End Function

        ''' <summary>
        ''' An edit begun in the new item row (IsNewItemRow: as the cell was seen when the edit began) commits the
        ''' row as it ends (Enter, or Tab out of it), as DevExpress's new item row does: Mono's grid then makes its
        ''' new row current and begins another row there, and on the way cancels the row still pending, which held
        ''' the typed value.
        ''' </summary>
        Private Sub Grid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
            If _bNewRowEdit Then
                Binding.EndEdit()
                _cellCommitted = Grid.CurrentCell
            End If
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(Sub() EndRowEdits(True)))
        End Sub

        ''' <summary>
        ''' Mono's grid keeps a typed value in the cell until the edit ends and adds a second row when
        ''' typing starts in its new row: leaving the grid or a cell ends the edit and drops the rows the
        ''' grid added that were left blank, as DevExpress's new item row commits only a row that was
        ''' filled. Mono's grid is then told that no new row is being edited (it would begin no other)
        ''' and shows the rows again under a new placeholder, where typing goes on; so too after a typed row
        ''' was committed, unless the current cell went on to another row kept or another cell of it. A grid
        ''' left (bGoOn False) is left on no row there: a row Mono's grid began in its new row would stay
        ''' in the table, where DevExpress's new item row adds none for a click alone, and the name above would
        ''' become current, where DevExpress's new item row, a row begun there included, gives Delete no row.
        ''' </summary>
        Private Sub EndRowEdits(ByVal bGoOn As Boolean)
            Dim cell As DataGridViewCell = Grid.CurrentCell
            Dim nNewRowCol As Integer = If(cell IsNot Nothing AndAlso IsNewItemRow(cell.RowIndex), cell.ColumnIndex, -1)
            Dim drvCurrent As DataRowView = If(cell Is Nothing, Nothing, TryCast(cell.OwningRow.DataBoundItem, DataRowView))
            Dim bAddRows As Boolean = Grid.AllowUserToAddRows
            Grid.EndEdit()
            Grid.AllowUserToAddRows = False
            Binding.EndEdit()
            ' The row typed in may not be the current one: Mono's grid adds its rows around it.
            For Each drv As DataRowView In Binding.List.OfType(Of DataRowView)().ToArray()
                drv.EndEdit()
            Next
            For Each drv As DataRowView In Binding.List.OfType(Of DataRowView)().ToArray()
                Dim dr As DataRow = drv.Row
                If IsBlank(dr) Then dr.Table.Rows.Remove(dr)
            Next
            If nNewRowCol < 0 AndAlso _cellCommitted IsNot Nothing AndAlso (cell Is _cellCommitted OrElse drvCurrent Is Nothing OrElse drvCurrent.Row.RowState = DataRowState.Detached) Then nNewRowCol = _cellCommitted.ColumnIndex
            _cellCommitted = Nothing
            Dim fiNewRowEditing As Reflection.FieldInfo = GetType(DataGridView).GetField("new_row_editing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If fiNewRowEditing IsNot Nothing AndAlso CBool(fiNewRowEditing.GetValue(Grid)) Then
                fiNewRowEditing.SetValue(Grid, False)
                Binding.ResetBindings(False)
            End If
            Grid.AllowUserToAddRows = bAddRows
            If nNewRowCol >= 0 AndAlso Grid.NewRowIndex >= 0 Then Grid.CurrentCell = If(bGoOn, Grid(nNewRowCol, Grid.NewRowIndex), Nothing)
        End Sub

        Private Shared Function IsBlank(ByVal dr As DataRow) As Boolean
            Return dr.RowState = DataRowState.Added AndAlso dr.Table.Columns.Cast(Of DataColumn).All(Function(c) c.AutoIncrement OrElse Object.Equals(dr(c), c.DefaultValue))
        End Function

        Public ReadOnly Property ViewCollection As New ViewRepositoryCollection
        Public ReadOnly Property LevelTree As New GridLevelTree

        ''' <summary>The rows to show: a DataSet shows its first table.</summary>
        Public Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(value As Object)
                _DataSource = value
                Dim src As Object = value
                If TypeOf src Is DataSet AndAlso CType(src, DataSet).Tables.Count > 0 Then src = CType(src, DataSet).Tables(0)
                ' New rows begin at the first, as in DevExpress: Mono's grid would keep its current row, past the end of fewer rows.
                Binding.Position = 0
                Binding.DataSource = src
                Dim view As GridView = TryCast(_MainView, GridView)
                If view IsNot Nothing Then view.OnDataSourceChanged()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return _MainView
            End Get
            Set(value As BaseView)
                Dim old As GridView = TryCast(_MainView, GridView)
                If old IsNot Nothing Then old.Detach()
                _MainView = value
                If value IsNot Nothing AndAlso Not ViewCollection.Contains(value) Then ViewCollection.Add(value)
                Dim view As GridView = TryCast(value, GridView)
                If view IsNot Nothing Then view.Attach(Me)
            End Set
        End Property

        Friend ReadOnly Property IsUpdating As Boolean
            Get
                Return _nUpdate > 0
            End Get
        End Property

        Public Sub BeginUpdate()
            _nUpdate += 1
        End Sub

        Public Sub EndUpdate()
            _nUpdate = Math.Max(0, _nUpdate - 1)
            If _nUpdate = 0 Then CType(_MainView, GridView)?.BuildColumns()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        Private Function ShownRows() As ExportTable
            Return CType(_MainView, GridView).ExportRows()
        End Function

        Public Sub ExportToXls(filePath As String)
            ShownRows().WriteXls(filePath)
        End Sub

        Public Sub ExportToXlsx(filePath As String)
            ShownRows().WriteXlsx(filePath)
        End Sub

        Public Sub ExportToCsv(filePath As String)
            ShownRows().WriteSeparated(filePath, ",")
        End Sub

        Public Sub ExportToText(filePath As String)
            ShownRows().WriteSeparated(filePath, vbTab)
        End Sub

        Public Sub ExportToPdf(filePath As String)
            ShownRows().WritePdf(filePath)
        End Sub
    End Class

    Public Class ViewRepositoryCollection
        Inherits Collection(Of BaseView)

        Public Sub AddRange(views As BaseView())
            For Each v As BaseView In views
                Add(v)
            Next
        End Sub
    End Class

    ''' <summary>Detail levels of a master-detail grid; the grid shows the master rows only.</summary>
    Public Class GridLevelNode
        Public Property RelationName As String
    End Class

    Public Class GridLevelNodeCollection
        Inherits Collection(Of GridLevelNode)

        Public Sub AddRange(nodes As GridLevelNode())
            For Each n As GridLevelNode In nodes
                Add(n)
            Next
        End Sub
    End Class

    Public Class GridLevelTree
        Public ReadOnly Property Nodes As New GridLevelNodeCollection
    End Class

    Public Class GridGroupSummaryItem
        Public Property FieldName As String
        Public Property SummaryType As SummaryItemType
        Public Property DisplayFormat As String
        Public Property ShowInGroupColumnFooter As GridColumn
    End Class

    Public Class GridGroupSummaryItemCollection
        Inherits Collection(Of GridGroupSummaryItem)
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Class OptionsColumn
        Friend Event Changed As EventHandler
        Private _AllowEdit As Boolean = True
        Private _ReadOnly As Boolean

        Public Property AllowShowHide As Boolean = True
        ''' <summary>
        ''' TabStop is only stored in this stub, and Tab still enters the column. In DevExpress,
        ''' TabStop False makes the focus skip the column.
        ''' </summary>
        Public Property TabStop As Boolean = True

        Public Property AllowEdit As Boolean
            Get
                Return _AllowEdit
            End Get
            Set(value As Boolean)
                _AllowEdit = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _ReadOnly
            End Get
            Set(value As Boolean)
                _ReadOnly = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    ''' <summary>A footer sum of one field, shown with a format such as "{0:n2}".</summary>
    Public Class GridColumnSummaryItem
        Public Property SummaryType As SummaryItemType
        Public Property FieldName As String
        Public Property DisplayFormat As String
    End Class

    Public Class GridColumnSummaryItemCollection
        Inherits Collection(Of GridColumnSummaryItem)

        Public Overloads Function Add(summaryType As SummaryItemType, fieldName As String, displayFormat As String) As GridColumnSummaryItem
            Dim item As New GridColumnSummaryItem With {.SummaryType = summaryType, .FieldName = fieldName, .DisplayFormat = displayFormat}
            Add(item)
            Return item
        End Function
    End Class

    ''' <summary>A column of a grid view; every change is shown at once.</summary>
    Public Class GridColumn
        Inherits Component
        Friend View As GridView
        Friend _VisibleIndex As Integer = -1
        Private _FieldName As String = ""
        Private _Caption As String = ""
        Private _ColumnEdit As RepositoryItem
        Private _SortOrder As ColumnSortOrder = ColumnSortOrder.None
        Private _UnboundType As UnboundColumnType = UnboundColumnType.Bound
        Friend Width As Integer

        Public Sub New()
            AddHandler DisplayFormat.Changed, AddressOf OnChanged
            AddHandler OptionsColumn.Changed, AddressOf OnChanged
            AddHandler AppearanceCell.Changed, AddressOf OnChanged
            AddHandler AppearanceHeader.Changed, AddressOf OnChanged
        End Sub

        Private Sub OnChanged(sender As Object, e As EventArgs)
            View?.OnColumnChanged(Me)
        End Sub

        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property AppearanceCell As New AppearanceObjectEx
        Public ReadOnly Property AppearanceHeader As New AppearanceObjectEx
        Public ReadOnly Property Summary As New GridColumnSummaryItemCollection

        Public Property FieldName As String
            Get
                Return _FieldName
            End Get
            Set(value As String)
                _FieldName = If(value, "")
                View?.OnColumnsChanged()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return _Caption
            End Get
            Set(value As String)
                _Caption = If(value, "")
                OnChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ColumnEdit As RepositoryItem
            Get
                Return _ColumnEdit
            End Get
            Set(value As RepositoryItem)
                _ColumnEdit = value
                View?.OnColumnsChanged()
            End Set
        End Property

        Public Property UnboundType As UnboundColumnType
            Get
                Return _UnboundType
            End Get
            Set(value As UnboundColumnType)
                _UnboundType = value
                View?.OnColumnsChanged()
            End Set
        End Property

        Public Property SortOrder As ColumnSortOrder
            Get
                Return _SortOrder
            End Get
            Set(value As ColumnSortOrder)
                _SortOrder = value
                View?.ApplySort()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _VisibleIndex >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                VisibleIndex = If(value, Integer.MaxValue, -1)
            End Set
        End Property

        ''' <summary>The place among the shown columns; -1 hides the column, others move aside.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return _VisibleIndex
            End Get
            Set(value As Integer)
                If View Is Nothing Then
                    _VisibleIndex = Math.Max(-1, Math.Min(value, 0))
                Else
                    View.Columns.MoveTo(Me, value)
                End If
            End Set
        End Property

        Friend ReadOnly Property HeaderText As String
            Get
                Return If(_Caption <> "", _Caption, _FieldName)
            End Get
        End Property
    End Class

    Public Class GridColumnCollection
        Inherits Collection(Of GridColumn)
        Private ReadOnly _View As GridView

        Friend Sub New(view As GridView)
            _View = view
        End Sub

        ''' <summary>Adds a hidden column bound to a field.</summary>
        Public Function AddField(fieldName As String) As GridColumn
            Dim col As New GridColumn With {.FieldName = fieldName}
            Add(col)
            Return col
        End Function

        Public Function ColumnByFieldName(fieldName As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
        End Function

        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return ColumnByFieldName(fieldName)
            End Get
        End Property

        Public Sub AddRange(columns As GridColumn())
            For Each col As GridColumn In columns
                Add(col)
            Next
        End Sub

        ''' <summary>The shown columns in their order.</summary>
        Friend Function Shown() As List(Of GridColumn)
            Return Me.Where(Function(c) c.Visible).OrderBy(Function(c) c._VisibleIndex).ToList()
        End Function

        Friend Sub MoveTo(col As GridColumn, index As Integer)
            Dim lst As List(Of GridColumn) = Shown()
            If col IsNot Nothing Then
                lst.Remove(col)
                col._VisibleIndex = -1
            End If
            If col IsNot Nothing AndAlso index >= 0 Then lst.Insert(Math.Min(index, lst.Count), col)
            For i As Integer = 0 To lst.Count - 1
                lst(i)._VisibleIndex = i
            Next
            _View.OnColumnsChanged()
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            Dim nShow As Integer = item._VisibleIndex
            item._VisibleIndex = -1
            item.View = _View
            MyBase.InsertItem(index, item)
            If nShow >= 0 Then MoveTo(item, Integer.MaxValue) Else _View.OnColumnsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).View = Nothing
            MyBase.RemoveItem(index)
            MoveTo(Nothing, -1)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each col As GridColumn In Me
                col.View = Nothing
            Next
            MyBase.ClearItems()
            _View.OnColumnsChanged()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public MustInherit Class BaseView
        Inherits Component
    End Class

    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public Property Column As GridColumn
        Public Property Value As Object
    End Class

    Public Class CustomColumnDataEventArgs
        Inherits EventArgs
        Public Property Column As GridColumn
        Public Property Row As Object
        Public Property Value As Object
    End Class

    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs
        Public Property FocusedRowHandle As Integer
    End Class

    Public Class RowObjectEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public Property Row As Object
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    Public Class GridHitInfo
        Public Property InRow As Boolean
        Public Property RowHandle As Integer = GridControl.InvalidRowHandle
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum DrawFocusRectStyle
        CellFocus
        RowFocus
    End Enum

    Public Enum GroupFooterShowMode
        VisibleAlways
    End Enum

    Public Enum NewItemRowPosition
        None
        Bottom
    End Enum

    ''' <summary>A set of options; a change tells the view to apply them.</summary>
    Public MustInherit Class ViewOptions
        Friend Event Changed As EventHandler

        Protected Sub SetValue(Of T)(ByRef field As T, value As T)
            field = value
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class GridOptionsView
        Inherits ViewOptions
        Private _ShowFooter As Boolean
        Private _ColumnAutoWidth As Boolean = True
        Private _ShowIndicator As Boolean = True
        Private _RowAutoHeight As Boolean
        Private _NewItemRowPosition As NewItemRowPosition = NewItemRowPosition.None

        ''' <summary>
        ''' These four are only stored in this stub, so no group panel, group footer, expand button
        ''' or auto filter row is drawn. DevExpress's view shows the group panel and the auto filter
        ''' row when they are on.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property GroupFooterShowMode As GroupFooterShowMode
        Public Property ShowGroupExpandCollapseButtons As Boolean = True
        Public Property ShowAutoFilterRow As Boolean

        Public Property ShowFooter As Boolean
            Get
                Return _ShowFooter
            End Get
            Set(value As Boolean)
                SetValue(_ShowFooter, value)
            End Set
        End Property

        Public Property ColumnAutoWidth As Boolean
            Get
                Return _ColumnAutoWidth
            End Get
            Set(value As Boolean)
                SetValue(_ColumnAutoWidth, value)
            End Set
        End Property

        Public Property ShowIndicator As Boolean
            Get
                Return _ShowIndicator
            End Get
            Set(value As Boolean)
                SetValue(_ShowIndicator, value)
            End Set
        End Property

        Public Property RowAutoHeight As Boolean
            Get
                Return _RowAutoHeight
            End Get
            Set(value As Boolean)
                SetValue(_RowAutoHeight, value)
            End Set
        End Property

        Public Property NewItemRowPosition As NewItemRowPosition
            Get
                Return _NewItemRowPosition
            End Get
            Set(value As NewItemRowPosition)
                SetValue(_NewItemRowPosition, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsBehavior
        Inherits ViewOptions
        Private _Editable As Boolean = True
        Private _ReadOnly As Boolean
        Private _AllowAddRows As Boolean

        Public Property Editable As Boolean
            Get
                Return _Editable
            End Get
            Set(value As Boolean)
                SetValue(_Editable, value)
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _ReadOnly
            End Get
            Set(value As Boolean)
                SetValue(_ReadOnly, value)
            End Set
        End Property

        Public Property AllowAddRows As Boolean
            Get
                Return _AllowAddRows
            End Get
            Set(value As Boolean)
                SetValue(_AllowAddRows, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsSelection
        Inherits ViewOptions
        Private _EnableAppearanceFocusedCell As Boolean = True

        Public Property EnableAppearanceFocusedCell As Boolean
            Get
                Return _EnableAppearanceFocusedCell
            End Get
            Set(value As Boolean)
                SetValue(_EnableAppearanceFocusedCell, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsMenu
        ''' <summary>
        ''' These are only stored in this stub, which opens no column, footer or group panel menu of
        ''' its own. A right-click here only raises ShowGridMenu.
        ''' </summary>
        Public Property EnableColumnMenu As Boolean = True
        Public Property EnableFooterMenu As Boolean = True
        Public Property EnableGroupPanelMenu As Boolean = True
    End Class

    Public Class GridOptionsPrint
        Public Property AutoWidth As Boolean = True
    End Class

    Public Class RowClickEventArgs
        Inherits MouseEventArgs
        Public ReadOnly Property RowHandle As Integer

        Public Sub New(e As MouseEventArgs, rowHandle As Integer)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            Me.RowHandle = rowHandle
        End Sub
    End Class

    Public Class InitNewRowEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
    End Class

    Public Class GridMenuEventArgs
        Inherits EventArgs
        Public Property Point As Point
    End Class

    ''' <summary>
    ''' The view of a GridControl, or the popup view of a SearchLookUpEdit. Row handles are the
    ''' positions of the rows as shown, after filter and sort.
    ''' </summary>
    Public Class GridView
        Inherits BaseView
        Implements ISupportInitialize
        Public Event RowClick(sender As Object, e As RowClickEventArgs)
        Public Event FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
        Public Event CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        Public Event CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs)
        Public Event InitNewRow(sender As Object, e As InitNewRowEventArgs)
        Public Event RowUpdated(sender As Object, e As RowObjectEventArgs)
        Public Event ColumnPositionChanged As EventHandler
        Public Event ColumnFilterChanged As EventHandler
        Public Event ShowGridMenu(sender As Object, e As GridMenuEventArgs)
        Private ReadOnly _Columns As GridColumnCollection
        Private ReadOnly _DataController As CurrencyDataController
        Private _Control As GridControl
        Private _Grid As DataGridView
        Private _nFocused As Integer = GridControl.InvalidRowHandle
        Private _bRowDirty As Boolean
        Private _bBuilding As Boolean
        Private ReadOnly _Sums As New Dictionary(Of GridColumnSummaryItem, String)
        Friend LookUp As SearchLookUpEdit

        Public Sub New()
            _Columns = New GridColumnCollection(Me)
            _DataController = New CurrencyDataController(Me)
            AddHandler OptionsView.Changed, AddressOf ApplyOptions
            AddHandler OptionsBehavior.Changed, AddressOf ApplyOptions
            AddHandler OptionsSelection.Changed, AddressOf ApplyOptions
        End Sub

        Public Property Name As String
        Public Property GridControl As GridControl
        Public Property FocusRectStyle As DrawFocusRectStyle
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsMenu As New GridOptionsMenu
        Public ReadOnly Property OptionsPrint As New GridOptionsPrint
        ''' <summary>
        ''' Group summaries are kept but never worked out in this stub, since its rows are never
        ''' grouped, so none is shown.
        ''' </summary>
        Public ReadOnly Property GroupSummary As New GridGroupSummaryItemCollection

        Public ReadOnly Property Columns As GridColumnCollection
            Get
                Return _Columns
            End Get
        End Property

        Public ReadOnly Property DataController As CurrencyDataController
            Get
                Return _DataController
            End Get
        End Property

        Public ReadOnly Property VisibleColumns As List(Of GridColumn)
            Get
                Return _Columns.Shown()
            End Get
        End Property

        ''' <summary>
        ''' The body is empty in this stub, so changes made before EndInit still rebuild the grid
        ''' columns at once unless the control is between BeginUpdate and EndUpdate. DevExpress's
        ''' view holds them until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            BuildColumns()
        End Sub

#Region "Grid"
        Friend Sub Attach(gc As GridControl)
            _Control = gc
            GridControl = gc
            _Grid = gc.Grid
            AddHandler _Grid.CellMouseClick, AddressOf Grid_CellMouseClick
            AddHandler _Grid.CellMouseDoubleClick, AddressOf Grid_CellMouseDoubleClick
            AddHandler _Grid.MouseUp, AddressOf Grid_MouseUp
            AddHandler _Grid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
            AddHandler _Grid.CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler _Grid.RowValidated, AddressOf Grid_RowValidated
            AddHandler _Grid.DefaultValuesNeeded, AddressOf Grid_DefaultValuesNeeded
            AddHandler _Grid.CellFormatting, AddressOf Grid_CellFormatting
            AddHandler _Grid.ColumnDisplayIndexChanged, AddressOf Grid_ColumnDisplayIndexChanged
            AddHandler _Grid.DataError, AddressOf Grid_DataError
            AddHandler gc.Binding.ListChanged, AddressOf Binding_ListChanged
            ApplyOptions(Me, EventArgs.Empty)
            OnDataSourceChanged()
        End Sub

        Friend Sub Detach()
            If _Grid Is Nothing Then Return
            RemoveHandler _Grid.CellMouseClick, AddressOf Grid_CellMouseClick
            RemoveHandler _Grid.CellMouseDoubleClick, AddressOf Grid_CellMouseDoubleClick
            RemoveHandler _Grid.MouseUp, AddressOf Grid_MouseUp
            RemoveHandler _Grid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
            RemoveHandler _Grid.CellValueChanged, AddressOf Grid_CellValueChanged
            RemoveHandler _Grid.RowValidated, AddressOf Grid_RowValidated
            RemoveHandler _Grid.DefaultValuesNeeded, AddressOf Grid_DefaultValuesNeeded
            RemoveHandler _Grid.CellFormatting, AddressOf Grid_CellFormatting
            RemoveHandler _Grid.ColumnDisplayIndexChanged, AddressOf Grid_ColumnDisplayIndexChanged
            RemoveHandler _Grid.DataError, AddressOf Grid_DataError
            RemoveHandler _Control.Binding.ListChanged, AddressOf Binding_ListChanged
            _Grid.Columns.Clear()
            _Grid = Nothing
            _Control = Nothing
        End Sub

        Private Sub ApplyOptions(sender As Object, e As EventArgs)
            If _Grid Is Nothing Then Return
            Dim bEdit As Boolean = OptionsBehavior.Editable AndAlso Not OptionsBehavior.ReadOnly
            _Grid.ReadOnly = Not bEdit
            _Grid.AllowUserToAddRows = bEdit AndAlso (OptionsBehavior.AllowAddRows OrElse OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom)
            _Grid.SelectionMode = If(bEdit AndAlso OptionsSelection.EnableAppearanceFocusedCell, DataGridViewSelectionMode.CellSelect, DataGridViewSelectionMode.FullRowSelect)
            _Grid.RowHeadersVisible = OptionsView.ShowIndicator
            _Grid.AutoSizeColumnsMode = If(OptionsView.ColumnAutoWidth, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            _Grid.AutoSizeRowsMode = If(OptionsView.RowAutoHeight, DataGridViewAutoSizeRowsMode.AllCells, DataGridViewAutoSizeRowsMode.None)
            _Control.Footer.Visible = OptionsView.ShowFooter
            _Control.Footer.Invalidate()
        End Sub

        ''' <summary>With no columns yet, the view shows every field of the new data source.</summary>
        Friend Sub OnDataSourceChanged()
            If _Control Is Nothing Then Return
            If _Columns.Count = 0 Then
                Dim props As PropertyDescriptorCollection = _Control.Binding.GetItemProperties(Nothing)
                For Each prop As PropertyDescriptor In props
                    _Columns.AddField(prop.Name).Visible = True
                Next
            End If
            BuildColumns()
            ApplySort()
        End Sub

        Friend Sub OnColumnsChanged()
            BuildColumns()
        End Sub

        Friend Sub OnColumnChanged(col As GridColumn)
            If _Grid Is Nothing Then Return
            Dim gcol As DataGridViewColumn = _Grid.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(c) c.Tag Is col)
            If gcol Is Nothing Then
                BuildColumns()
            Else
                _bBuilding = True
                ApplyColumn(gcol, col)
                _bBuilding = False
            End If
            _Control.Footer.Invalidate()
        End Sub

        ''' <summary>Makes one grid column for each view column, the shown ones in their order.</summary>
        Friend Sub BuildColumns()
            If _Grid Is Nothing OrElse _Control.IsUpdating OrElse _bBuilding Then Return
            _bBuilding = True
            Try
                _Grid.Columns.Clear()
                Dim props As PropertyDescriptorCollection = _Control.Binding.GetItemProperties(Nothing)
                Dim ordered As List(Of GridColumn) = _Columns.Shown()
                ordered.AddRange(_Columns.Where(Function(c) Not c.Visible))
                For Each col As GridColumn In ordered
                    Dim prop As PropertyDescriptor = If(col.UnboundType = UnboundColumnType.Bound, props.Find(col.FieldName, True), Nothing)
                    Dim gcol As DataGridViewColumn
                    If TypeOf col.ColumnEdit Is RepositoryItemPictureEdit OrElse (prop IsNot Nothing AndAlso (prop.PropertyType Is GetType(Byte()) OrElse GetType(Image).IsAssignableFrom(prop.PropertyType))) Then
                        gcol = New DataGridViewImageColumn With {.ImageLayout = DataGridViewImageCellLayout.Zoom}
                    ElseIf prop IsNot Nothing AndAlso prop.PropertyType Is GetType(Boolean) Then
                        gcol = New DataGridViewCheckBoxColumn
                    Else
                        gcol = New DataGridViewTextBoxColumn
                    End If
                    gcol.Name = col.FieldName
                    gcol.Tag = col
                    gcol.SortMode = DataGridViewColumnSortMode.Automatic
                    If prop IsNot Nothing Then
                        gcol.DataPropertyName = prop.Name
                        gcol.ValueType = prop.PropertyType
                    End If
                    If col.Width > 0 Then gcol.Width = col.Width
                    _Grid.Columns.Add(gcol)
                    ApplyColumn(gcol, col)
                Next
            Finally
                _bBuilding = False
            End Try
            _Control.Footer.Invalidate()
        End Sub

        Private Sub ApplyColumn(gcol As DataGridViewColumn, col As GridColumn)
            gcol.HeaderText = col.HeaderText
            gcol.Visible = col.Visible
            gcol.ReadOnly = col.OptionsColumn.ReadOnly OrElse Not col.OptionsColumn.AllowEdit
            gcol.DefaultCellStyle.Format = col.DisplayFormat.CellFormat
            ' Numbers sit on the right unless the column says otherwise.
            Dim numeric As Type() = {GetType(Decimal), GetType(Double), GetType(Single), GetType(Integer), GetType(Long), GetType(Short), GetType(Byte)}
            Dim fallback As ContentAlignment = If(numeric.Contains(gcol.ValueType), ContentAlignment.MiddleRight, CType(0, ContentAlignment))
            gcol.DefaultCellStyle.Alignment = CType(col.AppearanceCell.TextOptions.ToContentAlignment(fallback), DataGridViewContentAlignment)
            gcol.HeaderCell.Style.Alignment = CType(col.AppearanceHeader.TextOptions.ToContentAlignment(0), DataGridViewContentAlignment)
            If col.Visible Then gcol.DisplayIndex = Math.Min(col.VisibleIndex, _Grid.Columns.Count - 1)
        End Sub

        Friend Sub ApplySort()
            If _Control Is Nothing OrElse Not _Control.Binding.SupportsSorting Then Return
            ' A column whose field the rows lack (a search that failed) sorts nothing, as in DevExpress.
            Dim props As PropertyDescriptorCollection = _Control.Binding.GetItemProperties(Nothing)
            Dim sorted = _Columns.Where(Function(c) c.SortOrder <> ColumnSortOrder.None AndAlso c.UnboundType = UnboundColumnType.Bound AndAlso props.Find(c.FieldName, True) IsNot Nothing)
            Dim sz As String = String.Join(", ", sorted.Select(Function(c) c.FieldName & If(c.SortOrder = ColumnSortOrder.Descending, " DESC", " ASC")))
            ' Sorted columns are taken in collection order here, not by a sort index. Once no
            ' column has a sort order, the binding keeps its last sort. In DevExpress, clearing
            ' every column's sort order leaves the rows unsorted.
            If sz <> "" Then _Control.Binding.Sort = sz
        End Sub

        Friend Sub ApplyFilter(rowFilter As String)
            Dim lst As IBindingListView = TryCast(Rows(), IBindingListView)
            If lst IsNot Nothing AndAlso lst.SupportsFiltering Then lst.Filter = rowFilter
            RaiseEvent ColumnFilterChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A value the column cannot take is refused, as in DevExpress: the cell keeps its old value and the edit ends.</summary>
        Private Sub Grid_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            If (e.Context And DataGridViewDataErrorContexts.Commit) <> 0 Then _Grid.CancelEdit()
        End Sub

        Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.RowIndex >= 0 Then RaiseEvent RowClick(Me, New RowClickEventArgs(New MouseEventArgs(e.Button, 1, e.X, e.Y, 0), e.RowIndex))
        End Sub

        Private Sub Grid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.RowIndex >= 0 Then RaiseEvent RowClick(Me, New RowClickEventArgs(New MouseEventArgs(e.Button, 2, e.X, e.Y, 0), e.RowIndex))
        End Sub

        Private Sub Grid_MouseUp(sender As Object, e As MouseEventArgs)
            If e.Button = MouseButtons.Right Then RaiseEvent ShowGridMenu(Me, New GridMenuEventArgs With {.Point = e.Location})
        End Sub

        Private Sub Grid_CurrentCellChanged(sender As Object, e As EventArgs)
            If _bBuilding Then Return
            Dim nRow As Integer = FocusedRowHandle
            If nRow = _nFocused Then Return
            Dim args As New FocusedRowChangedEventArgs With {.FocusedRowHandle = nRow}
            _nFocused = nRow
            RaiseEvent FocusedRowChanged(Me, args)
        End Sub

        Private Sub Grid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            _bRowDirty = True
            _Sums.Clear()
            Dim col As GridColumn = CType(_Grid.Columns(e.ColumnIndex).Tag, GridColumn)
            RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs With {.RowHandle = e.RowIndex, .Column = col, .Value = _Grid(e.ColumnIndex, e.RowIndex).Value})
            _Control.Footer.Invalidate()
        End Sub

        Private Sub Grid_RowValidated(sender As Object, e As DataGridViewCellEventArgs)
            If Not _bRowDirty Then Return
            _bRowDirty = False
            RaiseEvent RowUpdated(Me, New RowObjectEventArgs With {.RowHandle = e.RowIndex, .Row = RowObject(e.RowIndex)})
        End Sub

        Private Sub Grid_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs)
            ' RowHandle is the grid row's index (zero or more) in this stub. DevExpress passes
            ' GridControl.NewItemRowHandle for the new item row.
            RaiseEvent InitNewRow(Me, New InitNewRowEventArgs With {.RowHandle = e.Row.Index})
        End Sub

        Private Sub Grid_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)
            If _bBuilding Then Return
            Dim shown = _Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
            For i As Integer = 0 To shown.Count - 1
                CType(shown(i).Tag, GridColumn)._VisibleIndex = i
            Next
            RaiseEvent ColumnPositionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim col As GridColumn = TryCast(_Grid.Columns(e.ColumnIndex).Tag, GridColumn)
            If col Is Nothing Then Return
            If col.UnboundType <> UnboundColumnType.Bound Then
                e.Value = UnboundValue(e.RowIndex, col)
                e.FormattingApplied = TypeOf e.Value Is String
            ElseIf (TypeOf e.Value Is Byte() OrElse e.Value Is DBNull.Value) AndAlso TypeOf _Grid.Columns(e.ColumnIndex) Is DataGridViewImageColumn Then
                Try ' Mono's image cell fails to format DBNull (no picture)
                    e.Value = If(e.Value Is DBNull.Value, Nothing, Image.FromStream(New MemoryStream(CType(e.Value, Byte()))))
                Catch ex As ArgumentException
                    e.Value = Nothing
                End Try
                e.FormattingApplied = True ' bytes that are no image, a rowversion say, show blank
            End If
        End Sub

        Private Function UnboundValue(rowHandle As Integer, col As GridColumn) As Object
            Dim args As New CustomColumnDataEventArgs With {.Column = col, .Row = RowObject(rowHandle)}
            RaiseEvent CustomUnboundColumnData(Me, args)
            Return args.Value
        End Function

        ''' <summary>Draws each column's footer sums under the column.</summary>
        Friend Sub PaintFooter(g As Graphics)
            If _Grid Is Nothing Then Return
            For Each gcol As DataGridViewColumn In _Grid.Columns
                Dim col As GridColumn = TryCast(gcol.Tag, GridColumn)
                If col Is Nothing OrElse Not gcol.Visible OrElse col.Summary.Count = 0 Then Continue For
                Dim rc As Rectangle = _Grid.GetColumnDisplayRectangle(gcol.Index, False)
                If rc.Width <= 0 Then Continue For
                Dim szText As String = String.Join(" ", col.Summary.Select(Function(s) SummaryText(s)))
                TextRenderer.DrawText(g, szText, _Grid.Font, New Rectangle(rc.X, 0, rc.Width - 2, _Control.Footer.Height), _Grid.ForeColor, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub

        ''' <summary>The sum as its format shows it, kept until the rows change.</summary>
        Private Function SummaryText(item As GridColumnSummaryItem) As String
            ' Only Sum is worked out in this stub, and every other summary type shows nothing.
            ' DevExpress computes counts, averages, minimums and maximums too.
            If item.SummaryType <> SummaryItemType.Sum Then Return ""
            Dim sz As String = Nothing
            If _Sums.TryGetValue(item, sz) Then Return sz
            Dim total As Decimal = 0
            For h As Integer = 0 To DataRowCount - 1
                Dim v As Object = GetRowCellValue(h, item.FieldName)
                If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) Then total += CDec(v)
            Next
            sz = If(String.IsNullOrEmpty(item.DisplayFormat), total.ToString(), String.Format(item.DisplayFormat, total))
            _Sums(item) = sz
            Return sz
        End Function

        Private Sub Binding_ListChanged(sender As Object, e As ListChangedEventArgs)
            _Sums.Clear()
            ' A table bound before it was filled gains its fields now: the columns of those fields bind to them.
            If e.ListChangedType = ListChangedType.PropertyDescriptorAdded AndAlso _Grid IsNot Nothing AndAlso
               _Grid.Columns.Cast(Of DataGridViewColumn).Any(Function(c) c.DataPropertyName = "" AndAlso String.Equals(c.Name, e.PropertyDescriptor?.Name, StringComparison.OrdinalIgnoreCase)) Then BuildColumns()
        End Sub
#End Region

#Region "Rows"
        ''' <summary>The rows as shown: the grid's binding, or the lookup's list.</summary>
        Private Function Rows() As IList
            If LookUp IsNot Nothing Then Return LookUp.LookUpProperties.SourceList()
            If _Control IsNot Nothing Then Return _Control.Binding
            Return Nothing
        End Function

        Private Function RowObject(rowHandle As Integer) As Object
            Dim lst As IList = Rows()
            If lst Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= lst.Count Then Return Nothing
            Return lst(rowHandle)
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Dim row As Object = RowObject(rowHandle)
            If TypeOf row Is DataRowView Then Return CType(row, DataRowView).Row
            Return TryCast(row, DataRow)
        End Function

        Public Function GetFocusedDataRow() As DataRow
            Return GetDataRow(FocusedRowHandle)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            Dim col As GridColumn = _Columns.ColumnByFieldName(fieldName)
            If col IsNot Nothing AndAlso col.UnboundType <> UnboundColumnType.Bound Then Return UnboundValue(rowHandle, col)
            Dim row As Object = RowObject(rowHandle)
            If row Is Nothing Then Return Nothing
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(fieldName, True)
            Return If(prop Is Nothing, Nothing, prop.GetValue(row))
        End Function

        Public ReadOnly Property DataRowCount As Integer
            Get
                Dim lst As IList = Rows()
                Return If(lst Is Nothing, 0, lst.Count)
            End Get
        End Property

        Public ReadOnly Property RowCount As Integer
            Get
                Return DataRowCount
            End Get
        End Property

        Public Property FocusedRowHandle As Integer
            Get
                If LookUp IsNot Nothing Then Return If(LookUp.SelectedIndex >= 0, LookUp.SelectedIndex, GridControl.InvalidRowHandle)
                ' Mono's new row at the bottom gives InvalidRowHandle in this stub. DevExpress
                ' gives GridControl.NewItemRowHandle while its new item row is focused.
                If _Grid Is Nothing OrElse _Grid.CurrentCell Is Nothing OrElse _Grid.CurrentCell.RowIndex >= DataRowCount Then Return GridControl.InvalidRowHandle
                Return _Grid.CurrentCell.RowIndex
            End Get
            Set(value As Integer)
                If LookUp IsNot Nothing Then
                    LookUp.SelectedIndex = If(value >= 0 AndAlso value < DataRowCount, value, -1)
                ElseIf _Grid IsNot Nothing AndAlso value >= 0 AndAlso value < _Grid.Rows.Count Then
                    Dim gcol As DataGridViewColumn = _Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
                    If gcol Is Nothing Then Return
                    _Grid.CurrentCell = _Grid(gcol.Index, value)
                    _Grid.ClearSelection()
                    _Grid.Rows(value).Selected = True
                End If
            End Set
        End Property

        ''' <summary>The handles of the selected rows, or of the focused row when none is selected.</summary>
        Public Function GetSelectedRows() As Integer()
            If LookUp IsNot Nothing Then Return If(LookUp.SelectedIndex >= 0, {LookUp.SelectedIndex}, New Integer() {})
            If _Grid Is Nothing Then Return New Integer() {}
            Dim nCount As Integer = DataRowCount
            Dim rows As Integer() = _Grid.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).Where(Function(i) i < nCount).OrderBy(Function(i) i).ToArray()
            If rows.Length = 0 AndAlso FocusedRowHandle >= 0 Then rows = {FocusedRowHandle}
            Return rows
        End Function

        Public ReadOnly Property SelectedRowsCount As Integer
            Get
                Return GetSelectedRows().Length
            End Get
        End Property

        Public Sub DeleteSelectedRows()
            Dim lst As IList = Rows()
            For Each h As Integer In GetSelectedRows().Reverse()
                lst.RemoveAt(h)
            Next
        End Sub

        Public Sub BestFitColumns()
            If _Grid Is Nothing Then Return
            For Each gcol As DataGridViewColumn In _Grid.Columns
                If gcol.Visible Then col_Fit(gcol)
            Next
        End Sub

        ''' <summary>Fits the column to its caption and the values it shows, measured, with room for the sort glyph (Mono's GetPreferredWidth gave about 20 px).</summary>
        Private Sub col_Fit(gcol As DataGridViewColumn)
            Dim aText = _Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(TryCast(r.Cells(gcol.Index).FormattedValue, String), "")).Concat({gcol.HeaderText})
            gcol.Width = Math.Max(aText.Max(Function(t) TextRenderer.MeasureText(t, _Grid.Font).Width) + 16, 20)
            CType(gcol.Tag, GridColumn).Width = gcol.Width
        End Sub

        Public Function CalcHitInfo(pt As Point) As GridHitInfo
            Dim info As New GridHitInfo
            If _Grid Is Nothing Then Return info
            Dim hit As DataGridView.HitTestInfo = _Grid.HitTest(pt.X, pt.Y)
            If hit.RowIndex >= 0 AndAlso hit.RowIndex < DataRowCount AndAlso (hit.Type = DataGridViewHitTestType.Cell OrElse hit.Type = DataGridViewHitTestType.RowHeader) Then
                info.InRow = True
                info.RowHandle = hit.RowIndex
            End If
            Return info
        End Function
#End Region

#Region "Layout and export"
        ''' <summary>Writes each column's field, place, width and sort order.</summary>
        Public Sub SaveLayoutToXml(xmlFile As String, options As OptionsLayoutBase)
            ' The options are ignored here, and the file holds only these four values per column
            ' in this stub's own elements, not in DevExpress's layout format. Neither reads the
            ' other's files.
            Dim doc As New XElement("GridLayout")
            For Each col As GridColumn In _Columns
                Dim gcol As DataGridViewColumn = _Grid?.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(c) c.Tag Is col)
                doc.Add(New XElement("Column", New XAttribute("FieldName", col.FieldName), New XAttribute("VisibleIndex", col.VisibleIndex),
                                     New XAttribute("Width", If(OptionsView.ColumnAutoWidth, 0, If(gcol Is Nothing, col.Width, gcol.Width))), New XAttribute("SortOrder", col.SortOrder.ToString())))
            Next
            doc.Save(xmlFile)
        End Sub

        Public Sub RestoreLayoutFromXml(xmlFile As String, options As OptionsLayoutBase)
            Dim doc As XElement = XElement.Load(xmlFile)
            For Each x As XElement In doc.Elements("Column").OrderBy(Function(e) CInt(e.@VisibleIndex))
                Dim col As GridColumn = _Columns.ColumnByFieldName(x.@FieldName)
                If col Is Nothing Then Continue For
                If CInt(x.@Width) > 0 Then col.Width = CInt(x.@Width)
                col.VisibleIndex = CInt(x.@VisibleIndex)
                col.SortOrder = CType([Enum].Parse(GetType(ColumnSortOrder), x.@SortOrder), ColumnSortOrder)
            Next
            BuildColumns()
        End Sub

        ''' <summary>The shown columns and rows, with the values and the text the grid shows.</summary>
        Friend Function ExportRows() As ExportTable
            Dim shown As List(Of GridColumn) = _Columns.Shown()
            Dim tbl As New ExportTable(shown.Select(Function(c) c.HeaderText).ToArray())
            For h As Integer = 0 To DataRowCount - 1
                Dim values As New List(Of Object)
                Dim texts As New List(Of String)
                For Each col As GridColumn In shown
                    Dim v As Object = GetRowCellValue(h, col.FieldName)
                    values.Add(v)
                    ' The text comes only from the column's DisplayFormat or ToString in this
                    ' stub, not from the column's editor. DevExpress exports the text the cell's
                    ' editor shows, such as a lookup's display value.
                    texts.Add(If(col.DisplayFormat.FormatType = FormatType.None, If(v Is Nothing OrElse IsDBNull(v), "", v.ToString()), col.DisplayFormat.Format(v)))
                Next
                tbl.AddRow(values.ToArray(), texts.ToArray())
            Next
            Dim sums As String() = shown.Select(Function(c) String.Join(" ", c.Summary.Select(Function(s) SummaryText(s)))).ToArray()
            If OptionsView.ShowFooter AndAlso sums.Any(Function(s) s <> "") Then tbl.AddRow(sums.Cast(Of Object).ToArray(), sums)
            Return tbl
        End Function

        Public Sub ExportToPdf(filePath As String)
            ExportRows().WritePdf(filePath)
        End Sub
#End Region
    End Class
End Namespace
