<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEOrder_DeleteConfirm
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
        Me.components = New System.ComponentModel.Container
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEOrder_DeleteConfirm))
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim CBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Me.txtMsg = New System.Windows.Forms.Label
        Me.btNo = New CButtonLib.CButton
        Me.btOK = New CButtonLib.CButton
        Me.btCancelAll = New CButtonLib.CButton
        Me.btUnclaim = New CButtonLib.CButton
        Me.SuspendLayout()
        '
        'txtMsg
        '
        Me.txtMsg.BackColor = System.Drawing.Color.Transparent
        Me.txtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.ForeColor = System.Drawing.Color.White
        Me.txtMsg.Location = New System.Drawing.Point(11, 9)
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(532, 152)
        Me.txtMsg.TabIndex = 0
        Me.txtMsg.Text = "Are you sure to cancel all item?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This bill is from E" & _
            "ORDER. Please Choose one"
        Me.txtMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btNo
        '
        Me.btNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btNo.BackColor = System.Drawing.Color.Transparent
        Me.btNo.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNo.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.btNo.ColorFillBlend = CBlendItems1
        Me.btNo.Corners.All = CType(10, Short)
        Me.btNo.Corners.LowerLeft = CType(10, Short)
        Me.btNo.Corners.LowerRight = CType(10, Short)
        Me.btNo.Corners.UpperLeft = CType(10, Short)
        Me.btNo.Corners.UpperRight = CType(10, Short)
        Me.btNo.FillType = CButtonLib.CButton.eFillType.GradientLinear
        Me.btNo.FocalPoints.CenterPtX = 0.2!
        Me.btNo.FocalPoints.CenterPtY = 0.4!
        Me.btNo.FocalPoints.FocusPtX = 0!
        Me.btNo.FocalPoints.FocusPtY = 0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNo.FocusPtTracker = DesignerRectTracker2
        Me.btNo.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNo.ImageIndex = 0
        Me.btNo.ImageSize = New System.Drawing.Size(56, 56)
        Me.btNo.Location = New System.Drawing.Point(379, 287)
        Me.btNo.Margin = New System.Windows.Forms.Padding(0)
        Me.btNo.Name = "btNo"
        Me.btNo.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btNo.SideImage = Global.mPos.My.Resources.Resources.delete_all_40
        Me.btNo.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNo.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btNo.Size = New System.Drawing.Size(153, 72)
        Me.btNo.TabIndex = 2
        Me.btNo.Text = "No"
        Me.btNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btNo.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btNo.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btNo.TextShadow = System.Drawing.Color.Black
        Me.btNo.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btOK.BackColor = System.Drawing.Color.Transparent
        Me.btOK.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        CBlendItems2.iPoint = New Single() {0.0!, 1.0!}
        Me.btOK.ColorFillBlend = CBlendItems2
        Me.btOK.Corners.All = CType(10, Short)
        Me.btOK.Corners.LowerLeft = CType(10, Short)
        Me.btOK.Corners.LowerRight = CType(10, Short)
        Me.btOK.Corners.UpperLeft = CType(10, Short)
        Me.btOK.Corners.UpperRight = CType(10, Short)
        Me.btOK.FillType = CButtonLib.CButton.eFillType.GradientLinear
        Me.btOK.FocalPoints.CenterPtX = 0.2!
        Me.btOK.FocalPoints.CenterPtY = 0.4!
        Me.btOK.FocalPoints.FocusPtX = 0!
        Me.btOK.FocalPoints.FocusPtY = 0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.FocusPtTracker = DesignerRectTracker4
        Me.btOK.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.ImageIndex = 0
        Me.btOK.ImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Location = New System.Drawing.Point(213, 287)
        Me.btOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btOK.Name = "btOK"
        Me.btOK.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btOK.SideImage = Global.mPos.My.Resources.Resources.Ok_56
        Me.btOK.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Size = New System.Drawing.Size(153, 72)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "OK"
        Me.btOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOK.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.btOK.TextShadow = System.Drawing.Color.Black
        Me.btOK.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCancelAll
        '
        Me.btCancelAll.BackColor = System.Drawing.Color.Transparent
        Me.btCancelAll.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCancelAll.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems3.iPoint = New Single() {0.0!, 0.2647815!, 1.0!}
        Me.btCancelAll.ColorFillBlend = CBlendItems3
        Me.btCancelAll.Corners.LowerLeft = CType(8, Short)
        Me.btCancelAll.Corners.LowerRight = CType(10, Short)
        Me.btCancelAll.Corners.UpperLeft = CType(10, Short)
        Me.btCancelAll.Corners.UpperRight = CType(8, Short)
        Me.btCancelAll.FillType = CButtonLib.CButton.eFillType.GradientLinear
        Me.btCancelAll.FocalPoints.CenterPtX = 0.2!
        Me.btCancelAll.FocalPoints.CenterPtY = 0.4!
        Me.btCancelAll.FocalPoints.FocusPtX = 0!
        Me.btCancelAll.FocalPoints.FocusPtY = 0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCancelAll.FocusPtTracker = DesignerRectTracker6
        Me.btCancelAll.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelAll.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCancelAll.ImageIndex = 0
        Me.btCancelAll.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCancelAll.Location = New System.Drawing.Point(63, 142)
        Me.btCancelAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btCancelAll.Name = "btCancelAll"
        Me.btCancelAll.Padding = New System.Windows.Forms.Padding(0, 13, 0, 0)
        Me.btCancelAll.SideImage = Global.mPos.My.Resources.Resources.checkbox_56
        Me.btCancelAll.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCancelAll.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btCancelAll.Size = New System.Drawing.Size(428, 61)
        Me.btCancelAll.TabIndex = 5
        Me.btCancelAll.Text = "Delete together with eOrder"
        Me.btCancelAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCancelAll.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCancelAll.TextMargin = New System.Windows.Forms.Padding(48, 0, 0, 0)
        Me.btCancelAll.TextShadow = System.Drawing.Color.Black
        Me.btCancelAll.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btUnclaim
        '
        Me.btUnclaim.BackColor = System.Drawing.Color.Transparent
        Me.btUnclaim.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btUnclaim.CenterPtTracker = DesignerRectTracker7
        CBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems4.iPoint = New Single() {0.0!, 0.2647815!, 1.0!}
        Me.btUnclaim.ColorFillBlend = CBlendItems4
        Me.btUnclaim.Corners.LowerLeft = CType(8, Short)
        Me.btUnclaim.Corners.LowerRight = CType(10, Short)
        Me.btUnclaim.Corners.UpperLeft = CType(10, Short)
        Me.btUnclaim.Corners.UpperRight = CType(8, Short)
        Me.btUnclaim.FillType = CButtonLib.CButton.eFillType.GradientLinear
        Me.btUnclaim.FocalPoints.CenterPtX = 0.2!
        Me.btUnclaim.FocalPoints.CenterPtY = 0.4!
        Me.btUnclaim.FocalPoints.FocusPtX = 0!
        Me.btUnclaim.FocalPoints.FocusPtY = 0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btUnclaim.FocusPtTracker = DesignerRectTracker8
        Me.btUnclaim.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btUnclaim.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btUnclaim.ImageIndex = 0
        Me.btUnclaim.ImageSize = New System.Drawing.Size(32, 32)
        Me.btUnclaim.Location = New System.Drawing.Point(63, 203)
        Me.btUnclaim.Margin = New System.Windows.Forms.Padding(0)
        Me.btUnclaim.Name = "btUnclaim"
        Me.btUnclaim.Padding = New System.Windows.Forms.Padding(0, 13, 0, 0)
        Me.btUnclaim.SideImage = Global.mPos.My.Resources.Resources.checkbox_56
        Me.btUnclaim.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btUnclaim.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btUnclaim.Size = New System.Drawing.Size(428, 61)
        Me.btUnclaim.TabIndex = 6
        Me.btUnclaim.Text = "Delete table only"
        Me.btUnclaim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btUnclaim.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btUnclaim.TextMargin = New System.Windows.Forms.Padding(48, 0, 0, 0)
        Me.btUnclaim.TextShadow = System.Drawing.Color.Black
        Me.btUnclaim.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgEOrder_DeleteConfirm
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(555, 379)
        Me.ControlBox = False
        Me.Controls.Add(Me.btUnclaim)
        Me.Controls.Add(Me.btCancelAll)
        Me.Controls.Add(Me.btNo)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.txtMsg)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEOrder_DeleteConfirm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgOrder_MsgBox"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtMsg As System.Windows.Forms.Label
    Friend WithEvents btNo As CButtonLib.CButton
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancelAll As CButtonLib.CButton
    Friend WithEvents btUnclaim As CButtonLib.CButton
End Class
