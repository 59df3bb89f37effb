<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlPadNum
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlPadNum))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems8 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems9 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems12 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems13 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker17 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems10 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker18 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker19 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems14 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker20 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker21 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker22 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker23 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems11 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker24 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.btClr = New CButtonLib.CButton()
        Me.btDot = New CButtonLib.CButton()
        Me.bt00 = New CButtonLib.CButton()
        Me.bt01 = New CButtonLib.CButton()
        Me.bt02 = New CButtonLib.CButton()
        Me.bt03 = New CButtonLib.CButton()
        Me.bt04 = New CButtonLib.CButton()
        Me.bt05 = New CButtonLib.CButton()
        Me.bt06 = New CButtonLib.CButton()
        Me.bt07 = New CButtonLib.CButton()
        Me.bt08 = New CButtonLib.CButton()
        Me.bt09 = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'btClr
        '
        Me.btClr.BackColor = System.Drawing.Color.Transparent
        Me.btClr.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClr.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.btClr.ColorFillBlend = cBlendItems1
        Me.btClr.Corners.All = CType(10, Short)
        Me.btClr.Corners.LowerLeft = CType(10, Short)
        Me.btClr.Corners.LowerRight = CType(10, Short)
        Me.btClr.Corners.UpperLeft = CType(10, Short)
        Me.btClr.Corners.UpperRight = CType(10, Short)
        Me.btClr.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.btClr.FocalPoints.CenterPtX = 0.2!
        Me.btClr.FocalPoints.CenterPtY = 0.2361111!
        Me.btClr.FocalPoints.FocusPtX = 0.0!
        Me.btClr.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClr.FocusPtTracker = DesignerRectTracker2
        Me.btClr.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClr.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClr.ImageIndex = 0
        Me.btClr.ImageSize = New System.Drawing.Size(56, 56)
        Me.btClr.Location = New System.Drawing.Point(0, 211)
        Me.btClr.Margin = New System.Windows.Forms.Padding(0)
        Me.btClr.Name = "btClr"
        Me.btClr.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClr.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btClr.Size = New System.Drawing.Size(70, 70)
        Me.btClr.TabIndex = 34
        Me.btClr.Text = "X"
        Me.btClr.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btClr.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btClr.TextShadow = System.Drawing.Color.Black
        Me.btClr.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDot
        '
        Me.btDot.BackColor = System.Drawing.Color.Transparent
        Me.btDot.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDot.CenterPtTracker = DesignerRectTracker3
        cBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems6.iPoint = New Single() {0.0!, 1.0!}
        Me.btDot.ColorFillBlend = cBlendItems6
        Me.btDot.Corners.All = CType(10, Short)
        Me.btDot.Corners.LowerLeft = CType(10, Short)
        Me.btDot.Corners.LowerRight = CType(10, Short)
        Me.btDot.Corners.UpperLeft = CType(10, Short)
        Me.btDot.Corners.UpperRight = CType(10, Short)
        Me.btDot.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.btDot.FocalPoints.CenterPtX = 0.2!
        Me.btDot.FocalPoints.CenterPtY = 0.2361111!
        Me.btDot.FocalPoints.FocusPtX = 0.0!
        Me.btDot.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDot.FocusPtTracker = DesignerRectTracker4
        Me.btDot.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDot.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDot.ImageIndex = 0
        Me.btDot.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDot.Location = New System.Drawing.Point(140, 211)
        Me.btDot.Margin = New System.Windows.Forms.Padding(0)
        Me.btDot.Name = "btDot"
        Me.btDot.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDot.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btDot.Size = New System.Drawing.Size(70, 70)
        Me.btDot.TabIndex = 33
        Me.btDot.Text = "."
        Me.btDot.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDot.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDot.TextShadow = System.Drawing.Color.Black
        Me.btDot.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt00
        '
        Me.bt00.BackColor = System.Drawing.Color.Transparent
        Me.bt00.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt00.CenterPtTracker = DesignerRectTracker5
        cBlendItems7.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems7.iPoint = New Single() {0.0!, 1.0!}
        Me.bt00.ColorFillBlend = cBlendItems7
        Me.bt00.Corners.All = CType(10, Short)
        Me.bt00.Corners.LowerLeft = CType(10, Short)
        Me.bt00.Corners.LowerRight = CType(10, Short)
        Me.bt00.Corners.UpperLeft = CType(10, Short)
        Me.bt00.Corners.UpperRight = CType(10, Short)
        Me.bt00.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt00.FocalPoints.CenterPtX = 0.2!
        Me.bt00.FocalPoints.CenterPtY = 0.2361111!
        Me.bt00.FocalPoints.FocusPtX = 0.0!
        Me.bt00.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt00.FocusPtTracker = DesignerRectTracker6
        Me.bt00.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt00.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt00.ImageIndex = 0
        Me.bt00.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt00.Location = New System.Drawing.Point(70, 211)
        Me.bt00.Margin = New System.Windows.Forms.Padding(0)
        Me.bt00.Name = "bt00"
        Me.bt00.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt00.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt00.Size = New System.Drawing.Size(70, 70)
        Me.bt00.TabIndex = 33
        Me.bt00.Text = "0"
        Me.bt00.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt00.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt00.TextShadow = System.Drawing.Color.Black
        Me.bt00.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt01
        '
        Me.bt01.BackColor = System.Drawing.Color.Transparent
        Me.bt01.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt01.CenterPtTracker = DesignerRectTracker7
        cBlendItems8.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems8.iPoint = New Single() {0.0!, 1.0!}
        Me.bt01.ColorFillBlend = cBlendItems8
        Me.bt01.Corners.All = CType(10, Short)
        Me.bt01.Corners.LowerLeft = CType(10, Short)
        Me.bt01.Corners.LowerRight = CType(10, Short)
        Me.bt01.Corners.UpperLeft = CType(10, Short)
        Me.bt01.Corners.UpperRight = CType(10, Short)
        Me.bt01.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt01.FocalPoints.CenterPtX = 0.2!
        Me.bt01.FocalPoints.CenterPtY = 0.2361111!
        Me.bt01.FocalPoints.FocusPtX = 0.0!
        Me.bt01.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt01.FocusPtTracker = DesignerRectTracker8
        Me.bt01.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt01.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt01.ImageIndex = 0
        Me.bt01.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt01.Location = New System.Drawing.Point(0, 141)
        Me.bt01.Margin = New System.Windows.Forms.Padding(0)
        Me.bt01.Name = "bt01"
        Me.bt01.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt01.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt01.Size = New System.Drawing.Size(70, 70)
        Me.bt01.TabIndex = 33
        Me.bt01.Text = "1"
        Me.bt01.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt01.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt01.TextShadow = System.Drawing.Color.Black
        Me.bt01.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt02
        '
        Me.bt02.BackColor = System.Drawing.Color.Transparent
        Me.bt02.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt02.CenterPtTracker = DesignerRectTracker9
        cBlendItems9.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems9.iPoint = New Single() {0.0!, 1.0!}
        Me.bt02.ColorFillBlend = cBlendItems9
        Me.bt02.Corners.All = CType(10, Short)
        Me.bt02.Corners.LowerLeft = CType(10, Short)
        Me.bt02.Corners.LowerRight = CType(10, Short)
        Me.bt02.Corners.UpperLeft = CType(10, Short)
        Me.bt02.Corners.UpperRight = CType(10, Short)
        Me.bt02.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt02.FocalPoints.CenterPtX = 0.2!
        Me.bt02.FocalPoints.CenterPtY = 0.2361111!
        Me.bt02.FocalPoints.FocusPtX = 0.0!
        Me.bt02.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt02.FocusPtTracker = DesignerRectTracker10
        Me.bt02.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt02.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt02.ImageIndex = 0
        Me.bt02.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt02.Location = New System.Drawing.Point(70, 141)
        Me.bt02.Margin = New System.Windows.Forms.Padding(0)
        Me.bt02.Name = "bt02"
        Me.bt02.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt02.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt02.Size = New System.Drawing.Size(70, 70)
        Me.bt02.TabIndex = 33
        Me.bt02.Text = "2"
        Me.bt02.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt02.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt02.TextShadow = System.Drawing.Color.Black
        Me.bt02.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt03
        '
        Me.bt03.BackColor = System.Drawing.Color.Transparent
        Me.bt03.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt03.CenterPtTracker = DesignerRectTracker11
        cBlendItems12.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems12.iPoint = New Single() {0.0!, 1.0!}
        Me.bt03.ColorFillBlend = cBlendItems12
        Me.bt03.Corners.All = CType(10, Short)
        Me.bt03.Corners.LowerLeft = CType(10, Short)
        Me.bt03.Corners.LowerRight = CType(10, Short)
        Me.bt03.Corners.UpperLeft = CType(10, Short)
        Me.bt03.Corners.UpperRight = CType(10, Short)
        Me.bt03.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt03.FocalPoints.CenterPtX = 0.2!
        Me.bt03.FocalPoints.CenterPtY = 0.2361111!
        Me.bt03.FocalPoints.FocusPtX = 0.0!
        Me.bt03.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt03.FocusPtTracker = DesignerRectTracker12
        Me.bt03.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt03.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt03.ImageIndex = 0
        Me.bt03.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt03.Location = New System.Drawing.Point(140, 141)
        Me.bt03.Margin = New System.Windows.Forms.Padding(0)
        Me.bt03.Name = "bt03"
        Me.bt03.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt03.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt03.Size = New System.Drawing.Size(70, 70)
        Me.bt03.TabIndex = 33
        Me.bt03.Text = "3"
        Me.bt03.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt03.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt03.TextShadow = System.Drawing.Color.Black
        Me.bt03.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt04
        '
        Me.bt04.BackColor = System.Drawing.Color.Transparent
        Me.bt04.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt04.CenterPtTracker = DesignerRectTracker13
        cBlendItems13.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems13.iPoint = New Single() {0.0!, 1.0!}
        Me.bt04.ColorFillBlend = cBlendItems13
        Me.bt04.Corners.All = CType(10, Short)
        Me.bt04.Corners.LowerLeft = CType(10, Short)
        Me.bt04.Corners.LowerRight = CType(10, Short)
        Me.bt04.Corners.UpperLeft = CType(10, Short)
        Me.bt04.Corners.UpperRight = CType(10, Short)
        Me.bt04.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt04.FocalPoints.CenterPtX = 0.2!
        Me.bt04.FocalPoints.CenterPtY = 0.2361111!
        Me.bt04.FocalPoints.FocusPtX = 0.0!
        Me.bt04.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt04.FocusPtTracker = DesignerRectTracker14
        Me.bt04.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt04.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt04.ImageIndex = 0
        Me.bt04.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt04.Location = New System.Drawing.Point(0, 71)
        Me.bt04.Margin = New System.Windows.Forms.Padding(0)
        Me.bt04.Name = "bt04"
        Me.bt04.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt04.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt04.Size = New System.Drawing.Size(70, 70)
        Me.bt04.TabIndex = 33
        Me.bt04.Text = "4"
        Me.bt04.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt04.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt04.TextShadow = System.Drawing.Color.Black
        Me.bt04.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt05
        '
        Me.bt05.BackColor = System.Drawing.Color.Transparent
        Me.bt05.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt05.CenterPtTracker = DesignerRectTracker15
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0.0!, 1.0!}
        Me.bt05.ColorFillBlend = cBlendItems2
        Me.bt05.Corners.All = CType(10, Short)
        Me.bt05.Corners.LowerLeft = CType(10, Short)
        Me.bt05.Corners.LowerRight = CType(10, Short)
        Me.bt05.Corners.UpperLeft = CType(10, Short)
        Me.bt05.Corners.UpperRight = CType(10, Short)
        Me.bt05.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt05.FocalPoints.CenterPtX = 0.2!
        Me.bt05.FocalPoints.CenterPtY = 0.2361111!
        Me.bt05.FocalPoints.FocusPtX = 0.0!
        Me.bt05.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker16.IsActive = True
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt05.FocusPtTracker = DesignerRectTracker16
        Me.bt05.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt05.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt05.ImageIndex = 0
        Me.bt05.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt05.Location = New System.Drawing.Point(70, 71)
        Me.bt05.Margin = New System.Windows.Forms.Padding(0)
        Me.bt05.Name = "bt05"
        Me.bt05.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt05.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt05.Size = New System.Drawing.Size(70, 70)
        Me.bt05.TabIndex = 33
        Me.bt05.Text = "5"
        Me.bt05.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt05.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt05.TextShadow = System.Drawing.Color.Black
        Me.bt05.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt06
        '
        Me.bt06.BackColor = System.Drawing.Color.Transparent
        Me.bt06.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt06.CenterPtTracker = DesignerRectTracker17
        cBlendItems10.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems10.iPoint = New Single() {0.0!, 1.0!}
        Me.bt06.ColorFillBlend = cBlendItems10
        Me.bt06.Corners.All = CType(10, Short)
        Me.bt06.Corners.LowerLeft = CType(10, Short)
        Me.bt06.Corners.LowerRight = CType(10, Short)
        Me.bt06.Corners.UpperLeft = CType(10, Short)
        Me.bt06.Corners.UpperRight = CType(10, Short)
        Me.bt06.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt06.FocalPoints.CenterPtX = 0.2!
        Me.bt06.FocalPoints.CenterPtY = 0.2361111!
        Me.bt06.FocalPoints.FocusPtX = 0.0!
        Me.bt06.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker18.IsActive = True
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt06.FocusPtTracker = DesignerRectTracker18
        Me.bt06.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt06.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt06.ImageIndex = 0
        Me.bt06.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt06.Location = New System.Drawing.Point(140, 71)
        Me.bt06.Margin = New System.Windows.Forms.Padding(0)
        Me.bt06.Name = "bt06"
        Me.bt06.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt06.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt06.Size = New System.Drawing.Size(70, 70)
        Me.bt06.TabIndex = 33
        Me.bt06.Text = "6"
        Me.bt06.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt06.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt06.TextShadow = System.Drawing.Color.Black
        Me.bt06.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt07
        '
        Me.bt07.BackColor = System.Drawing.Color.Transparent
        Me.bt07.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt07.CenterPtTracker = DesignerRectTracker19
        cBlendItems14.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems14.iPoint = New Single() {0.0!, 1.0!}
        Me.bt07.ColorFillBlend = cBlendItems14
        Me.bt07.Corners.All = CType(10, Short)
        Me.bt07.Corners.LowerLeft = CType(10, Short)
        Me.bt07.Corners.LowerRight = CType(10, Short)
        Me.bt07.Corners.UpperLeft = CType(10, Short)
        Me.bt07.Corners.UpperRight = CType(10, Short)
        Me.bt07.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt07.FocalPoints.CenterPtX = 0.2!
        Me.bt07.FocalPoints.CenterPtY = 0.2361111!
        Me.bt07.FocalPoints.FocusPtX = 0.0!
        Me.bt07.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt07.FocusPtTracker = DesignerRectTracker20
        Me.bt07.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt07.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt07.ImageIndex = 0
        Me.bt07.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt07.Location = New System.Drawing.Point(0, 0)
        Me.bt07.Margin = New System.Windows.Forms.Padding(0)
        Me.bt07.Name = "bt07"
        Me.bt07.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt07.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt07.Size = New System.Drawing.Size(70, 70)
        Me.bt07.TabIndex = 33
        Me.bt07.Text = "7"
        Me.bt07.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt07.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt07.TextShadow = System.Drawing.Color.Black
        Me.bt07.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt08
        '
        Me.bt08.BackColor = System.Drawing.Color.Transparent
        Me.bt08.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker21.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt08.CenterPtTracker = DesignerRectTracker21
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems3.iPoint = New Single() {0.0!, 1.0!}
        Me.bt08.ColorFillBlend = cBlendItems3
        Me.bt08.Corners.All = CType(10, Short)
        Me.bt08.Corners.LowerLeft = CType(10, Short)
        Me.bt08.Corners.LowerRight = CType(10, Short)
        Me.bt08.Corners.UpperLeft = CType(10, Short)
        Me.bt08.Corners.UpperRight = CType(10, Short)
        Me.bt08.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt08.FocalPoints.CenterPtX = 0.2!
        Me.bt08.FocalPoints.CenterPtY = 0.2361111!
        Me.bt08.FocalPoints.FocusPtX = 0.0!
        Me.bt08.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker22.IsActive = False
        DesignerRectTracker22.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker22.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt08.FocusPtTracker = DesignerRectTracker22
        Me.bt08.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt08.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt08.ImageIndex = 0
        Me.bt08.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt08.Location = New System.Drawing.Point(70, 1)
        Me.bt08.Margin = New System.Windows.Forms.Padding(0)
        Me.bt08.Name = "bt08"
        Me.bt08.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt08.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt08.Size = New System.Drawing.Size(70, 70)
        Me.bt08.TabIndex = 33
        Me.bt08.Text = "8"
        Me.bt08.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt08.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt08.TextShadow = System.Drawing.Color.Black
        Me.bt08.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'bt09
        '
        Me.bt09.BackColor = System.Drawing.Color.Transparent
        Me.bt09.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker23.IsActive = False
        DesignerRectTracker23.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker23.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt09.CenterPtTracker = DesignerRectTracker23
        cBlendItems11.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems11.iPoint = New Single() {0.0!, 1.0!}
        Me.bt09.ColorFillBlend = cBlendItems11
        Me.bt09.Corners.All = CType(10, Short)
        Me.bt09.Corners.LowerLeft = CType(10, Short)
        Me.bt09.Corners.LowerRight = CType(10, Short)
        Me.bt09.Corners.UpperLeft = CType(10, Short)
        Me.bt09.Corners.UpperRight = CType(10, Short)
        Me.bt09.FillType = CButtonLib.CButton.eFillType.Gradient
        Me.bt09.FocalPoints.CenterPtX = 0.2!
        Me.bt09.FocalPoints.CenterPtY = 0.2361111!
        Me.bt09.FocalPoints.FocusPtX = 0.0!
        Me.bt09.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker24.IsActive = False
        DesignerRectTracker24.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker24.TrackerRectangle"), System.Drawing.RectangleF)
        Me.bt09.FocusPtTracker = DesignerRectTracker24
        Me.bt09.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt09.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt09.ImageIndex = 0
        Me.bt09.ImageSize = New System.Drawing.Size(56, 56)
        Me.bt09.Location = New System.Drawing.Point(140, 1)
        Me.bt09.Margin = New System.Windows.Forms.Padding(0)
        Me.bt09.Name = "bt09"
        Me.bt09.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt09.SideImageSize = New System.Drawing.Size(56, 56)
        Me.bt09.Size = New System.Drawing.Size(70, 70)
        Me.bt09.TabIndex = 33
        Me.bt09.Text = "9"
        Me.bt09.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.bt09.TextMargin = New System.Windows.Forms.Padding(0)
        Me.bt09.TextShadow = System.Drawing.Color.Black
        Me.bt09.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'ctlPadNum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.bt07)
        Me.Controls.Add(Me.btClr)
        Me.Controls.Add(Me.bt08)
        Me.Controls.Add(Me.bt09)
        Me.Controls.Add(Me.bt04)
        Me.Controls.Add(Me.bt05)
        Me.Controls.Add(Me.bt06)
        Me.Controls.Add(Me.bt03)
        Me.Controls.Add(Me.bt02)
        Me.Controls.Add(Me.bt01)
        Me.Controls.Add(Me.bt00)
        Me.Controls.Add(Me.btDot)
        Me.Name = "ctlPadNum"
        Me.Size = New System.Drawing.Size(213, 284)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bt07 As CButtonLib.CButton
    Friend WithEvents btClr As CButtonLib.CButton
    Friend WithEvents bt08 As CButtonLib.CButton
    Friend WithEvents bt09 As CButtonLib.CButton
    Friend WithEvents bt04 As CButtonLib.CButton
    Friend WithEvents bt05 As CButtonLib.CButton
    Friend WithEvents bt06 As CButtonLib.CButton
    Friend WithEvents bt03 As CButtonLib.CButton
    Friend WithEvents bt02 As CButtonLib.CButton
    Friend WithEvents bt01 As CButtonLib.CButton
    Friend WithEvents bt00 As CButtonLib.CButton
    Friend WithEvents btDot As CButtonLib.CButton

End Class
