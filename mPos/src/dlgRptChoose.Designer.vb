<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRptChoose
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
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRptChoose))
        Me.btRptCashier = New CButtonLib.CButton()
        Me.btRptDate = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.btRptEOD = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'btRptCashier
        '
        Me.btRptCashier.BackColor = System.Drawing.Color.Transparent
        Me.btRptCashier.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRptCashier.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Purple, System.Drawing.Color.Black}
        cBlendItems1.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btRptCashier.ColorFillBlend = cBlendItems1
        Me.btRptCashier.Corners.LowerLeft = 8
        Me.btRptCashier.Corners.LowerRight = 10
        Me.btRptCashier.Corners.UpperLeft = 10
        Me.btRptCashier.Corners.UpperRight = 8
        Me.btRptCashier.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btRptCashier.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btRptCashier.FocalPoints.FocusPtX = 0R
        Me.btRptCashier.FocalPoints.FocusPtY = 0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRptCashier.FocusPtTracker = DesignerRectTracker2
        Me.btRptCashier.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRptCashier.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRptCashier.ImageIndex = 0
        Me.btRptCashier.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRptCashier.Location = New System.Drawing.Point(12, 74)
        Me.btRptCashier.Margin = New System.Windows.Forms.Padding(0)
        Me.btRptCashier.Name = "btRptCashier"
        Me.btRptCashier.SideImage = My.Resources.Resources.history_64
        Me.btRptCashier.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRptCashier.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRptCashier.Size = New System.Drawing.Size(170, 58)
        Me.btRptCashier.TabIndex = 1
        Me.btRptCashier.Text = "Cashier"
        Me.btRptCashier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btRptCashier.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRptCashier.TextMargin = New System.Windows.Forms.Padding(65, 0, 0, 0)
        Me.btRptCashier.TextShadow = System.Drawing.Color.Black
        Me.btRptCashier.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btRptDate
        '
        Me.btRptDate.BackColor = System.Drawing.Color.Transparent
        Me.btRptDate.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRptDate.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Purple, System.Drawing.Color.Black}
        cBlendItems2.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btRptDate.ColorFillBlend = cBlendItems2
        Me.btRptDate.Corners.LowerLeft = 8
        Me.btRptDate.Corners.LowerRight = 10
        Me.btRptDate.Corners.UpperLeft = 10
        Me.btRptDate.Corners.UpperRight = 8
        Me.btRptDate.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btRptDate.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btRptDate.FocalPoints.FocusPtX = 0R
        Me.btRptDate.FocalPoints.FocusPtY = 0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRptDate.FocusPtTracker = DesignerRectTracker4
        Me.btRptDate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRptDate.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRptDate.ImageIndex = 0
        Me.btRptDate.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRptDate.Location = New System.Drawing.Point(13, 11)
        Me.btRptDate.Margin = New System.Windows.Forms.Padding(0)
        Me.btRptDate.Name = "btRptDate"
        Me.btRptDate.SideImage = My.Resources.Resources.history_64
        Me.btRptDate.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRptDate.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRptDate.Size = New System.Drawing.Size(170, 58)
        Me.btRptDate.TabIndex = 0
        Me.btRptDate.Text = "Date"
        Me.btRptDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btRptDate.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRptDate.TextMargin = New System.Windows.Forms.Padding(65, 0, 0, 0)
        Me.btRptDate.TextShadow = System.Drawing.Color.Black
        Me.btRptDate.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btExit
        '
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker5
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems3.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btExit.ColorFillBlend = cBlendItems3
        Me.btExit.Corners.LowerLeft = 8
        Me.btExit.Corners.LowerRight = 10
        Me.btExit.Corners.UpperLeft = 10
        Me.btExit.Corners.UpperRight = 8
        Me.btExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btExit.FocalPoints.CenterPtX = 0.22018350660800934R
        Me.btExit.FocalPoints.CenterPtY = 0.0517241396009922R
        Me.btExit.FocalPoints.FocusPtX = 0R
        Me.btExit.FocalPoints.FocusPtY = 0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker6
        Me.btExit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btExit.Location = New System.Drawing.Point(13, 200)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = My.Resources.Resources.exit_48
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.Size = New System.Drawing.Size(170, 58)
        Me.btExit.TabIndex = 2
        Me.btExit.Text = "Cancel"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(65, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btRptEOD
        '
        Me.btRptEOD.BackColor = System.Drawing.Color.Transparent
        Me.btRptEOD.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRptEOD.CenterPtTracker = DesignerRectTracker7
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.White, System.Drawing.Color.Purple, System.Drawing.Color.Black}
        cBlendItems4.iPoint = New Single() {0.0!, 0.3772242!, 1.0!}
        Me.btRptEOD.ColorFillBlend = cBlendItems4
        Me.btRptEOD.Corners.LowerLeft = 8
        Me.btRptEOD.Corners.LowerRight = 10
        Me.btRptEOD.Corners.UpperLeft = 10
        Me.btRptEOD.Corners.UpperRight = 8
        Me.btRptEOD.FocalPoints.CenterPtX = 0.2967033088207245R
        Me.btRptEOD.FocalPoints.CenterPtY = 0.568965494632721R
        Me.btRptEOD.FocalPoints.FocusPtX = 0R
        Me.btRptEOD.FocalPoints.FocusPtY = 0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRptEOD.FocusPtTracker = DesignerRectTracker8
        Me.btRptEOD.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRptEOD.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRptEOD.ImageIndex = 0
        Me.btRptEOD.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRptEOD.Location = New System.Drawing.Point(13, 137)
        Me.btRptEOD.Margin = New System.Windows.Forms.Padding(0)
        Me.btRptEOD.Name = "btRptEOD"
        Me.btRptEOD.SideImage = My.Resources.Resources.history_64
        Me.btRptEOD.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRptEOD.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRptEOD.Size = New System.Drawing.Size(170, 58)
        Me.btRptEOD.TabIndex = 3
        Me.btRptEOD.Text = "EOD"
        Me.btRptEOD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btRptEOD.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRptEOD.TextMargin = New System.Windows.Forms.Padding(65, 0, 0, 0)
        Me.btRptEOD.TextShadow = System.Drawing.Color.Black
        Me.btRptEOD.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgRptChoose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SaddleBrown
        Me.CancelButton = Me.btExit
        Me.ClientSize = New System.Drawing.Size(195, 269)
        Me.Controls.Add(Me.btRptEOD)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btRptCashier)
        Me.Controls.Add(Me.btRptDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRptChoose"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btRptCashier As CButtonLib.CButton
    Friend WithEvents btRptDate As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btRptEOD As CButtonLib.CButton
End Class
