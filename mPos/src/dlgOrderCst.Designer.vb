<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrderCst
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOrderCst))
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Me.txtSch = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btCancel = New CButtonLib.CButton
        Me.btOK = New CButtonLib.CButton
        Me.btNew = New CButtonLib.CButton
        Me.btClear = New CButtonLib.CButton
        Me.lbError = New System.Windows.Forms.Label
        Me.btTag = New CButtonLib.CButton
        Me.SuspendLayout()
        '
        'txtSch
        '
        Me.txtSch.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSch.Location = New System.Drawing.Point(74, 61)
        Me.txtSch.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSch.Name = "txtSch"
        Me.txtSch.Size = New System.Drawing.Size(385, 30)
        Me.txtSch.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(47, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Customer ID"
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.BackColor = System.Drawing.Color.Transparent
        Me.btCancel.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCancel.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems1.iPoint = New Single() {0.0!, 0.366548!, 1.0!}
        Me.btCancel.ColorFillBlend = CBlendItems1
        Me.btCancel.Corners.LowerLeft = 8
        Me.btCancel.Corners.LowerRight = 10
        Me.btCancel.Corners.UpperLeft = 8
        Me.btCancel.Corners.UpperRight = 8
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.FocalPoints.CenterPtX = 0.5412844!
        Me.btCancel.FocalPoints.CenterPtY = 0.3965517!
        Me.btCancel.FocalPoints.FocusPtX = 0.0!
        Me.btCancel.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCancel.FocusPtTracker = DesignerRectTracker2
        Me.btCancel.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCancel.ImageIndex = 0
        Me.btCancel.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCancel.Location = New System.Drawing.Point(391, 141)
        Me.btCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btCancel.SideImage = Global.mPos.My.Resources.Resources.delete_40
        Me.btCancel.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCancel.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btCancel.Size = New System.Drawing.Size(109, 79)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "Cancel"
        Me.btCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCancel.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btCancel.TextShadow = System.Drawing.Color.Black
        Me.btCancel.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.BackColor = System.Drawing.Color.Transparent
        Me.btOK.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        CBlendItems2.iPoint = New Single() {0.0!, 1.0!}
        Me.btOK.ColorFillBlend = CBlendItems2
        Me.btOK.Corners.LowerLeft = 8
        Me.btOK.Corners.LowerRight = 10
        Me.btOK.Corners.UpperLeft = 8
        Me.btOK.Corners.UpperRight = 8
        Me.btOK.FillType = CButtonLib.CButton.eFillType.PathGradientFill
        Me.btOK.FocalPoints.CenterPtX = 0.2!
        Me.btOK.FocalPoints.CenterPtY = 0.4!
        Me.btOK.FocalPoints.FocusPtX = 0.0!
        Me.btOK.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.FocusPtTracker = DesignerRectTracker4
        Me.btOK.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.ImageIndex = 0
        Me.btOK.ImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Location = New System.Drawing.Point(505, 141)
        Me.btOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btOK.Name = "btOK"
        Me.btOK.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btOK.SideImage = Global.mPos.My.Resources.Resources.Ok_56
        Me.btOK.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Size = New System.Drawing.Size(109, 79)
        Me.btOK.TabIndex = 6
        Me.btOK.Text = "OK"
        Me.btOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOK.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.btOK.TextShadow = System.Drawing.Color.Black
        Me.btOK.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btNew
        '
        Me.btNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btNew.BackColor = System.Drawing.Color.Transparent
        Me.btNew.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNew.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        CBlendItems3.iPoint = New Single() {0.0!, 1.0!}
        Me.btNew.ColorFillBlend = CBlendItems3
        Me.btNew.Corners.LowerLeft = 8
        Me.btNew.Corners.LowerRight = 10
        Me.btNew.Corners.UpperLeft = 8
        Me.btNew.Corners.UpperRight = 8
        Me.btNew.FillType = CButtonLib.CButton.eFillType.PathGradientFill
        Me.btNew.FocalPoints.CenterPtX = 0.2!
        Me.btNew.FocalPoints.CenterPtY = 0.4!
        Me.btNew.FocalPoints.FocusPtX = 0.0!
        Me.btNew.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNew.FocusPtTracker = DesignerRectTracker6
        Me.btNew.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btNew.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNew.ImageIndex = 0
        Me.btNew.ImageSize = New System.Drawing.Size(56, 56)
        Me.btNew.Location = New System.Drawing.Point(23, 141)
        Me.btNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btNew.Name = "btNew"
        Me.btNew.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btNew.SideImage = Global.mPos.My.Resources.Resources.Ok_56
        Me.btNew.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNew.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btNew.Size = New System.Drawing.Size(112, 79)
        Me.btNew.TabIndex = 3
        Me.btNew.Text = "New "
        Me.btNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btNew.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.btNew.TextShadow = System.Drawing.Color.Black
        Me.btNew.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btClear
        '
        Me.btClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btClear.BackColor = System.Drawing.Color.Transparent
        Me.btClear.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClear.CenterPtTracker = DesignerRectTracker7
        CBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems4.iPoint = New Single() {0.0!, 0.366548!, 1.0!}
        Me.btClear.ColorFillBlend = CBlendItems4
        Me.btClear.Corners.LowerLeft = 8
        Me.btClear.Corners.LowerRight = 10
        Me.btClear.Corners.UpperLeft = 8
        Me.btClear.Corners.UpperRight = 8
        Me.btClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClear.FocalPoints.CenterPtX = 0.5412844!
        Me.btClear.FocalPoints.CenterPtY = 0.3965517!
        Me.btClear.FocalPoints.FocusPtX = 0.0!
        Me.btClear.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClear.FocusPtTracker = DesignerRectTracker8
        Me.btClear.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClear.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClear.ImageIndex = 0
        Me.btClear.ImageSize = New System.Drawing.Size(32, 32)
        Me.btClear.Location = New System.Drawing.Point(140, 141)
        Me.btClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btClear.Name = "btClear"
        Me.btClear.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btClear.SideImage = Global.mPos.My.Resources.Resources.delete_40
        Me.btClear.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClear.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btClear.Size = New System.Drawing.Size(109, 79)
        Me.btClear.TabIndex = 4
        Me.btClear.Text = "Clear"
        Me.btClear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btClear.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btClear.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btClear.TextShadow = System.Drawing.Color.Black
        Me.btClear.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'lbError
        '
        Me.lbError.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbError.ForeColor = System.Drawing.Color.Red
        Me.lbError.Location = New System.Drawing.Point(74, 96)
        Me.lbError.Name = "lbError"
        Me.lbError.Size = New System.Drawing.Size(385, 23)
        Me.lbError.TabIndex = 2
        Me.lbError.Text = "Record Not Found"
        Me.lbError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbError.Visible = False
        '
        'btTag
        '
        Me.btTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btTag.BackColor = System.Drawing.Color.Transparent
        Me.btTag.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTag.CenterPtTracker = DesignerRectTracker9
        CBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.RoyalBlue, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        CBlendItems5.iPoint = New Single() {0.0!, 0.366548!, 1.0!}
        Me.btTag.ColorFillBlend = CBlendItems5
        Me.btTag.Corners.LowerLeft = 8
        Me.btTag.Corners.LowerRight = 10
        Me.btTag.Corners.UpperLeft = 8
        Me.btTag.Corners.UpperRight = 8
        Me.btTag.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btTag.FocalPoints.CenterPtX = 0.5412844!
        Me.btTag.FocalPoints.CenterPtY = 0.3965517!
        Me.btTag.FocalPoints.FocusPtX = 0.0!
        Me.btTag.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTag.FocusPtTracker = DesignerRectTracker10
        Me.btTag.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTag.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTag.ImageIndex = 0
        Me.btTag.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTag.Location = New System.Drawing.Point(473, 12)
        Me.btTag.Margin = New System.Windows.Forms.Padding(0)
        Me.btTag.Name = "btTag"
        Me.btTag.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btTag.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTag.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btTag.Size = New System.Drawing.Size(109, 79)
        Me.btTag.TabIndex = 7
        Me.btTag.Text = "Tag"
        Me.btTag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btTag.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTag.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btTag.TextShadow = System.Drawing.Color.Black
        Me.btTag.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgOrderCst
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(623, 243)
        Me.Controls.Add(Me.btTag)
        Me.Controls.Add(Me.lbError)
        Me.Controls.Add(Me.btClear)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSch)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOrderCst"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgOrderCst"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSch As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btCancel As CButtonLib.CButton
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btNew As CButtonLib.CButton
    Friend WithEvents btClear As CButtonLib.CButton
    Friend WithEvents lbError As System.Windows.Forms.Label
    Friend WithEvents btTag As CButtonLib.CButton
End Class
