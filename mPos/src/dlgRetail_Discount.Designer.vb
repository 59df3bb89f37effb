<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRetail_Discount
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
        Me.txtAmt = New System.Windows.Forms.TextBox()
        Me.CtlPadNum1 = New ctlPadNum()
        Me.btPercent = New CButtonLib.CButton()
        Me.btPrice = New CButtonLib.CButton()
        Me.btPlus = New CButtonLib.CButton()
        Me.btOK = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'lbTitle
        '
        Me.lbTitle.Text = "Discount"
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(20, 20)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(120, 35)
        Me.lbTitle.TabIndex = 0
        '
        'txtAmt
        '
        Me.txtAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAmt.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtAmt.Location = New System.Drawing.Point(150, 20)
        Me.txtAmt.Name = "txtAmt"
        Me.txtAmt.Size = New System.Drawing.Size(170, 35)
        Me.txtAmt.TabIndex = 1
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.KeyDot = True
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.Location = New System.Drawing.Point(60, 75)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(221, 291)
        Me.CtlPadNum1.TabIndex = 2
        '
        'btPercent
        '
        Me.btPercent.Text = "Discount %"
        Me.btPercent.BackColor = System.Drawing.Color.Transparent
        Me.btPercent.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btPercent.ForeColor = System.Drawing.Color.White
        Me.btPercent.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btPercent.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btPercent.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btPercent.Location = New System.Drawing.Point(340, 20)
        Me.btPercent.Name = "btPercent"
        Me.btPercent.Size = New System.Drawing.Size(160, 55)
        Me.btPercent.TabIndex = 3
        '
        'btPrice
        '
        Me.btPrice.Text = "Price"
        Me.btPrice.BackColor = System.Drawing.Color.Transparent
        Me.btPrice.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btPrice.ForeColor = System.Drawing.Color.White
        Me.btPrice.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btPrice.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btPrice.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btPrice.Location = New System.Drawing.Point(340, 80)
        Me.btPrice.Name = "btPrice"
        Me.btPrice.Size = New System.Drawing.Size(160, 55)
        Me.btPrice.TabIndex = 4
        '
        'btPlus
        '
        Me.btPlus.Text = "+ / -"
        Me.btPlus.BackColor = System.Drawing.Color.Transparent
        Me.btPlus.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btPlus.ForeColor = System.Drawing.Color.White
        Me.btPlus.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btPlus.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btPlus.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btPlus.Location = New System.Drawing.Point(340, 140)
        Me.btPlus.Name = "btPlus"
        Me.btPlus.Size = New System.Drawing.Size(160, 55)
        Me.btPlus.TabIndex = 5
        '
        'btOK
        '
        Me.btOK.Text = "OK"
        Me.btOK.BackColor = System.Drawing.Color.Transparent
        Me.btOK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btOK.ForeColor = System.Drawing.Color.White
        Me.btOK.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btOK.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btOK.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btOK.Location = New System.Drawing.Point(180, 385)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(110, 70)
        Me.btOK.TabIndex = 6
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
        Me.btCancel.Location = New System.Drawing.Point(50, 385)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(110, 70)
        Me.btCancel.TabIndex = 7
        '
        'dlgRetail_Discount
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(520, 480)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.txtAmt)
        Me.Controls.Add(Me.CtlPadNum1)
        Me.Controls.Add(Me.btPercent)
        Me.Controls.Add(Me.btPrice)
        Me.Controls.Add(Me.btPlus)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRetail_Discount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgRetail_Discount"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents txtAmt As System.Windows.Forms.TextBox
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents btPercent As CButtonLib.CButton
    Friend WithEvents btPrice As CButtonLib.CButton
    Friend WithEvents btPlus As CButtonLib.CButton
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
