<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_PymChg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOrder_PymChg))
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lbAmt = New System.Windows.Forms.Label()
        Me.lbPym = New System.Windows.Forms.Label()
        Me.lbChg = New System.Windows.Forms.Label()
        Me.btPnt = New CButtonLib.CButton()
        Me.btClose = New CButtonLib.CButton()
        Me.btRepayment = New CButtonLib.CButton()
        Me.btCalculator = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Bisque
        Me.Label1.Location = New System.Drawing.Point(92, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 55)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Amount:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.LightGreen
        Me.Label2.Location = New System.Drawing.Point(50, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(244, 55)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tendered:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(90, 244)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(207, 55)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Change:"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(710, 500)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape1.BorderColor = System.Drawing.Color.MistyRose
        Me.LineShape1.BorderWidth = 10
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = -5
        Me.LineShape1.X2 = 708
        Me.LineShape1.Y1 = 202
        Me.LineShape1.Y2 = 202
        '
        'lbAmt
        '
        Me.lbAmt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbAmt.BackColor = System.Drawing.Color.Transparent
        Me.lbAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAmt.ForeColor = System.Drawing.Color.Bisque
        Me.lbAmt.Location = New System.Drawing.Point(388, 111)
        Me.lbAmt.Name = "lbAmt"
        Me.lbAmt.Size = New System.Drawing.Size(217, 55)
        Me.lbAmt.TabIndex = 4
        Me.lbAmt.Text = "Label1"
        Me.lbAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbPym
        '
        Me.lbPym.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbPym.BackColor = System.Drawing.Color.Transparent
        Me.lbPym.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPym.ForeColor = System.Drawing.Color.LightGreen
        Me.lbPym.Location = New System.Drawing.Point(388, 45)
        Me.lbPym.Name = "lbPym"
        Me.lbPym.Size = New System.Drawing.Size(217, 55)
        Me.lbPym.TabIndex = 2
        Me.lbPym.Text = "Label1"
        Me.lbPym.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbChg
        '
        Me.lbChg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbChg.BackColor = System.Drawing.Color.Transparent
        Me.lbChg.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbChg.ForeColor = System.Drawing.Color.White
        Me.lbChg.Location = New System.Drawing.Point(388, 242)
        Me.lbChg.Name = "lbChg"
        Me.lbChg.Size = New System.Drawing.Size(217, 55)
        Me.lbChg.TabIndex = 6
        Me.lbChg.Text = "Label1"
        Me.lbChg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btPnt
        '
        Me.btPnt.BackColor = System.Drawing.Color.Transparent
        Me.btPnt.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPnt.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems1.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btPnt.ColorFillBlend = CBlendItems1
        Me.btPnt.Corners.LowerLeft = 8
        Me.btPnt.Corners.LowerRight = 10
        Me.btPnt.Corners.UpperLeft = 50
        Me.btPnt.Corners.UpperRight = 8
        Me.btPnt.FocalPoints.CenterPtX = 0.49450549483299255R
        Me.btPnt.FocalPoints.CenterPtY = 0.4482758939266205R
        Me.btPnt.FocalPoints.FocusPtX = 0R
        Me.btPnt.FocalPoints.FocusPtY = 0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPnt.FocusPtTracker = DesignerRectTracker2
        Me.btPnt.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btPnt.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPnt.ImageIndex = 0
        Me.btPnt.ImageSize = New System.Drawing.Size(32, 32)
        Me.btPnt.Location = New System.Drawing.Point(17, 356)
        Me.btPnt.Margin = New System.Windows.Forms.Padding(0)
        Me.btPnt.Name = "btPnt"
        Me.btPnt.SideImage = My.Resources.Resources.printer_64
        Me.btPnt.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPnt.SideImageSize = New System.Drawing.Size(96, 96)
        Me.btPnt.Size = New System.Drawing.Size(124, 107)
        Me.btPnt.TabIndex = 7
        Me.btPnt.Text = ""
        Me.btPnt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPnt.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPnt.TextMargin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.btPnt.TextShadow = System.Drawing.Color.Black
        Me.btPnt.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btClose
        '
        Me.btClose.BackColor = System.Drawing.Color.Transparent
        Me.btClose.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClose.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems2.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btClose.ColorFillBlend = CBlendItems2
        Me.btClose.Corners.LowerLeft = 8
        Me.btClose.Corners.LowerRight = 10
        Me.btClose.Corners.UpperLeft = 8
        Me.btClose.Corners.UpperRight = 50
        Me.btClose.FocalPoints.CenterPtX = 0.49450549483299255R
        Me.btClose.FocalPoints.CenterPtY = 0.4482758939266205R
        Me.btClose.FocalPoints.FocusPtX = 0R
        Me.btClose.FocalPoints.FocusPtY = 0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClose.FocusPtTracker = DesignerRectTracker4
        Me.btClose.Font = New System.Drawing.Font("Comic Sans MS", 27.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClose.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClose.ImageIndex = 0
        Me.btClose.ImageSize = New System.Drawing.Size(32, 32)
        Me.btClose.Location = New System.Drawing.Point(421, 356)
        Me.btClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btClose.Name = "btClose"
        Me.btClose.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClose.SideImageSize = New System.Drawing.Size(96, 96)
        Me.btClose.Size = New System.Drawing.Size(272, 107)
        Me.btClose.TabIndex = 9
        Me.btClose.Text = "Done"
        Me.btClose.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btClose.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btClose.TextShadow = System.Drawing.Color.Black
        Me.btClose.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btRepayment
        '
        Me.btRepayment.BackColor = System.Drawing.Color.Transparent
        Me.btRepayment.BorderColor = System.Drawing.Color.DarkBlue
        Me.btRepayment.BorderShow = False
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRepayment.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems3.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btRepayment.ColorFillBlend = CBlendItems3
        Me.btRepayment.Corners.All = 8
        Me.btRepayment.Corners.LowerLeft = 8
        Me.btRepayment.Corners.LowerRight = 8
        Me.btRepayment.Corners.UpperLeft = 8
        Me.btRepayment.Corners.UpperRight = 8
        Me.btRepayment.FocalPoints.CenterPtX = 0.5040000081062317R
        Me.btRepayment.FocalPoints.CenterPtY = 0.44859811663627625R
        Me.btRepayment.FocalPoints.FocusPtX = 0R
        Me.btRepayment.FocalPoints.FocusPtY = 0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRepayment.FocusPtTracker = DesignerRectTracker6
        Me.btRepayment.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRepayment.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btRepayment.ImageIndex = 0
        Me.btRepayment.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRepayment.Location = New System.Drawing.Point(286, 356)
        Me.btRepayment.Margin = New System.Windows.Forms.Padding(0)
        Me.btRepayment.Name = "btRepayment"
        Me.btRepayment.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRepayment.Size = New System.Drawing.Size(125, 107)
        Me.btRepayment.TabIndex = 8
        Me.btRepayment.Text = "Repayment"
        Me.btRepayment.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRepayment.TextShadow = System.Drawing.Color.Black
        Me.btRepayment.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCalculator
        '
        Me.btCalculator.BackColor = System.Drawing.Color.Transparent
        Me.btCalculator.BorderColor = System.Drawing.Color.DarkBlue
        Me.btCalculator.BorderShow = False
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCalculator.CenterPtTracker = DesignerRectTracker7
        CBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems4.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btCalculator.ColorFillBlend = CBlendItems4
        Me.btCalculator.Corners.All = 8
        Me.btCalculator.Corners.LowerLeft = 8
        Me.btCalculator.Corners.LowerRight = 8
        Me.btCalculator.Corners.UpperLeft = 8
        Me.btCalculator.Corners.UpperRight = 8
        Me.btCalculator.FocalPoints.CenterPtX = 0.5040000081062317R
        Me.btCalculator.FocalPoints.CenterPtY = 0.44859811663627625R
        Me.btCalculator.FocalPoints.FocusPtX = 0R
        Me.btCalculator.FocalPoints.FocusPtY = 0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCalculator.FocusPtTracker = DesignerRectTracker8
        Me.btCalculator.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCalculator.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btCalculator.ImageIndex = 0
        Me.btCalculator.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCalculator.Location = New System.Drawing.Point(151, 356)
        Me.btCalculator.Margin = New System.Windows.Forms.Padding(0)
        Me.btCalculator.Name = "btCalculator"
        Me.btCalculator.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCalculator.Size = New System.Drawing.Size(125, 107)
        Me.btCalculator.TabIndex = 10
        Me.btCalculator.Text = "Calculator"
        Me.btCalculator.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btCalculator.TextShadow = System.Drawing.Color.Black
        Me.btCalculator.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgOrder_PymChg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(710, 500)
        Me.Controls.Add(Me.btCalculator)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btPnt)
        Me.Controls.Add(Me.lbChg)
        Me.Controls.Add(Me.lbPym)
        Me.Controls.Add(Me.lbAmt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btRepayment)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dlgOrder_PymChg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "dlgOrder_PymChg"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lbAmt As System.Windows.Forms.Label
    Friend WithEvents lbPym As System.Windows.Forms.Label
    Friend WithEvents lbChg As System.Windows.Forms.Label
    Friend WithEvents btPnt As CButtonLib.CButton
    Friend WithEvents btClose As CButtonLib.CButton
    Friend WithEvents btRepayment As CButtonLib.CButton
    Friend WithEvents btCalculator As CButtonLib.CButton
End Class
