<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEOrder_AutoSend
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
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEOrder_AutoSend))
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.btDeptSel = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.btStart = New CButtonLib.CButton()
        Me.btSmlRow = New CButtonLib.CButton()
        Me.btStop = New CButtonLib.CButton()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.bgwkWork = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'btDeptSel
        '
        Me.btDeptSel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDeptSel.BackColor = System.Drawing.Color.Transparent
        Me.btDeptSel.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeptSel.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btDeptSel.ColorFillBlend = cBlendItems1
        Me.btDeptSel.Corners.All = CType(20, Short)
        Me.btDeptSel.Corners.LowerLeft = CType(20, Short)
        Me.btDeptSel.Corners.LowerRight = CType(20, Short)
        Me.btDeptSel.Corners.UpperLeft = CType(20, Short)
        Me.btDeptSel.Corners.UpperRight = CType(20, Short)
        Me.btDeptSel.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btDeptSel.FocalPoints.CenterPtX = 0.1521739!
        Me.btDeptSel.FocalPoints.CenterPtY = 0.425!
        Me.btDeptSel.FocalPoints.FocusPtX = 0.0!
        Me.btDeptSel.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeptSel.FocusPtTracker = DesignerRectTracker2
        Me.btDeptSel.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDeptSel.ForeColor = System.Drawing.Color.Black
        Me.btDeptSel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeptSel.ImageIndex = 0
        Me.btDeptSel.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDeptSel.Location = New System.Drawing.Point(541, 9)
        Me.btDeptSel.Margin = New System.Windows.Forms.Padding(0)
        Me.btDeptSel.Name = "btDeptSel"
        Me.btDeptSel.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeptSel.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDeptSel.Size = New System.Drawing.Size(92, 40)
        Me.btDeptSel.TabIndex = 3
        Me.btDeptSel.Text = "Department"
        Me.btDeptSel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDeptSel.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDeptSel.TextShadow = System.Drawing.Color.Black
        Me.btDeptSel.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.btDeptSel.Visible = False
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color(1) {System.Drawing.Color.LightCoral, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btExit.ColorFillBlend = cBlendItems2
        Me.btExit.Corners.LowerLeft = CType(20, Short)
        Me.btExit.Corners.UpperLeft = CType(20, Short)
        Me.btExit.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btExit.FocalPoints.CenterPtX = 0.2000000029802322!
        Me.btExit.FocalPoints.CenterPtY = 0.4000000059604645!
        Me.btExit.FocalPoints.FocusPtX = 0.0!
        Me.btExit.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker4
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ForeColor = System.Drawing.Color.Black
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(24, 24)
        Me.btExit.Location = New System.Drawing.Point(710, 9)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = My.Resources.Resources.exit_40
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btExit.SideImageSize = New System.Drawing.Size(30, 30)
        Me.btExit.Size = New System.Drawing.Size(92, 40)
        Me.btExit.TabIndex = 4
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btStart
        '
        Me.btStart.BackColor = System.Drawing.Color.Transparent
        Me.btStart.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btStart.CenterPtTracker = DesignerRectTracker5
        cBlendItems3.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        cBlendItems3.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btStart.ColorFillBlend = cBlendItems3
        Me.btStart.Corners.All = CType(20, Short)
        Me.btStart.Corners.LowerLeft = CType(20, Short)
        Me.btStart.Corners.LowerRight = CType(20, Short)
        Me.btStart.Corners.UpperLeft = CType(20, Short)
        Me.btStart.Corners.UpperRight = CType(20, Short)
        Me.btStart.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btStart.FocalPoints.CenterPtX = 0.1521739!
        Me.btStart.FocalPoints.CenterPtY = 0.425!
        Me.btStart.FocalPoints.FocusPtX = 0.0!
        Me.btStart.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btStart.FocusPtTracker = DesignerRectTracker6
        Me.btStart.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btStart.ForeColor = System.Drawing.Color.Black
        Me.btStart.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btStart.ImageIndex = 0
        Me.btStart.ImageSize = New System.Drawing.Size(32, 32)
        Me.btStart.Location = New System.Drawing.Point(9, 9)
        Me.btStart.Margin = New System.Windows.Forms.Padding(0)
        Me.btStart.Name = "btStart"
        Me.btStart.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btStart.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btStart.Size = New System.Drawing.Size(92, 40)
        Me.btStart.TabIndex = 0
        Me.btStart.Text = "Start"
        Me.btStart.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btStart.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btStart.TextShadow = System.Drawing.Color.Black
        Me.btStart.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btSmlRow
        '
        Me.btSmlRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSmlRow.BackColor = System.Drawing.Color.Transparent
        Me.btSmlRow.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSmlRow.CenterPtTracker = DesignerRectTracker7
        cBlendItems4.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        cBlendItems4.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btSmlRow.ColorFillBlend = cBlendItems4
        Me.btSmlRow.Corners.All = CType(20, Short)
        Me.btSmlRow.Corners.LowerLeft = CType(20, Short)
        Me.btSmlRow.Corners.LowerRight = CType(20, Short)
        Me.btSmlRow.Corners.UpperLeft = CType(20, Short)
        Me.btSmlRow.Corners.UpperRight = CType(20, Short)
        Me.btSmlRow.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btSmlRow.FocalPoints.CenterPtX = 0.1521739!
        Me.btSmlRow.FocalPoints.CenterPtY = 0.425!
        Me.btSmlRow.FocalPoints.FocusPtX = 0.0!
        Me.btSmlRow.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSmlRow.FocusPtTracker = DesignerRectTracker8
        Me.btSmlRow.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSmlRow.ForeColor = System.Drawing.Color.Black
        Me.btSmlRow.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSmlRow.ImageIndex = 0
        Me.btSmlRow.ImageSize = New System.Drawing.Size(32, 32)
        Me.btSmlRow.Location = New System.Drawing.Point(449, 9)
        Me.btSmlRow.Margin = New System.Windows.Forms.Padding(0)
        Me.btSmlRow.Name = "btSmlRow"
        Me.btSmlRow.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSmlRow.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btSmlRow.Size = New System.Drawing.Size(92, 40)
        Me.btSmlRow.TabIndex = 2
        Me.btSmlRow.Text = "Small"
        Me.btSmlRow.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btSmlRow.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btSmlRow.TextShadow = System.Drawing.Color.Black
        Me.btSmlRow.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.btSmlRow.Visible = False
        '
        'btStop
        '
        Me.btStop.BackColor = System.Drawing.Color.Transparent
        Me.btStop.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btStop.CenterPtTracker = DesignerRectTracker9
        cBlendItems5.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        cBlendItems5.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btStop.ColorFillBlend = cBlendItems5
        Me.btStop.Corners.All = CType(20, Short)
        Me.btStop.Corners.LowerLeft = CType(20, Short)
        Me.btStop.Corners.LowerRight = CType(20, Short)
        Me.btStop.Corners.UpperLeft = CType(20, Short)
        Me.btStop.Corners.UpperRight = CType(20, Short)
        Me.btStop.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btStop.FocalPoints.CenterPtX = 0.1521739!
        Me.btStop.FocalPoints.CenterPtY = 0.425!
        Me.btStop.FocalPoints.FocusPtX = 0.0!
        Me.btStop.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btStop.FocusPtTracker = DesignerRectTracker10
        Me.btStop.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btStop.ForeColor = System.Drawing.Color.Black
        Me.btStop.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btStop.ImageIndex = 0
        Me.btStop.ImageSize = New System.Drawing.Size(32, 32)
        Me.btStop.Location = New System.Drawing.Point(115, 9)
        Me.btStop.Margin = New System.Windows.Forms.Padding(0)
        Me.btStop.Name = "btStop"
        Me.btStop.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btStop.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btStop.Size = New System.Drawing.Size(92, 40)
        Me.btStop.TabIndex = 1
        Me.btStop.Text = "Stop"
        Me.btStop.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btStop.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btStop.TextShadow = System.Drawing.Color.Black
        Me.btStop.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'txtMsg
        '
        Me.txtMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.Location = New System.Drawing.Point(12, 57)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(790, 405)
        Me.txtMsg.TabIndex = 5
        '
        'bgwkWork
        '
        Me.bgwkWork.WorkerSupportsCancellation = True
        '
        'frmEOrder_AutoSend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(814, 474)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.btStart)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btStop)
        Me.Controls.Add(Me.btSmlRow)
        Me.Controls.Add(Me.btDeptSel)
        Me.Name = "frmEOrder_AutoSend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmKtnForm1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btDeptSel As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btStart As CButtonLib.CButton
    Friend WithEvents btSmlRow As CButtonLib.CButton
    Friend WithEvents btStop As CButtonLib.CButton
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents bgwkWork As System.ComponentModel.BackgroundWorker
End Class
