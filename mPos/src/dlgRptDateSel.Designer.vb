<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRptDateSel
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
        Dim cBlendItems1 As CButtonLib.cBlendItems
        Dim cBlendItems2 As CButtonLib.cBlendItems
        Dim cBlendItems3 As CButtonLib.cBlendItems
        Dim cBlendItems4 As CButtonLib.cBlendItems
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRptDateSel))
        cBlendItems1 = New CButtonLib.cBlendItems()
        DesignerRectTracker2 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker3 = New CButtonLib.DesignerRectTracker()
        cBlendItems2 = New CButtonLib.cBlendItems()
        DesignerRectTracker4 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker5 = New CButtonLib.DesignerRectTracker()
        cBlendItems3 = New CButtonLib.cBlendItems()
        DesignerRectTracker6 = New CButtonLib.DesignerRectTracker()
        DesignerRectTracker7 = New CButtonLib.DesignerRectTracker()
        cBlendItems4 = New CButtonLib.cBlendItems()
        DesignerRectTracker8 = New CButtonLib.DesignerRectTracker()
        Me.mnFrom = New System.Windows.Forms.MonthCalendar()
        Me.mnTo = New System.Windows.Forms.MonthCalendar()
        Me.btTo = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.btOK = New CButtonLib.CButton()
        Me.tmTo = New DevExpress.XtraEditors.TimeEdit()
        Me.tmFrom = New DevExpress.XtraEditors.TimeEdit()
        Me.btTime = New CButtonLib.CButton()
        Me.lbTimeFrom = New DevExpress.XtraEditors.LabelControl()
        Me.lbTimeTo = New DevExpress.XtraEditors.LabelControl()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnFrom
        '
        Me.mnFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnFrom.Location = New System.Drawing.Point(27, 20)
        Me.mnFrom.Margin = New System.Windows.Forms.Padding(14)
        Me.mnFrom.MaxSelectionCount = 1
        Me.mnFrom.Name = "mnFrom"
        Me.mnFrom.TabIndex = 0
        '
        'mnTo
        '
        Me.mnTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnTo.Location = New System.Drawing.Point(27, 218)
        Me.mnTo.Margin = New System.Windows.Forms.Padding(14)
        Me.mnTo.MaxSelectionCount = 1
        Me.mnTo.Name = "mnTo"
        Me.mnTo.TabIndex = 1
        '
        'btTo
        '
        Me.btTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btTo.BackColor = System.Drawing.Color.Transparent
        Me.btTo.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTo.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 0.2647815!, 1.0!}
        Me.btTo.ColorFillBlend = cBlendItems1
        Me.btTo.Corners.LowerLeft = CType(8, Short)
        Me.btTo.Corners.LowerRight = CType(10, Short)
        Me.btTo.Corners.UpperLeft = CType(10, Short)
        Me.btTo.Corners.UpperRight = CType(8, Short)
        Me.btTo.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btTo.FocalPoints.CenterPtX = 0.2!
        Me.btTo.FocalPoints.CenterPtY = 0.4!
        Me.btTo.FocalPoints.FocusPtX = 0!
        Me.btTo.FocalPoints.FocusPtY = 0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTo.FocusPtTracker = DesignerRectTracker2
        Me.btTo.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTo.ImageIndex = 0
        Me.btTo.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTo.Location = New System.Drawing.Point(308, 206)
        Me.btTo.Margin = New System.Windows.Forms.Padding(0)
        Me.btTo.Name = "btTo"
        Me.btTo.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btTo.SideImage = My.Resources.Resources.checkbox_56
        Me.btTo.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTo.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btTo.Size = New System.Drawing.Size(145, 88)
        Me.btTo.TabIndex = 8
        Me.btTo.Text = "TO"
        Me.btTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btTo.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTo.TextMargin = New System.Windows.Forms.Padding(48, 0, 0, 0)
        Me.btTo.TextShadow = System.Drawing.Color.Black
        Me.btTo.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.BackColor = System.Drawing.Color.Transparent
        Me.btCancel.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCancel.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.Maroon, System.Drawing.Color.Red, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.2889447!, 1.0!}
        Me.btCancel.ColorFillBlend = cBlendItems2
        Me.btCancel.Corners.All = CType(8, Short)
        Me.btCancel.Corners.LowerLeft = CType(8, Short)
        Me.btCancel.Corners.LowerRight = CType(8, Short)
        Me.btCancel.Corners.UpperLeft = CType(8, Short)
        Me.btCancel.Corners.UpperRight = CType(8, Short)
        Me.btCancel.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btCancel.FocalPoints.CenterPtX = 0.3!
        Me.btCancel.FocalPoints.CenterPtY = 0.2!
        Me.btCancel.FocalPoints.FocusPtX = 0!
        Me.btCancel.FocalPoints.FocusPtY = 0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btCancel.FocusPtTracker = DesignerRectTracker4
        Me.btCancel.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCancel.ImageIndex = 0
        Me.btCancel.ImageSize = New System.Drawing.Size(32, 32)
        Me.btCancel.Location = New System.Drawing.Point(292, 97)
        Me.btCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Padding = New System.Windows.Forms.Padding(18, 18, 0, 0)
        Me.btCancel.SideImage = My.Resources.Resources.delete_40
        Me.btCancel.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btCancel.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btCancel.Size = New System.Drawing.Size(161, 88)
        Me.btCancel.TabIndex = 7
        Me.btCancel.Text = "Cancel"
        Me.btCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btCancel.TextMargin = New System.Windows.Forms.Padding(36, 0, 0, 0)
        Me.btCancel.TextShadow = System.Drawing.Color.Black
        Me.btCancel.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.BackColor = System.Drawing.Color.Transparent
        Me.btOK.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.CenterPtTracker = DesignerRectTracker5
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems3.iPoint = New Single() {0.0!, 0.5954774!, 1.0!}
        Me.btOK.ColorFillBlend = cBlendItems3
        Me.btOK.Corners.All = CType(10, Short)
        Me.btOK.Corners.LowerLeft = CType(10, Short)
        Me.btOK.Corners.LowerRight = CType(10, Short)
        Me.btOK.Corners.UpperLeft = CType(10, Short)
        Me.btOK.Corners.UpperRight = CType(10, Short)
        Me.btOK.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btOK.FocalPoints.CenterPtX = 0.2!
        Me.btOK.FocalPoints.CenterPtY = 0.4!
        Me.btOK.FocalPoints.FocusPtX = 0!
        Me.btOK.FocalPoints.FocusPtY = 0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.FocusPtTracker = DesignerRectTracker6
        Me.btOK.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.ImageIndex = 0
        Me.btOK.ImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Location = New System.Drawing.Point(292, 9)
        Me.btOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btOK.Name = "btOK"
        Me.btOK.Padding = New System.Windows.Forms.Padding(18, 18, 0, 0)
        Me.btOK.SideImage = My.Resources.Resources.Ok_56
        Me.btOK.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Size = New System.Drawing.Size(161, 88)
        Me.btOK.TabIndex = 6
        Me.btOK.Text = "OK"
        Me.btOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOK.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.btOK.TextShadow = System.Drawing.Color.Black
        Me.btOK.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'tmTo
        '
        Me.tmTo.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmTo.Location = New System.Drawing.Point(138, 452)
        Me.tmTo.Name = "tmTo"
        Me.tmTo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tmTo.Properties.Appearance.Options.UseFont = True
        Me.tmTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.tmTo.Properties.DisplayFormat.FormatString = "HH:mm"
        Me.tmTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.EditFormat.FormatString = "HH:mm"
        Me.tmTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.Mask.EditMask = "HH:mm"
        Me.tmTo.Size = New System.Drawing.Size(116, 40)
        Me.tmTo.TabIndex = 5
        '
        'tmFrom
        '
        Me.tmFrom.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmFrom.Location = New System.Drawing.Point(138, 397)
        Me.tmFrom.Name = "tmFrom"
        Me.tmFrom.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tmFrom.Properties.Appearance.Options.UseFont = True
        Me.tmFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.tmFrom.Properties.DisplayFormat.FormatString = "HH:mm"
        Me.tmFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.EditFormat.FormatString = "HH:mm"
        Me.tmFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.Mask.EditMask = "HH:mm"
        Me.tmFrom.Size = New System.Drawing.Size(116, 40)
        Me.tmFrom.TabIndex = 3
        '
        'btTime
        '
        Me.btTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btTime.BackColor = System.Drawing.Color.Transparent
        Me.btTime.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTime.CenterPtTracker = DesignerRectTracker7
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems4.iPoint = New Single() {0.0!, 0.2647815!, 1.0!}
        Me.btTime.ColorFillBlend = cBlendItems4
        Me.btTime.Corners.LowerLeft = CType(8, Short)
        Me.btTime.Corners.LowerRight = CType(10, Short)
        Me.btTime.Corners.UpperLeft = CType(10, Short)
        Me.btTime.Corners.UpperRight = CType(8, Short)
        Me.btTime.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btTime.FocalPoints.CenterPtX = 0.2!
        Me.btTime.FocalPoints.CenterPtY = 0.4!
        Me.btTime.FocalPoints.FocusPtX = 0!
        Me.btTime.FocalPoints.FocusPtY = 0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTime.FocusPtTracker = DesignerRectTracker8
        Me.btTime.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTime.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTime.ImageIndex = 0
        Me.btTime.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTime.Location = New System.Drawing.Point(308, 294)
        Me.btTime.Margin = New System.Windows.Forms.Padding(0)
        Me.btTime.Name = "btTime"
        Me.btTime.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.btTime.SideImage = My.Resources.Resources.checkbox_56
        Me.btTime.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTime.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btTime.Size = New System.Drawing.Size(145, 88)
        Me.btTime.TabIndex = 9
        Me.btTime.Text = "TIME"
        Me.btTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btTime.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTime.TextMargin = New System.Windows.Forms.Padding(48, 0, 0, 0)
        Me.btTime.TextShadow = System.Drawing.Color.Black
        Me.btTime.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'lbTimeFrom
        '
        Me.lbTimeFrom.Appearance.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTimeFrom.Appearance.ForeColor = System.Drawing.Color.White
        Me.lbTimeFrom.Location = New System.Drawing.Point(27, 400)
        Me.lbTimeFrom.Name = "lbTimeFrom"
        Me.lbTimeFrom.Size = New System.Drawing.Size(71, 33)
        Me.lbTimeFrom.TabIndex = 2
        Me.lbTimeFrom.Text = "FROM"
        '
        'lbTimeTo
        '
        Me.lbTimeTo.Appearance.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTimeTo.Appearance.ForeColor = System.Drawing.Color.White
        Me.lbTimeTo.Location = New System.Drawing.Point(27, 455)
        Me.lbTimeTo.Name = "lbTimeTo"
        Me.lbTimeTo.Size = New System.Drawing.Size(35, 33)
        Me.lbTimeTo.TabIndex = 4
        Me.lbTimeTo.Text = "TO"
        '
        'dlgRptDateSel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(476, 517)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbTimeTo)
        Me.Controls.Add(Me.lbTimeFrom)
        Me.Controls.Add(Me.btTime)
        Me.Controls.Add(Me.tmTo)
        Me.Controls.Add(Me.tmFrom)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btTo)
        Me.Controls.Add(Me.mnTo)
        Me.Controls.Add(Me.mnFrom)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRptDateSel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgRptDateSel"
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnFrom As MonthCalendar
    Friend WithEvents mnTo As MonthCalendar
    Friend WithEvents btTo As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents tmTo As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents tmFrom As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents btTime As CButtonLib.CButton
    Friend WithEvents lbTimeFrom As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTimeTo As DevExpress.XtraEditors.LabelControl
End Class
