<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrder_Login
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
        Me.pnlLogin = New System.Windows.Forms.Panel()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.lbUser = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.CtlPadNum1 = New ctlPadNum()
        Me.btLogin = New CButtonLib.CButton()
        Me.btMain = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.lbMsg = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pnlLogin
        '
        Me.pnlLogin.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogin.Location = New System.Drawing.Point(220, 20)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(360, 560)
        Me.pnlLogin.TabIndex = 0
        '
        'lbTitle
        '
        Me.lbTitle.Text = "mPos"
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(10, 10)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(340, 40)
        Me.lbTitle.TabIndex = 1
        '
        'lbUser
        '
        Me.lbUser.Text = ""
        Me.lbUser.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbUser.BackColor = System.Drawing.Color.Transparent
        Me.lbUser.ForeColor = System.Drawing.Color.White
        Me.lbUser.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.lbUser.Location = New System.Drawing.Point(10, 55)
        Me.lbUser.Name = "lbUser"
        Me.lbUser.Size = New System.Drawing.Size(340, 25)
        Me.lbUser.TabIndex = 2
        '
        'txtPassword
        '
        Me.txtPassword.PasswordChar = "*"c
        Me.txtPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtPassword.Location = New System.Drawing.Point(70, 85)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(221, 35)
        Me.txtPassword.TabIndex = 3
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.KeyDot = False
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.Location = New System.Drawing.Point(70, 130)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(221, 291)
        Me.CtlPadNum1.TabIndex = 4
        '
        'btLogin
        '
        Me.btLogin.Text = "Login"
        Me.btLogin.BackColor = System.Drawing.Color.Transparent
        Me.btLogin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btLogin.ForeColor = System.Drawing.Color.White
        Me.btLogin.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btLogin.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btLogin.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btLogin.Location = New System.Drawing.Point(10, 430)
        Me.btLogin.Name = "btLogin"
        Me.btLogin.Size = New System.Drawing.Size(165, 65)
        Me.btLogin.TabIndex = 5
        '
        'btMain
        '
        Me.btMain.Text = "Back Office"
        Me.btMain.BackColor = System.Drawing.Color.Transparent
        Me.btMain.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btMain.ForeColor = System.Drawing.Color.White
        Me.btMain.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btMain.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btMain.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btMain.Location = New System.Drawing.Point(185, 430)
        Me.btMain.Name = "btMain"
        Me.btMain.Size = New System.Drawing.Size(165, 65)
        Me.btMain.TabIndex = 6
        '
        'btExit
        '
        Me.btExit.Text = "Exit"
        Me.btExit.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.IndianRed, System.Drawing.Color.DarkRed}
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btExit.ForeColor = System.Drawing.Color.White
        Me.btExit.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btExit.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btExit.Location = New System.Drawing.Point(185, 500)
        Me.btExit.Name = "btExit"
        Me.btExit.Size = New System.Drawing.Size(165, 50)
        Me.btExit.TabIndex = 7
        '
        'lbMsg
        '
        Me.lbMsg.Text = ""
        Me.lbMsg.ForeColor = System.Drawing.Color.Yellow
        Me.lbMsg.BackColor = System.Drawing.Color.Transparent
        Me.lbMsg.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.lbMsg.Location = New System.Drawing.Point(10, 500)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(170, 50)
        Me.lbMsg.TabIndex = 8
        '
        'frmOrder_Login
        '
        Me.AcceptButton = Me.btLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.pnlLogin)
        Me.pnlLogin.Controls.Add(Me.lbTitle)
        Me.pnlLogin.Controls.Add(Me.lbUser)
        Me.pnlLogin.Controls.Add(Me.txtPassword)
        Me.pnlLogin.Controls.Add(Me.CtlPadNum1)
        Me.pnlLogin.Controls.Add(Me.btLogin)
        Me.pnlLogin.Controls.Add(Me.btMain)
        Me.pnlLogin.Controls.Add(Me.btExit)
        Me.pnlLogin.Controls.Add(Me.lbMsg)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOrder_Login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "mPos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlLogin As System.Windows.Forms.Panel
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents lbUser As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents btLogin As CButtonLib.CButton
    Friend WithEvents btMain As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents lbMsg As System.Windows.Forms.Label
End Class
