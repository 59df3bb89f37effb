<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeAttLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimeAttLog))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.lbMsg = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.txtPsw = New System.Windows.Forms.TextBox()
        Me.gpPassword = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CtlPadNum1 = New ctlPadNum()
        Me.gpFingerPnt = New System.Windows.Forms.GroupBox()
        Me.btClose = New CButtonLib.CButton()
        Me.btMode = New CButtonLib.CButton()
        Me.lbTime = New System.Windows.Forms.Label()
        Me.tmClock = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPassword.SuspendLayout()
        Me.gpFingerPnt.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbMsg
        '
        Me.lbMsg.AutoSize = True
        Me.lbMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsg.Location = New System.Drawing.Point(59, 473)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(66, 24)
        Me.lbMsg.TabIndex = 4
        Me.lbMsg.Text = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.fingerprint
        Me.PictureBox1.Location = New System.Drawing.Point(38, 49)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(184, 247)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 316)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(270, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please place finger to finger scanner."
        '
        'lbTitle
        '
        Me.lbTitle.AutoSize = True
        Me.lbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.Location = New System.Drawing.Point(111, 22)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(129, 33)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.Text = "Clock In"
        '
        'txtPsw
        '
        Me.txtPsw.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPsw.Location = New System.Drawing.Point(69, 36)
        Me.txtPsw.Name = "txtPsw"
        Me.txtPsw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPsw.Size = New System.Drawing.Size(152, 26)
        Me.txtPsw.TabIndex = 1
        '
        'gpPassword
        '
        Me.gpPassword.Controls.Add(Me.Label2)
        Me.gpPassword.Controls.Add(Me.CtlPadNum1)
        Me.gpPassword.Controls.Add(Me.txtPsw)
        Me.gpPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gpPassword.Location = New System.Drawing.Point(48, 89)
        Me.gpPassword.Name = "gpPassword"
        Me.gpPassword.Size = New System.Drawing.Size(286, 377)
        Me.gpPassword.TabIndex = 3
        Me.gpPassword.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(104, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Password"
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.KeyDot = True
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.Location = New System.Drawing.Point(35, 76)
        Me.CtlPadNum1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(213, 287)
        Me.CtlPadNum1.TabIndex = 2
        Me.CtlPadNum1.TextBoxControl = Nothing
        '
        'gpFingerPnt
        '
        Me.gpFingerPnt.Controls.Add(Me.PictureBox1)
        Me.gpFingerPnt.Controls.Add(Me.Label1)
        Me.gpFingerPnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.gpFingerPnt.Location = New System.Drawing.Point(38, 89)
        Me.gpFingerPnt.Name = "gpFingerPnt"
        Me.gpFingerPnt.Size = New System.Drawing.Size(300, 377)
        Me.gpFingerPnt.TabIndex = 2
        Me.gpFingerPnt.TabStop = False
        Me.gpFingerPnt.Text = "Finger Print"
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.BackColor = System.Drawing.Color.Transparent
        Me.btClose.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClose.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0!, 1.0!}
        Me.btClose.ColorFillBlend = cBlendItems1
        Me.btClose.Corners.All = CType(10, Short)
        Me.btClose.Corners.LowerLeft = CType(10, Short)
        Me.btClose.Corners.LowerRight = CType(10, Short)
        Me.btClose.Corners.UpperLeft = CType(10, Short)
        Me.btClose.Corners.UpperRight = CType(10, Short)
        Me.btClose.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btClose.FocalPoints.CenterPtX = 0.2!
        Me.btClose.FocalPoints.CenterPtY = 0.4!
        Me.btClose.FocalPoints.FocusPtX = 0R
        Me.btClose.FocalPoints.FocusPtY = 0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btClose.FocusPtTracker = DesignerRectTracker2
        Me.btClose.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClose.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClose.ImageIndex = 0
        Me.btClose.ImageSize = New System.Drawing.Size(56, 56)
        Me.btClose.Location = New System.Drawing.Point(231, 499)
        Me.btClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btClose.Name = "btClose"
        Me.btClose.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btClose.SideImage = My.Resources.Resources.delete_40
        Me.btClose.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btClose.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btClose.Size = New System.Drawing.Size(116, 72)
        Me.btClose.TabIndex = 6
        Me.btClose.Text = "Close"
        Me.btClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btClose.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btClose.TextMargin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btClose.TextShadow = System.Drawing.Color.Black
        Me.btClose.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btMode
        '
        Me.btMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btMode.BackColor = System.Drawing.Color.Transparent
        Me.btMode.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btMode.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0!, 0.2647815!, 1.0!}
        Me.btMode.ColorFillBlend = cBlendItems2
        Me.btMode.Corners.LowerLeft = CType(8, Short)
        Me.btMode.Corners.LowerRight = CType(10, Short)
        Me.btMode.Corners.UpperLeft = CType(10, Short)
        Me.btMode.Corners.UpperRight = CType(8, Short)
        Me.btMode.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btMode.FocalPoints.CenterPtX = 0.2!
        Me.btMode.FocalPoints.CenterPtY = 0.4!
        Me.btMode.FocalPoints.FocusPtX = 0R
        Me.btMode.FocalPoints.FocusPtY = 0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btMode.FocusPtTracker = DesignerRectTracker4
        Me.btMode.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMode.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btMode.ImageIndex = 0
        Me.btMode.ImageSize = New System.Drawing.Size(32, 32)
        Me.btMode.Location = New System.Drawing.Point(37, 499)
        Me.btMode.Margin = New System.Windows.Forms.Padding(0)
        Me.btMode.Name = "btMode"
        Me.btMode.Padding = New System.Windows.Forms.Padding(0, 13, 0, 0)
        Me.btMode.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btMode.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btMode.Size = New System.Drawing.Size(153, 72)
        Me.btMode.TabIndex = 5
        Me.btMode.Text = "POS"
        Me.btMode.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btMode.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btMode.TextShadow = System.Drawing.Color.Black
        Me.btMode.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'lbTime
        '
        Me.lbTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTime.ForeColor = System.Drawing.Color.Black
        Me.lbTime.Location = New System.Drawing.Point(178, 65)
        Me.lbTime.Name = "lbTime"
        Me.lbTime.Size = New System.Drawing.Size(156, 23)
        Me.lbTime.TabIndex = 1
        Me.lbTime.Text = "lbTime"
        Me.lbTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmClock
        '
        Me.tmClock.Interval = 1000
        '
        'frmTimeAttLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 595)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbTime)
        Me.Controls.Add(Me.btMode)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.gpPassword)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.gpFingerPnt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmTimeAttLog"
        Me.Text = "Attandance"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPassword.ResumeLayout(False)
        Me.gpPassword.PerformLayout()
        Me.gpFingerPnt.ResumeLayout(False)
        Me.gpFingerPnt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents txtPsw As System.Windows.Forms.TextBox
    Friend WithEvents gpPassword As System.Windows.Forms.GroupBox
    Friend WithEvents gpFingerPnt As System.Windows.Forms.GroupBox
    Friend WithEvents btClose As CButtonLib.CButton
    Friend WithEvents btMode As CButtonLib.CButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents lbTime As System.Windows.Forms.Label
    Friend WithEvents tmClock As System.Windows.Forms.Timer
End Class
