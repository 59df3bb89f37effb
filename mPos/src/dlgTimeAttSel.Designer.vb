<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTimeAttSel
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
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgTimeAttSel))
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.btClockOut = New CButtonLib.CButton()
        Me.btClockIn = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(13, 13)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(201, 19)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Select Clock In Or Clock Out"
        '
        'btClockOut
        '
        Me.btClockOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btClockOut.BackColor = System.Drawing.Color.Transparent
        Me.btClockOut.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClockOut.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Green, System.Drawing.Color.Lime, System.Drawing.Color.White}
        CBlendItems1.iPoint = New Single() {0.0!, 0.5954774!, 1.0!}
        Me.btClockOut.ColorFillBlend = CBlendItems1
        Me.btClockOut.Corners.All = CType(10, Short)
        Me.btClockOut.Corners.LowerLeft = CType(10, Short)
        Me.btClockOut.Corners.LowerRight = CType(10, Short)
        Me.btClockOut.Corners.UpperLeft = CType(10, Short)
        Me.btClockOut.Corners.UpperRight = CType(10, Short)
        Me.btClockOut.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btClockOut.FocalPoints.CenterPtX = 0.2!
        Me.btClockOut.FocalPoints.CenterPtY = 0.4!
        Me.btClockOut.FocalPoints.FocusPtX = 0.0!
        Me.btClockOut.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClockOut.FocusPtTracker = DesignerRectTracker2
        Me.btClockOut.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClockOut.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClockOut.ImageIndex = 0
        Me.btClockOut.ImageSize = New System.Drawing.Size(56, 56)
        Me.btClockOut.Location = New System.Drawing.Point(219, 78)
        Me.btClockOut.Margin = New System.Windows.Forms.Padding(0)
        Me.btClockOut.Name = "btClockOut"
        Me.btClockOut.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btClockOut.SideImage = My.Resources.Resources.clock_128
        Me.btClockOut.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClockOut.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btClockOut.Size = New System.Drawing.Size(134, 72)
        Me.btClockOut.TabIndex = 2
        Me.btClockOut.Text = "Clock Out"
        Me.btClockOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btClockOut.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btClockOut.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btClockOut.TextShadow = System.Drawing.Color.Black
        Me.btClockOut.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btClockIn
        '
        Me.btClockIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btClockIn.BackColor = System.Drawing.Color.Transparent
        Me.btClockIn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClockIn.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.Green, System.Drawing.Color.Lime, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0.0!, 0.5954774!, 1.0!}
        Me.btClockIn.ColorFillBlend = CBlendItems2
        Me.btClockIn.Corners.All = CType(10, Short)
        Me.btClockIn.Corners.LowerLeft = CType(10, Short)
        Me.btClockIn.Corners.LowerRight = CType(10, Short)
        Me.btClockIn.Corners.UpperLeft = CType(10, Short)
        Me.btClockIn.Corners.UpperRight = CType(10, Short)
        Me.btClockIn.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btClockIn.FocalPoints.CenterPtX = 0.2!
        Me.btClockIn.FocalPoints.CenterPtY = 0.4!
        Me.btClockIn.FocalPoints.FocusPtX = 0.0!
        Me.btClockIn.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClockIn.FocusPtTracker = DesignerRectTracker4
        Me.btClockIn.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClockIn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClockIn.ImageIndex = 0
        Me.btClockIn.ImageSize = New System.Drawing.Size(56, 56)
        Me.btClockIn.Location = New System.Drawing.Point(32, 78)
        Me.btClockIn.Margin = New System.Windows.Forms.Padding(0)
        Me.btClockIn.Name = "btClockIn"
        Me.btClockIn.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btClockIn.SideImage = My.Resources.Resources.clock_128
        Me.btClockIn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClockIn.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btClockIn.Size = New System.Drawing.Size(134, 72)
        Me.btClockIn.TabIndex = 1
        Me.btClockIn.Text = "Clock In"
        Me.btClockIn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btClockIn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btClockIn.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btClockIn.TextShadow = System.Drawing.Color.Black
        Me.btClockIn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgTimeAttSel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 211)
        Me.Controls.Add(Me.btClockOut)
        Me.Controls.Add(Me.btClockIn)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgTimeAttSel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time Attendance"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btClockOut As CButtonLib.CButton
    Friend WithEvents btClockIn As CButtonLib.CButton
End Class
