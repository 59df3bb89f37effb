<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrder_Combo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrder_Combo))
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.pnlCmbGrp = New System.Windows.Forms.Panel
        Me.pnlCmbItem = New System.Windows.Forms.Panel
        Me.lbMsg = New System.Windows.Forms.Label
        Me.pnlCmbTitle = New System.Windows.Forms.Panel
        Me.lbCmbTitle = New System.Windows.Forms.Label
        Me.btOK = New CButtonLib.CButton
        Me.btExit = New CButtonLib.CButton
        Me.lbSubTotal = New System.Windows.Forms.Label
        Me.lbSubQty = New System.Windows.Forms.Label
        Me.lbErr = New System.Windows.Forms.Label
        Me.pnlCmbTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(52, -66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 42)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "No Item"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(-77, -6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 42)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "PLU:"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(52, -17)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(171, 49)
        Me.TextBox1.TabIndex = 1
        '
        'pnlCmbGrp
        '
        Me.pnlCmbGrp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlCmbGrp.AutoScroll = True
        Me.pnlCmbGrp.BackColor = System.Drawing.Color.CadetBlue
        Me.pnlCmbGrp.Location = New System.Drawing.Point(12, 58)
        Me.pnlCmbGrp.Name = "pnlCmbGrp"
        Me.pnlCmbGrp.Size = New System.Drawing.Size(180, 483)
        Me.pnlCmbGrp.TabIndex = 0
        '
        'pnlCmbItem
        '
        Me.pnlCmbItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCmbItem.AutoScroll = True
        Me.pnlCmbItem.BackColor = System.Drawing.Color.DarkSlateGray
        Me.pnlCmbItem.Location = New System.Drawing.Point(196, 87)
        Me.pnlCmbItem.Name = "pnlCmbItem"
        Me.pnlCmbItem.Size = New System.Drawing.Size(592, 426)
        Me.pnlCmbItem.TabIndex = 1
        '
        'lbMsg
        '
        Me.lbMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsg.ForeColor = System.Drawing.Color.White
        Me.lbMsg.Location = New System.Drawing.Point(193, 58)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(595, 26)
        Me.lbMsg.TabIndex = 0
        Me.lbMsg.Text = "Can Choose"
        Me.lbMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlCmbTitle
        '
        Me.pnlCmbTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCmbTitle.BackColor = System.Drawing.Color.CadetBlue
        Me.pnlCmbTitle.Controls.Add(Me.lbCmbTitle)
        Me.pnlCmbTitle.Location = New System.Drawing.Point(12, 12)
        Me.pnlCmbTitle.Name = "pnlCmbTitle"
        Me.pnlCmbTitle.Size = New System.Drawing.Size(776, 40)
        Me.pnlCmbTitle.TabIndex = 2
        '
        'lbCmbTitle
        '
        Me.lbCmbTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbCmbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCmbTitle.ForeColor = System.Drawing.Color.White
        Me.lbCmbTitle.Location = New System.Drawing.Point(0, 0)
        Me.lbCmbTitle.Name = "lbCmbTitle"
        Me.lbCmbTitle.Size = New System.Drawing.Size(776, 40)
        Me.lbCmbTitle.TabIndex = 0
        Me.lbCmbTitle.Text = "Label1"
        Me.lbCmbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.BackColor = System.Drawing.Color.Transparent
        Me.btOK.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.CenterPtTracker = DesignerRectTracker1
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0!, 1.0!}
        Me.btOK.ColorFillBlend = cBlendItems2
        Me.btOK.Corners.All = CType(0, Short)
        Me.btOK.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btOK.FocalPoints.CenterPtX = 0.2!
        Me.btOK.FocalPoints.CenterPtY = 0.4!
        Me.btOK.FocalPoints.FocusPtX = 0!
        Me.btOK.FocalPoints.FocusPtY = 0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btOK.FocusPtTracker = DesignerRectTracker2
        Me.btOK.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.ImageIndex = 0
        Me.btOK.ImageSize = New System.Drawing.Size(36, 36)
        Me.btOK.Location = New System.Drawing.Point(560, 547)
        Me.btOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btOK.Name = "btOK"
        Me.btOK.SideImage = Global.mPos.My.Resources.Resources.Ok_56
        Me.btOK.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btOK.SideImageSize = New System.Drawing.Size(36, 36)
        Me.btOK.Size = New System.Drawing.Size(109, 45)
        Me.btOK.TabIndex = 32
        Me.btOK.Text = "OK"
        Me.btOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btOK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btOK.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.btOK.TextShadow = System.Drawing.Color.Black
        Me.btOK.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker3
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}
        cBlendItems3.iPoint = New Single() {0!, 0.366548!, 1.0!}
        Me.btExit.ColorFillBlend = cBlendItems3
        Me.btExit.Corners.All = CType(0, Short)
        Me.btExit.FocalPoints.CenterPtX = 1.0!
        Me.btExit.FocalPoints.CenterPtY = 1.0!
        Me.btExit.FocalPoints.FocusPtX = 0!
        Me.btExit.FocalPoints.FocusPtY = 0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker4
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 16.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(36, 36)
        Me.btExit.Location = New System.Drawing.Point(679, 547)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = Global.mPos.My.Resources.Resources.exit_48
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.SideImageSize = New System.Drawing.Size(36, 36)
        Me.btExit.Size = New System.Drawing.Size(109, 45)
        Me.btExit.TabIndex = 33
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'lbSubTotal
        '
        Me.lbSubTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSubTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSubTotal.ForeColor = System.Drawing.Color.White
        Me.lbSubTotal.Location = New System.Drawing.Point(434, 516)
        Me.lbSubTotal.Name = "lbSubTotal"
        Me.lbSubTotal.Size = New System.Drawing.Size(327, 25)
        Me.lbSubTotal.TabIndex = 1
        Me.lbSubTotal.Text = "Total Amount : RM0.00"
        Me.lbSubTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbSubQty
        '
        Me.lbSubQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbSubQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSubQty.ForeColor = System.Drawing.Color.White
        Me.lbSubQty.Location = New System.Drawing.Point(198, 516)
        Me.lbSubQty.Name = "lbSubQty"
        Me.lbSubQty.Size = New System.Drawing.Size(262, 25)
        Me.lbSubQty.TabIndex = 34
        Me.lbSubQty.Text = "Selected : 0"
        Me.lbSubQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbErr
        '
        Me.lbErr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbErr.ForeColor = System.Drawing.Color.Red
        Me.lbErr.Location = New System.Drawing.Point(198, 541)
        Me.lbErr.Name = "lbErr"
        Me.lbErr.Size = New System.Drawing.Size(359, 51)
        Me.lbErr.TabIndex = 35
        Me.lbErr.Text = "Error"
        '
        'frmOrder_Combo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.lbErr)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.lbSubQty)
        Me.Controls.Add(Me.lbSubTotal)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.pnlCmbTitle)
        Me.Controls.Add(Me.pnlCmbItem)
        Me.Controls.Add(Me.pnlCmbGrp)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmOrder_Combo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmOrder_Main"
        Me.pnlCmbTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents pnlCmbGrp As System.Windows.Forms.Panel
    Friend WithEvents pnlCmbItem As System.Windows.Forms.Panel
    Friend WithEvents pnlCmbTitle As System.Windows.Forms.Panel
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents lbCmbTitle As System.Windows.Forms.Label
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents lbSubTotal As System.Windows.Forms.Label
    Friend WithEvents lbSubQty As System.Windows.Forms.Label
    Friend WithEvents lbErr As System.Windows.Forms.Label
End Class
