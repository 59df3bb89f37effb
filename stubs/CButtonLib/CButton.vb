' Stand-in for CButtonLib.CButton, the owner-drawn button of the POS screens. Written from the
' forms that use it, with only the members they set, read or handle: it draws the rounded (or
' arrow / triangle) shape with its blend fill, border, images and shadowed text, and raises
' ClickButtonArea on every click, whether by mouse, keyboard or PerformClick.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class CButton
    Inherits Button

    ''' <summary>
    ''' Solid fills with the first blend colour. Gradient, GradientLinear, LinearGradientFill and
    ''' TwoColor run left to right, GradientVertical and GradientLinearVertical top to bottom, and
    ''' the rest run from the edge of the shape to FocalPoints' centre.
    ''' </summary>
    Public Enum eFillType
        Solid
        CenterBlend
        FocalGradient
        Gradient
        GradientLinear
        GradientLinearVertical
        GradientPath
        GradientVertical
        LinearGradientFill
        PathGradient
        PathGradientFill
        RadialBlend
        TwoColor
    End Enum

    ''' <summary>
    ''' Rectangle is the rounded rectangle shaped by Corners. Arrow2 points up and Arrow4 down, as
    ''' the scroll-up and scroll-down buttons use them.
    ''' </summary>
    Public Enum eShape
        Rectangle
        Arrow2
        Arrow4
        TriangleUp
        TriangleDown
    End Enum

    Public Event ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs)

    Private _cCorners As CornersProperty
    Private _cColorFillBlend As New cBlendItems
    Private _imgSideImage As Image
    Private _eLastMouse As MouseEventArgs
    Private _bPressed As Boolean

    Public Property FocalPoints As New cFocalPoints
    Public Property CenterPtTracker As New DesignerRectTracker
    Public Property FocusPtTracker As New DesignerRectTracker
    Public Property FillType As eFillType = eFillType.Solid
    Public Property Shape As eShape = eShape.Rectangle
    Public Property BorderColor As Color = Color.Black
    Public Property BorderShow As Boolean = True
    Public Property ImageSize As Size = Size.Empty
    Public Property SideImageAlign As ContentAlignment = ContentAlignment.TopLeft
    Public Property SideImageSize As Size = Size.Empty
    Public Property TextMargin As Padding = Padding.Empty
    Public Property TextShadow As Color = Color.Black
    Public Property TextShadowShow As Boolean = True
    Public Property TextSmoothingMode As TextRenderingHint = TextRenderingHint.SystemDefault

    Public Sub New()
        MyBase.New()
        _cCorners = New CornersProperty(Me)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Public ReadOnly Property Corners As CornersProperty
        Get
            Return _cCorners
        End Get
    End Property

    Public Property ColorFillBlend As cBlendItems
        Get
            Return _cColorFillBlend
        End Get
        Set(ByVal value As cBlendItems)
            _cColorFillBlend = If(value, New cBlendItems)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The code toggles this image at run time as a tick mark; Nothing means no side image.
    ''' </summary>
    Public Property SideImage As Image
        Get
            Return _imgSideImage
        End Get
        Set(ByVal value As Image)
            _imgSideImage = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
        If mevent.Button = MouseButtons.Left Then _bPressed = True : Invalidate()
        MyBase.OnMouseDown(mevent)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        _bPressed = False
        Invalidate()
        _eLastMouse = mevent
        Try
            MyBase.OnMouseUp(mevent)
        Finally
            _eLastMouse = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Click keeps Button's own work (DialogResult, the Click event); ClickButtonArea follows with
    ''' the mouse arguments of the click, or empty ones for a key press or PerformClick.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        Dim mevent As MouseEventArgs = TryCast(e, MouseEventArgs)
        If mevent Is Nothing Then mevent = _eLastMouse
        If mevent Is Nothing Then mevent = New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0)
        RaiseEvent ClickButtonArea(Me, mevent)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
        Dim g As Graphics = pevent.Graphics
        Dim rc As New Rectangle(0, 0, Width - 1, Height - 1)
        If rc.Width < 2 OrElse rc.Height < 2 Then Exit Sub

        g.SmoothingMode = SmoothingMode.AntiAlias
        Using path As GraphicsPath = GetShapePath(rc)
            Using br As Brush = GetFillBrush(rc, path)
                g.FillPath(br, path)
            End Using
            If _bPressed OrElse Not Enabled Then
                Using br As New SolidBrush(Color.FromArgb(If(_bPressed, 60, 90), If(_bPressed, Color.Black, Color.White)))
                    g.FillPath(br, path)
                End Using
            End If
            If BorderShow Then
                Using pn As New Pen(BorderColor)
                    g.DrawPath(pn, path)
                End Using
            End If
        End Using

        Dim rcInner As Rectangle = Rectangle.FromLTRB(Padding.Left, Padding.Top, Width - Padding.Right, Height - Padding.Bottom)
        If Image IsNot Nothing Then g.DrawImage(Image, AlignRect(rcInner, If(ImageSize.IsEmpty, Image.Size, ImageSize), ImageAlign))
        If _imgSideImage IsNot Nothing Then
            g.DrawImage(_imgSideImage, AlignRect(rcInner, If(SideImageSize.IsEmpty, _imgSideImage.Size, SideImageSize), SideImageAlign))
        End If
        DrawText(g)
        If Focused AndAlso ShowFocusCues Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(ClientRectangle, -4, -4))
    End Sub

    Private Sub DrawText(ByVal g As Graphics)
        If String.IsNullOrEmpty(Text) Then Exit Sub
        Dim rc As RectangleF = RectangleF.FromLTRB(TextMargin.Left, TextMargin.Top, Width - TextMargin.Right, Height - TextMargin.Bottom)
        Using sf As New StringFormat
            sf.Alignment = HorizontalOf(TextAlign)
            sf.LineAlignment = VerticalOf(TextAlign)
            sf.HotkeyPrefix = If(UseMnemonic, HotkeyPrefix.Show, HotkeyPrefix.None)
            g.TextRenderingHint = TextSmoothingMode
            If TextShadowShow AndAlso Enabled Then
                Using br As New SolidBrush(TextShadow)
                    g.DrawString(Text, Font, br, New RectangleF(rc.X + 1, rc.Y + 1, rc.Width, rc.Height), sf)
                End Using
            End If
            Using br As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                g.DrawString(Text, Font, br, rc, sf)
            End Using
        End Using
    End Sub

    Private Function GetShapePath(ByVal rc As Rectangle) As GraphicsPath
        Dim path As New GraphicsPath
        Dim aPt() As PointF
        Select Case Shape
            Case eShape.TriangleUp, eShape.TriangleDown
                aPt = {New PointF(0.5F, 0.0F), New PointF(1.0F, 1.0F), New PointF(0.0F, 1.0F)}
            Case eShape.Arrow2, eShape.Arrow4
                aPt = {New PointF(0.5F, 0.0F), New PointF(1.0F, 0.5F), New PointF(0.75F, 0.5F), New PointF(0.75F, 1.0F), _
                       New PointF(0.25F, 1.0F), New PointF(0.25F, 0.5F), New PointF(0.0F, 0.5F)}
            Case Else
                Dim nMax As Integer = Math.Min(rc.Width, rc.Height) \ 2
                AddCorner(path, rc.Left, rc.Top, Math.Min(_cCorners.UpperLeft, nMax), 180)
                AddCorner(path, rc.Right, rc.Top, Math.Min(_cCorners.UpperRight, nMax), 270)
                AddCorner(path, rc.Right, rc.Bottom, Math.Min(_cCorners.LowerRight, nMax), 0)
                AddCorner(path, rc.Left, rc.Bottom, Math.Min(_cCorners.LowerLeft, nMax), 90)
                path.CloseFigure()
                Return path
        End Select
        ' The down-pointing shapes are the up-pointing ones mirrored top to bottom.
        Dim bFlip As Boolean = (Shape = eShape.TriangleDown OrElse Shape = eShape.Arrow4)
        For i As Integer = 0 To aPt.Length - 1
            aPt(i) = New PointF(rc.Left + aPt(i).X * rc.Width, rc.Top + If(bFlip, 1.0F - aPt(i).Y, aPt(i).Y) * rc.Height)
        Next
        path.AddPolygon(aPt)
        Return path
    End Function

    ''' <summary>
    ''' Adds the corner at (x, y) with radius r; nStart is the arc's start angle, which also says
    ''' which corner it is (180 upper left, 270 upper right, 0 lower right, 90 lower left).
    ''' </summary>
    Private Shared Sub AddCorner(ByVal path As GraphicsPath, ByVal x As Integer, ByVal y As Integer, ByVal r As Integer, ByVal nStart As Integer)
        If r <= 0 Then
            path.AddLine(x, y, x, y)
            Exit Sub
        End If
        Dim nLeft As Integer = If(nStart = 180 OrElse nStart = 90, x, x - r * 2)
        Dim nTop As Integer = If(nStart = 180 OrElse nStart = 270, y, y - r * 2)
        path.AddArc(nLeft, nTop, r * 2, r * 2, nStart, 90)
    End Sub

    Private Function GetFillBrush(ByVal rc As Rectangle, ByVal path As GraphicsPath) As Brush
        Dim aColor() As Color = _cColorFillBlend.iColor
        If aColor Is Nothing OrElse aColor.Length = 0 Then aColor = {BackColor}
        If aColor.Length = 1 OrElse FillType = eFillType.Solid Then Return New SolidBrush(aColor(0))

        Dim aPoint() As Single = _cColorFillBlend.iPoint
        If aPoint Is Nothing OrElse aPoint.Length <> aColor.Length Then
            ReDim aPoint(aColor.Length - 1)
            For i As Integer = 0 To aPoint.Length - 1
                aPoint(i) = CSng(i / (aPoint.Length - 1))
            Next
        End If
        Dim cb As New ColorBlend(aColor.Length)
        cb.Colors = aColor
        cb.Positions = aPoint

        Select Case FillType
            Case eFillType.Gradient, eFillType.GradientLinear, eFillType.LinearGradientFill, eFillType.TwoColor, _
                 eFillType.GradientVertical, eFillType.GradientLinearVertical
                Dim nMode As LinearGradientMode = LinearGradientMode.Horizontal
                If FillType = eFillType.GradientVertical OrElse FillType = eFillType.GradientLinearVertical Then nMode = LinearGradientMode.Vertical
                Dim lbr As New LinearGradientBrush(rc, aColor(0), aColor(aColor.Length - 1), nMode)
                lbr.InterpolationColors = cb
                Return lbr
            Case Else
                Dim pbr As New PathGradientBrush(path)
                pbr.CenterPoint = New PointF(rc.Left + rc.Width * FocalPoints.CenterPtX, rc.Top + rc.Height * FocalPoints.CenterPtY)
                pbr.FocusScales = New PointF(FocalPoints.FocusPtX, FocalPoints.FocusPtY)
                pbr.InterpolationColors = cb
                Return pbr
        End Select
    End Function

    Private Shared Function AlignRect(ByVal rcBound As Rectangle, ByVal sz As Size, ByVal nAlign As ContentAlignment) As Rectangle
        Dim x As Integer = rcBound.Left
        Dim y As Integer = rcBound.Top
        Select Case HorizontalOf(nAlign)
            Case StringAlignment.Center : x += (rcBound.Width - sz.Width) \ 2
            Case StringAlignment.Far : x = rcBound.Right - sz.Width
        End Select
        Select Case VerticalOf(nAlign)
            Case StringAlignment.Center : y += (rcBound.Height - sz.Height) \ 2
            Case StringAlignment.Far : y = rcBound.Bottom - sz.Height
        End Select
        Return New Rectangle(New Point(x, y), sz)
    End Function

    Private Shared Function HorizontalOf(ByVal nAlign As ContentAlignment) As StringAlignment
        If (nAlign And (ContentAlignment.TopLeft Or ContentAlignment.MiddleLeft Or ContentAlignment.BottomLeft)) <> 0 Then Return StringAlignment.Near
        If (nAlign And (ContentAlignment.TopCenter Or ContentAlignment.MiddleCenter Or ContentAlignment.BottomCenter)) <> 0 Then Return StringAlignment.Center
        Return StringAlignment.Far
    End Function

    Private Shared Function VerticalOf(ByVal nAlign As ContentAlignment) As StringAlignment
        If nAlign < ContentAlignment.MiddleLeft Then Return StringAlignment.Near
        If nAlign < ContentAlignment.BottomLeft Then Return StringAlignment.Center
        Return StringAlignment.Far
    End Function
End Class

''' <summary>
''' The corner radii of a CButton in pixels; All sets the four at once.
''' </summary>
Public Class CornersProperty
    Private ReadOnly _btOwner As Control
    Private _nUpperLeft, _nUpperRight, _nLowerLeft, _nLowerRight As Integer

    Friend Sub New(ByVal btOwner As Control)
        _btOwner = btOwner
    End Sub

    Public WriteOnly Property All As Integer
        Set(ByVal value As Integer)
            _nUpperLeft = value : _nUpperRight = value : _nLowerLeft = value : _nLowerRight = value
            _btOwner.Invalidate()
        End Set
    End Property

    Public Property UpperLeft As Integer
        Get
            Return _nUpperLeft
        End Get
        Set(ByVal value As Integer)
            _nUpperLeft = value : _btOwner.Invalidate()
        End Set
    End Property

    Public Property UpperRight As Integer
        Get
            Return _nUpperRight
        End Get
        Set(ByVal value As Integer)
            _nUpperRight = value : _btOwner.Invalidate()
        End Set
    End Property

    Public Property LowerLeft As Integer
        Get
            Return _nLowerLeft
        End Get
        Set(ByVal value As Integer)
            _nLowerLeft = value : _btOwner.Invalidate()
        End Set
    End Property

    Public Property LowerRight As Integer
        Get
            Return _nLowerRight
        End Get
        Set(ByVal value As Integer)
            _nLowerRight = value : _btOwner.Invalidate()
        End Set
    End Property
End Class

''' <summary>
''' Where a path fill centres, as fractions of the button's width and height, and how far its
''' centre colour spreads (FocusScales).
''' </summary>
Public Class cFocalPoints
    Public Property CenterPtX As Single = 0.5F
    Public Property CenterPtY As Single = 0.5F
    Public Property FocusPtX As Single
    Public Property FocusPtY As Single
End Class

''' <summary>
''' The fill colours of a CButton and their positions from 0 to 1.
''' </summary>
Public Class cBlendItems
    Public Property iColor As Color() = {SystemColors.Control}
    Public Property iPoint As Single() = {0.0F}
End Class

''' <summary>
''' Design-time handle of a focal point; the forms only store it.
''' </summary>
Public Class DesignerRectTracker
    Public Property IsActive As Boolean
    Public Property TrackerRectangle As RectangleF
End Class
