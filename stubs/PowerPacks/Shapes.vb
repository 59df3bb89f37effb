' Stand-in for Microsoft.VisualBasic.PowerPacks: the shape container and the line shape that two
' payment forms place in their Designer files. Written from those forms, with only the members
' they set: the container fills its parent, lets the parent's background through and draws its
' lines on it.
Imports System.ComponentModel

Public Class ShapeContainer
    Inherits Control

    Private ReadOnly _cShapes As ShapeCollection
    Private _szLast As Size

    Public Sub New()
        _cShapes = New ShapeCollection(Me)
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.Transparent
        Dock = DockStyle.Fill
    End Sub

    Public ReadOnly Property Shapes As ShapeCollection
        Get
            Return _cShapes
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        For Each shp As Shape In _cShapes
            Dim ln As LineShape = TryCast(shp, LineShape)
            If ln Is Nothing Then Continue For
            Using pn As New Pen(ln.BorderColor, ln.BorderWidth)
                e.Graphics.DrawLine(pn, ln.X1, ln.Y1, ln.X2, ln.Y2)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' A line anchored right moves with the right edge; anchored left and right it stretches.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        If Not _szLast.IsEmpty Then
            Dim dx As Integer = Width - _szLast.Width
            For Each shp As Shape In _cShapes
                Dim ln As LineShape = TryCast(shp, LineShape)
                If ln Is Nothing OrElse (ln.Anchor And AnchorStyles.Right) = 0 Then Continue For
                If (ln.Anchor And AnchorStyles.Left) = 0 Then ln.X1 += dx
                ln.X2 += dx
            Next
        End If
        _szLast = Size
        MyBase.OnSizeChanged(e)
    End Sub
End Class

Public Class ShapeCollection
    Inherits System.Collections.ObjectModel.Collection(Of Shape)

    Private ReadOnly _ctlOwner As ShapeContainer

    Friend Sub New(ByVal ctlOwner As ShapeContainer)
        _ctlOwner = ctlOwner
    End Sub

    Public Sub AddRange(ByVal aShape() As Shape)
        For Each shp As Shape In aShape
            Add(shp)
        Next
        _ctlOwner.Invalidate()
    End Sub
End Class

Public MustInherit Class Shape
    Inherits Component

    Public Property Name As String = ""
    Public Property Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left
End Class

Public Class LineShape
    Inherits Shape

    Public Property BorderColor As Color = Color.Black
    Public Property BorderWidth As Integer = 1
    Public Property X1 As Integer
    Public Property Y1 As Integer
    Public Property X2 As Integer
    Public Property Y2 As Integer
End Class
