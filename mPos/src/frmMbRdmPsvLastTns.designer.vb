<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMbRdmPsvLastTns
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMbRdmPsvLastTns))
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btExit = New CButtonLib.CButton()
        Me.btReset = New CButtonLib.CButton()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLV
        '
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLV.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgLV.Location = New System.Drawing.Point(23, 24)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(514, 481)
        Me.dgLV.TabIndex = 0
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(ComponentResourceManager.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color(2) {System.Drawing.Color.Maroon, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 0.3969849!, 1.0!}
        Me.btExit.ColorFillBlend = cBlendItems1
        Me.btExit.Corners.All = CType(10, Short)
        Me.btExit.Corners.LowerLeft = CType(10, Short)
        Me.btExit.Corners.LowerRight = CType(10, Short)
        Me.btExit.Corners.UpperLeft = CType(10, Short)
        Me.btExit.Corners.UpperRight = CType(10, Short)
        Me.btExit.FillType = CButtonLib.CButton.eFillType.RadialBlend
        Me.btExit.FocalPoints.CenterPtX = 0.2!
        Me.btExit.FocalPoints.CenterPtY = 0.4!
        Me.btExit.FocalPoints.FocusPtX = 0.0!
        Me.btExit.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(ComponentResourceManager.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker2
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Location = New System.Drawing.Point(561, 433)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btExit.SideImage = My.Resources.Resources.exit_56
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Size = New System.Drawing.Size(137, 72)
        Me.btExit.TabIndex = 2
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btReset
        '
        Me.btReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReset.BackColor = System.Drawing.Color.Transparent
        Me.btReset.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(ComponentResourceManager.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReset.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color(2) {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btReset.ColorFillBlend = cBlendItems2
        Me.btReset.Corners.LowerLeft = CType(10, Short)
        Me.btReset.Corners.LowerRight = CType(10, Short)
        Me.btReset.Corners.UpperLeft = CType(50, Short)
        Me.btReset.Corners.UpperRight = CType(10, Short)
        Me.btReset.FillType = CButtonLib.CButton.eFillType.RadialBlend
        Me.btReset.FocalPoints.CenterPtX = 0.4!
        Me.btReset.FocalPoints.CenterPtY = 0.4!
        Me.btReset.FocalPoints.FocusPtX = 0.0!
        Me.btReset.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(ComponentResourceManager.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btReset.FocusPtTracker = DesignerRectTracker4
        Me.btReset.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReset.ForeColor = System.Drawing.Color.Black
        Me.btReset.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReset.ImageIndex = 0
        Me.btReset.ImageSize = New System.Drawing.Size(56, 56)
        Me.btReset.Location = New System.Drawing.Point(574, 24)
        Me.btReset.Margin = New System.Windows.Forms.Padding(0)
        Me.btReset.Name = "btReset"
        Me.btReset.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btReset.SideImage = My.Resources.Resources.history_64
        Me.btReset.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btReset.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btReset.Size = New System.Drawing.Size(124, 72)
        Me.btReset.TabIndex = 1
        Me.btReset.Text = "Reset"
        Me.btReset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btReset.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btReset.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btReset.TextShadow = System.Drawing.Color.White
        Me.btReset.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btReset.UseMnemonic = False
        '
        'frmMbRdmPsvLastTns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(721, 530)
        Me.Controls.Add(Me.btReset)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.dgLV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMbRdmPsvLastTns"
        Me.Text = "dlgMbRdmPsvLastTns"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btReset As CButtonLib.CButton
End Class
