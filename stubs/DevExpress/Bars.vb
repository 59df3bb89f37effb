' Stand-in for the gallery of DevExpress.XtraBars.Ribbon and for DevExpress.XtraNavBar: a gallery shows
' its items as captioned pictures in a flowing panel; the navigation bar is an empty side panel.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.XtraBars.Ribbon.Gallery

Namespace DevExpress.XtraBars.Ribbon.Gallery

    Public Enum ItemCheckMode
        None
        SingleCheck
    End Enum

    Public Enum GalleryItemAutoSizeMode
        [Default]
    End Enum
End Namespace

Namespace DevExpress.XtraBars.Ribbon

    Public Enum GalleryItemGroupCaptionAlignment
        Center
    End Enum

    Public Class GalleryItem
        Public Property Caption As String
        Public Property Image As Image
        Public Property Tag As Object
        Public Property Value As Object
        Public Property Checked As Boolean
    End Class

    ''' <summary>A collection that tells its gallery to show the items again when it changes.</summary>
    Public Class GalleryCollection(Of T)
        Inherits Collection(Of T)
        Friend Event Changed As EventHandler

        ''' <summary>
        ''' Only inserts and Clear redraw the panel. Removing an item, or replacing one by index,
        ''' shows nothing until the next insert or clear, whereas a DevExpress gallery updates its
        ''' view on any change to its items.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class GalleryItemCollection
        Inherits GalleryCollection(Of GalleryItem)
    End Class

    Public Class GalleryItemGroup
        Public Property Caption As String
        Public Property CaptionAlignment As GalleryItemGroupCaptionAlignment
        Public ReadOnly Property Items As New GalleryItemCollection
    End Class

    Public Class GalleryItemGroupCollection
        Inherits GalleryCollection(Of GalleryItemGroup)
    End Class

    Public Class GalleryControlGallery
        Public ReadOnly Property Groups As New GalleryItemGroupCollection
        Public Property ImageSize As Size = New Size(64, 64)
        Public Property ItemCheckMode As ItemCheckMode
        Public Property ItemAutoSizeMode As GalleryItemAutoSizeMode
        Public Property ShowItemText As Boolean
        Public Property AllowFilter As Boolean = True

        Public Function GetCheckedItems() As List(Of GalleryItem)
            Return Groups.SelectMany(Function(g) g.Items).Where(Function(i) i.Checked).ToList()
        End Function
    End Class

    ''' <summary>The panel a gallery shows its items in.</summary>
    Public Class GalleryControlClient
        Inherits FlowLayoutPanel

        Public Sub New()
            AutoScroll = True
        End Sub

        Private _GalleryControl As GalleryControl

        Public Property GalleryControl As GalleryControl
            Get
                Return _GalleryControl
            End Get
            Set(value As GalleryControl)
                _GalleryControl = value
                value?.SetClient(Me)
            End Set
        End Property
    End Class

    Public Class GalleryControl
        Inherits UserControl
        Implements ISupportInitialize
        Private _Client As New GalleryControlClient With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(_Client)
            AddHandler Gallery.Groups.Changed, AddressOf OnGroupsChanged
        End Sub

        ''' <summary>Shows the items in the client panel the designer made, in place of the own one.</summary>
        Friend Sub SetClient(client As GalleryControlClient)
            If client Is _Client Then Return
            Controls.Remove(_Client)
            _Client = client
            client.Dock = DockStyle.Fill
            If client.Parent IsNot Me Then Controls.Add(client)
        End Sub

        Public ReadOnly Property Gallery As New GalleryControlGallery
        Public Property DesignGalleryGroupIndex As Integer
        Public Property DesignGalleryItemIndex As Integer
        Public Property StyleController As Object

        Private Sub OnGroupsChanged(sender As Object, e As EventArgs)
            For Each grp As GalleryItemGroup In Gallery.Groups
                RemoveHandler grp.Items.Changed, AddressOf ShowItems
                AddHandler grp.Items.Changed, AddressOf ShowItems
            Next
            ShowItems(sender, e)
        End Sub

        Private Sub ShowItems(sender As Object, e As EventArgs)
            _Client.SuspendLayout()
            _Client.Controls.Clear()
            ' All groups' items flow together as plain picture cells, with no group captions,
            ' whereas a DevExpress gallery draws each group under its caption.
            For Each item As GalleryItem In Gallery.Groups.SelectMany(Function(g) g.Items)
                Dim cell As New Panel With {.Size = New Size(Gallery.ImageSize.Width + 8, Gallery.ImageSize.Height + If(Gallery.ShowItemText, 24, 8))}
                Dim pic As New PictureBox With {.Image = item.Image, .SizeMode = PictureBoxSizeMode.Zoom, .Bounds = New Rectangle(4, 4, Gallery.ImageSize.Width, Gallery.ImageSize.Height), .Tag = item}
                AddHandler pic.Click, AddressOf OnItemClick
                If item.Checked Then cell.BackColor = SystemColors.Highlight
                cell.Controls.Add(pic)
                If Gallery.ShowItemText Then cell.Controls.Add(New Label With {.Text = item.Caption, .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(0, Gallery.ImageSize.Height + 6, cell.Width, 18)})
                _Client.Controls.Add(cell)
            Next
            _Client.ResumeLayout()
        End Sub

        ''' <summary>Checks the clicked item, the only one in SingleCheck mode.</summary>
        Private Sub OnItemClick(sender As Object, e As EventArgs)
            If Gallery.ItemCheckMode = ItemCheckMode.None Then Return
            Dim item As GalleryItem = CType(sender, PictureBox).Tag
            For Each other As GalleryItem In Gallery.Groups.SelectMany(Function(g) g.Items)
                other.Checked = False
            Next
            ' The panel is rebuilt only through this click. Setting Checked from code changes no
            ' colour until the items are shown again.
            item.Checked = True
            ShowItems(sender, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraNavBar

    Public Class NavPaneOptions
        Public Property ExpandedWidth As Integer
    End Class

    Public Class NavBarControl
        Inherits Panel
        Implements ISupportInitialize

        Public Property ActiveGroup As Object
        Public ReadOnly Property OptionsNavPane As New NavPaneOptions

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If OptionsNavPane.ExpandedWidth > 0 Then Width = OptionsNavPane.ExpandedWidth
        End Sub
    End Class
End Namespace
