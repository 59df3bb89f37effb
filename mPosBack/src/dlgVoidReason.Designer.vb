<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgVoidReason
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
        Dim cBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgVoidReason))
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btOK = New CButtonLib.CButton()
        Me.btDelRow = New CButtonLib.CButton()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLV
        '
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(12, 12)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(301, 381)
        Me.dgLV.TabIndex = 0
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.BackColor = System.Drawing.Color.Transparent
        Me.btOK.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.CenterPtTracker = DesignerRectTracker9
        cBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems5.iPoint = New Single() {0!, 0.5954774!, 1.0!}
        Me.btOK.ColorFillBlend = cBlendItems5
        Me.btOK.Corners.All = CType(10, Short)
        Me.btOK.Corners.LowerLeft = CType(10, Short)
        Me.btOK.Corners.LowerRight = CType(10, Short)
        Me.btOK.Corners.UpperLeft = CType(10, Short)
        Me.btOK.Corners.UpperRight = CType(10, Short)
        Me.btOK.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btOK.FocalPoints.CenterPtX = 0.2!
        Me.btOK.FocalPoints.CenterPtY = 0.4!
        Me.btOK.FocalPoints.FocusPtX = 0.0!
        Me.btOK.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.FocusPtTracker = DesignerRectTracker10
        Me.btOK.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.ImageIndex = 0
        Me.btOK.ImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Location = New System.Drawing.Point(316, 12)
        Me.btOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btOK.Name = "btOK"
        Me.btOK.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btOK.SideImage = Global.mPosBack.My.Resources.Resources.Ok_56
        Me.btOK.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btOK.Size = New System.Drawing.Size(134, 72)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "OK"
        Me.btOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOK.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.btOK.TextShadow = System.Drawing.Color.Black
        Me.btOK.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDelRow
        '
        Me.btDelRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDelRow.BackColor = System.Drawing.Color.Transparent
        Me.btDelRow.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRow.CenterPtTracker = DesignerRectTracker11
        cBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.Color.Maroon, System.Drawing.Color.Red, System.Drawing.Color.White}
        cBlendItems6.iPoint = New Single() {0!, 0.2889447!, 1.0!}
        Me.btDelRow.ColorFillBlend = cBlendItems6
        Me.btDelRow.Corners.All = CType(8, Short)
        Me.btDelRow.Corners.LowerLeft = CType(8, Short)
        Me.btDelRow.Corners.LowerRight = CType(8, Short)
        Me.btDelRow.Corners.UpperLeft = CType(8, Short)
        Me.btDelRow.Corners.UpperRight = CType(8, Short)
        Me.btDelRow.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btDelRow.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btDelRow.FocalPoints.CenterPtX = 0.3!
        Me.btDelRow.FocalPoints.CenterPtY = 0.2!
        Me.btDelRow.FocalPoints.FocusPtX = 0.0!
        Me.btDelRow.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelRow.FocusPtTracker = DesignerRectTracker12
        Me.btDelRow.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDelRow.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRow.ImageIndex = 0
        Me.btDelRow.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDelRow.Location = New System.Drawing.Point(316, 84)
        Me.btDelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.btDelRow.Name = "btDelRow"
        Me.btDelRow.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btDelRow.SideImage = Global.mPosBack.My.Resources.Resources.Delete_40
        Me.btDelRow.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelRow.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btDelRow.Size = New System.Drawing.Size(134, 72)
        Me.btDelRow.TabIndex = 2
        Me.btDelRow.Text = "Cancel"
        Me.btDelRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDelRow.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDelRow.TextMargin = New System.Windows.Forms.Padding(36, 0, 0, 0)
        Me.btDelRow.TextShadow = System.Drawing.Color.Black
        Me.btDelRow.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgVoidReason
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btDelRow
        Me.ClientSize = New System.Drawing.Size(459, 405)
        Me.ControlBox = False
        Me.Controls.Add(Me.btDelRow)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.dgLV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgVoidReason"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgVoidReason"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btDelRow As CButtonLib.CButton
End Class
