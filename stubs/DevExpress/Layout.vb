' Stand-in for DevExpress.XtraLayout: a LayoutControl places the controls of its items where the
' designer put them, with a caption label beside each, bordered groups as group boxes and tabbed groups
' as a TabControl. Items on the right or bottom edge of their group grow with the control.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraLayout.Utils

Namespace DevExpress.XtraLayout.Utils

    ''' <summary>
    ''' Only two members here, whereas DevExpress also defines OnlyInCustomization and
    ''' OnlyInRuntime, so code that uses those cannot compile against this stub.
    ''' </summary>
    Public Enum LayoutVisibility
        Always
        Never
    End Enum
End Namespace

Namespace DevExpress.XtraLayout

    Public Enum SizeConstraintsType
        [Default]
        Custom
    End Enum

    Public MustInherit Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String
        Public Property Text As String
        Public Property CustomizationFormText As String
        Public Property Location As Point
        Public Property Size As Size
        Friend Layout As LayoutControl
        Private _Visibility As LayoutVisibility

        Public Property Visibility As LayoutVisibility
            Get
                Return _Visibility
            End Get
            Set(value As LayoutVisibility)
                _Visibility = value
                Layout?.PerformLayout()
            End Set
        End Property
        Public Property TextVisible As Boolean = True
        Public Property TextSize As Size

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Public Property Control As Control
        Public Property MaxSize As Size
        Public Property MinSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType
        Public Property TextToControlDistance As Integer = 5
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem

        Public Property AllowHotTrack As Boolean
        Public Property MaxSize As Size
        Public Property MinSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType
    End Class

    Public Class LayoutGroupItemCollection
        Inherits Collection(Of BaseLayoutItem)

        Public Sub AddRange(items As BaseLayoutItem())
            For Each item As BaseLayoutItem In items
                Add(item)
            Next
        End Sub
    End Class

    Public Class HiddenItemsCollection
        Inherits LayoutGroupItemCollection
    End Class

    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Public ReadOnly Property Items As New LayoutGroupItemCollection
        Public Property EnableIndentsWithoutBorders As DefaultBoolean
        Public Property GroupBordersVisible As Boolean = True
    End Class

    Public Class TabbedGroupPagesCollection
        Inherits LayoutGroupItemCollection
    End Class

    ''' <summary>Groups shown as the pages of a TabControl.</summary>
    Public Class TabbedControlGroup
        Inherits BaseLayoutItem
        Friend Tabs As TabControl
        Private _nSelected As Integer

        Public ReadOnly Property TabPages As New TabbedGroupPagesCollection

        Public Property SelectedTabPageIndex As Integer
            Get
                Return If(Tabs Is Nothing, _nSelected, Tabs.SelectedIndex)
            End Get
            Set(value As Integer)
                _nSelected = value
                If Tabs IsNot Nothing AndAlso value >= 0 AndAlso value < Tabs.TabCount Then Tabs.SelectedIndex = value
            End Set
        End Property

        Public Property SelectedTabPage As LayoutControlGroup
            Get
                Dim n As Integer = SelectedTabPageIndex
                Return If(n >= 0 AndAlso n < TabPages.Count, CType(TabPages(n), LayoutControlGroup), Nothing)
            End Get
            Set(value As LayoutControlGroup)
                SelectedTabPageIndex = TabPages.IndexOf(value)
            End Set
        End Property

        Public Property SelectedTabPageName As String
            Get
                Return SelectedTabPage?.Name
            End Get
            Set(value As String)
                SelectedTabPage = TabPages.OfType(Of LayoutControlGroup).FirstOrDefault(Function(p) p.Name = value)
            End Set
        End Property
    End Class

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle
    End Class

    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize
        Private ReadOnly _Captions As New Dictionary(Of BaseLayoutItem, Control)
        Private ReadOnly _Hidden As New HashSet(Of Control)
        Private _nInit As Integer
        Private _bArranging As Boolean
        Private _Root As LayoutControlGroup

        Public ReadOnly Property HiddenItems As New HiddenItemsCollection
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm

        Public Property Root As LayoutControlGroup
            Get
                Return _Root
            End Get
            Set(value As LayoutControlGroup)
                _Root = value
                PerformLayout()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _nInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _nInit -= 1
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _Root Is Nothing OrElse _nInit > 0 OrElse _bArranging Then Return
            _bArranging = True
            Try
                ArrangeGroup(_Root, ClientRectangle, Me)
                For Each item As BaseLayoutItem In HiddenItems
                    HideItem(item)
                Next
            Finally
                _bArranging = False
            End Try
        End Sub

        ''' <summary>
        ''' Places a group's items in a rectangle. The margin round the items is as designed; the
        ''' size the rectangle gains goes to the items on the group's right and bottom edges.
        ''' </summary>
        Private Sub ArrangeGroup(grp As LayoutControlGroup, rc As Rectangle, host As Control)
            If grp.Items.Count = 0 Then Return
            Dim nRight As Integer = grp.Items.Max(Function(i) i.Location.X + i.Size.Width)
            Dim nBottom As Integer = grp.Items.Max(Function(i) i.Location.Y + i.Size.Height)
            Dim nPadX As Integer = Math.Max(0, (grp.Size.Width - nRight) \ 2)
            Dim nPadTop As Integer = Math.Max(0, grp.Size.Height - nBottom - nPadX)
            Dim dx As Integer = rc.Width - Math.Max(grp.Size.Width, nRight)
            Dim dy As Integer = rc.Height - Math.Max(grp.Size.Height, nBottom)
            For Each item As BaseLayoutItem In grp.Items
                Dim r As New Rectangle(rc.X + nPadX + item.Location.X, rc.Y + nPadTop + item.Location.Y, item.Size.Width, item.Size.Height)
                If item.Location.X + item.Size.Width >= nRight Then r.Width = Math.Max(0, r.Width + dx)
                If item.Location.Y + item.Size.Height >= nBottom Then r.Height = Math.Max(0, r.Height + dy)
                If item.Visibility = LayoutVisibility.Never Then
                    HideItem(item)
                Else
                    ArrangeItem(item, r, host)
                End If
            Next
        End Sub

        Private Sub ArrangeItem(item As BaseLayoutItem, r As Rectangle, host As Control)
            item.Layout = Me
            If TypeOf item Is LayoutControlItem Then
                Dim lci As LayoutControlItem = CType(item, LayoutControlItem)
                If lci.Control Is Nothing Then Return
                Dim nText As Integer = 0
                If lci.TextVisible AndAlso lci.TextSize.Width > 0 Then
                    Dim lbl As Control = Caption(item, host, GetType(Label))
                    lbl.Text = lci.Text
                    lbl.Bounds = New Rectangle(r.X + 2, r.Y + 2, lci.TextSize.Width, r.Height - 4)
                    nText = lci.TextSize.Width + lci.TextToControlDistance
                End If
                If lci.Control.Parent IsNot host Then lci.Control.Parent = host
                lci.Control.Bounds = New Rectangle(r.X + 2 + nText, r.Y + 2, Math.Max(0, r.Width - 4 - nText), Math.Max(0, r.Height - 4))
                If _Hidden.Remove(lci.Control) Then lci.Control.Visible = True
            ElseIf TypeOf item Is TabbedControlGroup Then
                Dim tcg As TabbedControlGroup = CType(item, TabbedControlGroup)
                Dim nSelected As Integer = tcg.SelectedTabPageIndex
                If tcg.Tabs Is Nothing Then tcg.Tabs = CType(Caption(item, host, GetType(TabControl)), TabControl)
                tcg.Tabs.Bounds = r
                tcg.Tabs.Visible = True
                For i As Integer = 0 To tcg.TabPages.Count - 1
                    If i >= tcg.Tabs.TabCount Then tcg.Tabs.TabPages.Add(New TabPage)
                    Dim page As TabPage = tcg.Tabs.TabPages(i)
                    page.Text = tcg.TabPages(i).Text
                    ArrangeGroup(CType(tcg.TabPages(i), LayoutControlGroup), page.ClientRectangle, page)
                Next
                tcg.SelectedTabPageIndex = nSelected
            ElseIf TypeOf item Is LayoutControlGroup Then
                Dim grp As LayoutControlGroup = CType(item, LayoutControlGroup)
                If grp.GroupBordersVisible Then
                    Dim box As Control = Caption(item, host, GetType(GroupBox))
                    box.Text = If(grp.TextVisible, grp.Text, "")
                    box.Bounds = r
                    box.SendToBack()
                End If
                ArrangeGroup(grp, r, host)
            End If
        End Sub

        ''' <summary>The label, group box or tab control made for an item, made once.</summary>
        Private Function Caption(item As BaseLayoutItem, host As Control, kind As Type) As Control
            Dim ctl As Control = Nothing
            If Not _Captions.TryGetValue(item, ctl) Then
                ctl = CType(Activator.CreateInstance(kind), Control)
                If TypeOf ctl Is Label Then CType(ctl, Label).TextAlign = ContentAlignment.MiddleLeft
                _Captions(item) = ctl
            End If
            If ctl.Parent IsNot host Then host.Controls.Add(ctl)
            ctl.Visible = True
            Return ctl
        End Function

        ''' <summary>Hides the controls of an item that is not shown; arranging it again shows them.</summary>
        Private Sub HideItem(item As BaseLayoutItem)
            item.Layout = Me
            Dim ctl As Control = Nothing
            If _Captions.TryGetValue(item, ctl) Then ctl.Visible = False
            Dim itemControl As Control = TryCast(item, LayoutControlItem)?.Control
            If itemControl IsNot Nothing AndAlso itemControl.Visible Then
                itemControl.Visible = False
                _Hidden.Add(itemControl)
            End If
            If TypeOf item Is LayoutControlGroup Then
                For Each child As BaseLayoutItem In CType(item, LayoutControlGroup).Items
                    HideItem(child)
                Next
            ElseIf TypeOf item Is TabbedControlGroup Then
                For Each child As BaseLayoutItem In CType(item, TabbedControlGroup).TabPages
                    HideItem(child)
                Next
            End If
        End Sub
    End Class
End Namespace
