<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgC2B_IBPay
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
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.lbCstName = New System.Windows.Forms.Label()
        Me.txtCstName = New System.Windows.Forms.TextBox()
        Me.lbPaymentAmt = New System.Windows.Forms.Label()
        Me.txtPaymentAmt = New System.Windows.Forms.TextBox()
        Me.lbPoint = New System.Windows.Forms.Label()
        Me.txtPointRedeem = New System.Windows.Forms.TextBox()
        Me.lbAvailPoint = New System.Windows.Forms.Label()
        Me.txtAvailPoint = New System.Windows.Forms.TextBox()
        Me.btSubmit = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'lbTitle
        '
        Me.lbTitle.Text = "IB Pay"
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(20, 15)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(480, 35)
        Me.lbTitle.TabIndex = 0
        '
        'lbCstName
        '
        Me.lbCstName.Text = "Customer"
        Me.lbCstName.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbCstName.BackColor = System.Drawing.Color.Transparent
        Me.lbCstName.ForeColor = System.Drawing.Color.White
        Me.lbCstName.Location = New System.Drawing.Point(20, 65)
        Me.lbCstName.Name = "lbCstName"
        Me.lbCstName.Size = New System.Drawing.Size(170, 30)
        Me.lbCstName.TabIndex = 1
        '
        'txtCstName
        '
        Me.txtCstName.ReadOnly = True
        Me.txtCstName.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtCstName.Location = New System.Drawing.Point(200, 60)
        Me.txtCstName.Name = "txtCstName"
        Me.txtCstName.Size = New System.Drawing.Size(300, 35)
        Me.txtCstName.TabIndex = 2
        '
        'lbPaymentAmt
        '
        Me.lbPaymentAmt.Text = "Amount"
        Me.lbPaymentAmt.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbPaymentAmt.BackColor = System.Drawing.Color.Transparent
        Me.lbPaymentAmt.ForeColor = System.Drawing.Color.White
        Me.lbPaymentAmt.Location = New System.Drawing.Point(20, 110)
        Me.lbPaymentAmt.Name = "lbPaymentAmt"
        Me.lbPaymentAmt.Size = New System.Drawing.Size(170, 30)
        Me.lbPaymentAmt.TabIndex = 3
        '
        'txtPaymentAmt
        '
        Me.txtPaymentAmt.ReadOnly = True
        Me.txtPaymentAmt.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtPaymentAmt.Location = New System.Drawing.Point(200, 105)
        Me.txtPaymentAmt.Name = "txtPaymentAmt"
        Me.txtPaymentAmt.Size = New System.Drawing.Size(300, 35)
        Me.txtPaymentAmt.TabIndex = 4
        '
        'lbPoint
        '
        Me.lbPoint.Text = "Redeem Point"
        Me.lbPoint.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbPoint.BackColor = System.Drawing.Color.Transparent
        Me.lbPoint.ForeColor = System.Drawing.Color.White
        Me.lbPoint.Location = New System.Drawing.Point(20, 155)
        Me.lbPoint.Name = "lbPoint"
        Me.lbPoint.Size = New System.Drawing.Size(170, 30)
        Me.lbPoint.TabIndex = 5
        '
        'txtPointRedeem
        '
        Me.txtPointRedeem.ReadOnly = True
        Me.txtPointRedeem.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtPointRedeem.Location = New System.Drawing.Point(200, 150)
        Me.txtPointRedeem.Name = "txtPointRedeem"
        Me.txtPointRedeem.Size = New System.Drawing.Size(300, 35)
        Me.txtPointRedeem.TabIndex = 6
        '
        'lbAvailPoint
        '
        Me.lbAvailPoint.Text = "Available Point"
        Me.lbAvailPoint.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbAvailPoint.BackColor = System.Drawing.Color.Transparent
        Me.lbAvailPoint.ForeColor = System.Drawing.Color.White
        Me.lbAvailPoint.Location = New System.Drawing.Point(20, 200)
        Me.lbAvailPoint.Name = "lbAvailPoint"
        Me.lbAvailPoint.Size = New System.Drawing.Size(170, 30)
        Me.lbAvailPoint.TabIndex = 7
        '
        'txtAvailPoint
        '
        Me.txtAvailPoint.ReadOnly = True
        Me.txtAvailPoint.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtAvailPoint.Location = New System.Drawing.Point(200, 195)
        Me.txtAvailPoint.Name = "txtAvailPoint"
        Me.txtAvailPoint.Size = New System.Drawing.Size(300, 35)
        Me.txtAvailPoint.TabIndex = 8
        '
        'btSubmit
        '
        Me.btSubmit.Text = "OK"
        Me.btSubmit.BackColor = System.Drawing.Color.Transparent
        Me.btSubmit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btSubmit.ForeColor = System.Drawing.Color.White
        Me.btSubmit.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btSubmit.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btSubmit.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btSubmit.Location = New System.Drawing.Point(380, 245)
        Me.btSubmit.Name = "btSubmit"
        Me.btSubmit.Size = New System.Drawing.Size(120, 70)
        Me.btSubmit.TabIndex = 9
        '
        'btCancel
        '
        Me.btCancel.Text = "Cancel"
        Me.btCancel.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.IndianRed, System.Drawing.Color.DarkRed}
        Me.btCancel.BackColor = System.Drawing.Color.Transparent
        Me.btCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btCancel.ForeColor = System.Drawing.Color.White
        Me.btCancel.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btCancel.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btCancel.Location = New System.Drawing.Point(250, 245)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(120, 70)
        Me.btCancel.TabIndex = 10
        '
        'dlgC2B_IBPay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(520, 330)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.lbCstName)
        Me.Controls.Add(Me.txtCstName)
        Me.Controls.Add(Me.lbPaymentAmt)
        Me.Controls.Add(Me.txtPaymentAmt)
        Me.Controls.Add(Me.lbPoint)
        Me.Controls.Add(Me.txtPointRedeem)
        Me.Controls.Add(Me.lbAvailPoint)
        Me.Controls.Add(Me.txtAvailPoint)
        Me.Controls.Add(Me.btSubmit)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgC2B_IBPay"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgC2B_IBPay"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents lbCstName As System.Windows.Forms.Label
    Friend WithEvents txtCstName As System.Windows.Forms.TextBox
    Friend WithEvents lbPaymentAmt As System.Windows.Forms.Label
    Friend WithEvents txtPaymentAmt As System.Windows.Forms.TextBox
    Friend WithEvents lbPoint As System.Windows.Forms.Label
    Friend WithEvents txtPointRedeem As System.Windows.Forms.TextBox
    Friend WithEvents lbAvailPoint As System.Windows.Forms.Label
    Friend WithEvents txtAvailPoint As System.Windows.Forms.TextBox
    Friend WithEvents btSubmit As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
