<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_CashCount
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
        Me.lbTtlCash = New System.Windows.Forms.Label()
        Me.txtTtlCash = New System.Windows.Forms.TextBox()
        Me.lbCashRcv = New System.Windows.Forms.Label()
        Me.txtCashRcv = New System.Windows.Forms.TextBox()
        Me.CtlPadNum1 = New ctlPadNum()
        Me.btOK = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'lbTitle
        '
        Me.lbTitle.Text = "Cash Count"
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(20, 15)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(440, 35)
        Me.lbTitle.TabIndex = 0
        '
        'lbTtlCash
        '
        Me.lbTtlCash.Text = "Total Cash"
        Me.lbTtlCash.BackColor = System.Drawing.Color.Transparent
        Me.lbTtlCash.ForeColor = System.Drawing.Color.White
        Me.lbTtlCash.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.lbTtlCash.Location = New System.Drawing.Point(20, 340)
        Me.lbTtlCash.Name = "lbTtlCash"
        Me.lbTtlCash.Size = New System.Drawing.Size(120, 30)
        Me.lbTtlCash.TabIndex = 1
        '
        'txtTtlCash
        '
        Me.txtTtlCash.ReadOnly = True
        Me.txtTtlCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTtlCash.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtTtlCash.Location = New System.Drawing.Point(140, 335)
        Me.txtTtlCash.Name = "txtTtlCash"
        Me.txtTtlCash.Size = New System.Drawing.Size(160, 35)
        Me.txtTtlCash.TabIndex = 2
        '
        'lbCashRcv
        '
        Me.lbCashRcv.Text = "Cash Count"
        Me.lbCashRcv.BackColor = System.Drawing.Color.Transparent
        Me.lbCashRcv.ForeColor = System.Drawing.Color.White
        Me.lbCashRcv.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.lbCashRcv.Location = New System.Drawing.Point(20, 385)
        Me.lbCashRcv.Name = "lbCashRcv"
        Me.lbCashRcv.Size = New System.Drawing.Size(120, 30)
        Me.lbCashRcv.TabIndex = 3
        '
        'txtCashRcv
        '
        Me.txtCashRcv.ReadOnly = True
        Me.txtCashRcv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCashRcv.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtCashRcv.Location = New System.Drawing.Point(140, 380)
        Me.txtCashRcv.Name = "txtCashRcv"
        Me.txtCashRcv.Size = New System.Drawing.Size(160, 35)
        Me.txtCashRcv.TabIndex = 4
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.KeyDot = False
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.Location = New System.Drawing.Point(480, 55)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(221, 291)
        Me.CtlPadNum1.TabIndex = 5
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
        Me.btOK.Location = New System.Drawing.Point(595, 390)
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
        Me.btCancel.Location = New System.Drawing.Point(470, 390)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(110, 70)
        Me.btCancel.TabIndex = 7
        '
        'dlgOrder_CashCount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(720, 480)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.lbTtlCash)
        Me.Controls.Add(Me.txtTtlCash)
        Me.Controls.Add(Me.lbCashRcv)
        Me.Controls.Add(Me.txtCashRcv)
        Me.Controls.Add(Me.CtlPadNum1)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOrder_CashCount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgOrder_CashCount"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents lbTtlCash As System.Windows.Forms.Label
    Friend WithEvents txtTtlCash As System.Windows.Forms.TextBox
    Friend WithEvents lbCashRcv As System.Windows.Forms.Label
    Friend WithEvents txtCashRcv As System.Windows.Forms.TextBox
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
