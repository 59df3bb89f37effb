<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDiscountSelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDiscountSelect))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.btDiscount = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.btPrcOverride = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'btDiscount
        '
        Me.btDiscount.BackColor = System.Drawing.Color.Transparent
        Me.btDiscount.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDiscount.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Purple, System.Drawing.Color.Black}
        cBlendItems1.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btDiscount.ColorFillBlend = cBlendItems1
        Me.btDiscount.Corners.LowerLeft = 8
        Me.btDiscount.Corners.LowerRight = 10
        Me.btDiscount.Corners.UpperLeft = 10
        Me.btDiscount.Corners.UpperRight = 8
        Me.btDiscount.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btDiscount.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btDiscount.FocalPoints.FocusPtX = 0R
        Me.btDiscount.FocalPoints.FocusPtY = 0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDiscount.FocusPtTracker = DesignerRectTracker2
        Me.btDiscount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDiscount.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDiscount.ImageIndex = 0
        Me.btDiscount.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDiscount.Location = New System.Drawing.Point(5, 4)
        Me.btDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.btDiscount.Name = "btDiscount"
        Me.btDiscount.SideImage = My.Resources.Resources.open_safetybox_back_48
        Me.btDiscount.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDiscount.Size = New System.Drawing.Size(223, 58)
        Me.btDiscount.TabIndex = 0
        Me.btDiscount.Text = "Discount"
        Me.btDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDiscount.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDiscount.TextMargin = New System.Windows.Forms.Padding(60, 0, 0, 0)
        Me.btDiscount.TextShadow = System.Drawing.Color.Black
        Me.btDiscount.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btExit
        '
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = True
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btExit.ColorFillBlend = cBlendItems2
        Me.btExit.Corners.LowerLeft = 8
        Me.btExit.Corners.LowerRight = 10
        Me.btExit.Corners.UpperLeft = 10
        Me.btExit.Corners.UpperRight = 8
        Me.btExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btExit.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btExit.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btExit.FocalPoints.FocusPtX = 0R
        Me.btExit.FocalPoints.FocusPtY = 0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker4
        Me.btExit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btExit.Location = New System.Drawing.Point(5, 120)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = My.Resources.Resources.exit_48
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.Size = New System.Drawing.Size(223, 58)
        Me.btExit.TabIndex = 2
        Me.btExit.Text = "Cancel"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(60, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btPrcOverride
        '
        Me.btPrcOverride.BackColor = System.Drawing.Color.Transparent
        Me.btPrcOverride.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrcOverride.CenterPtTracker = DesignerRectTracker5
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Purple, System.Drawing.Color.Black}
        cBlendItems3.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btPrcOverride.ColorFillBlend = cBlendItems3
        Me.btPrcOverride.Corners.LowerLeft = 8
        Me.btPrcOverride.Corners.LowerRight = 10
        Me.btPrcOverride.Corners.UpperLeft = 10
        Me.btPrcOverride.Corners.UpperRight = 8
        Me.btPrcOverride.FocalPoints.CenterPtX = 0.3094170391559601R
        Me.btPrcOverride.FocalPoints.CenterPtY = 0.4655172526836395R
        Me.btPrcOverride.FocalPoints.FocusPtX = 0R
        Me.btPrcOverride.FocalPoints.FocusPtY = 0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrcOverride.FocusPtTracker = DesignerRectTracker6
        Me.btPrcOverride.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPrcOverride.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrcOverride.ImageIndex = 0
        Me.btPrcOverride.ImageSize = New System.Drawing.Size(32, 32)
        Me.btPrcOverride.Location = New System.Drawing.Point(5, 62)
        Me.btPrcOverride.Margin = New System.Windows.Forms.Padding(0)
        Me.btPrcOverride.Name = "btPrcOverride"
        Me.btPrcOverride.SideImage = My.Resources.Resources.open_safetybox_back_48
        Me.btPrcOverride.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrcOverride.Size = New System.Drawing.Size(223, 58)
        Me.btPrcOverride.TabIndex = 1
        Me.btPrcOverride.Text = "Price Override"
        Me.btPrcOverride.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPrcOverride.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPrcOverride.TextMargin = New System.Windows.Forms.Padding(60, 0, 0, 0)
        Me.btPrcOverride.TextShadow = System.Drawing.Color.Black
        Me.btPrcOverride.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgDiscountSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btExit
        Me.ClientSize = New System.Drawing.Size(232, 182)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btPrcOverride)
        Me.Controls.Add(Me.btDiscount)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDiscountSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Other"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btDiscount As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btPrcOverride As CButtonLib.CButton
End Class
