<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_Price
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
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbQty = New System.Windows.Forms.Label()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.lbPrice = New System.Windows.Forms.Label()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.CtlPadNum1 = New ctlPadNum()
        Me.btOK = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'lbTitle
        '
        Me.lbTitle.Text = "Price"
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(20, 15)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(300, 25)
        Me.lbTitle.TabIndex = 0
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtName.Location = New System.Drawing.Point(20, 45)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 35)
        Me.txtName.TabIndex = 1
        '
        'lbQty
        '
        Me.lbQty.Text = "Qty"
        Me.lbQty.BackColor = System.Drawing.Color.Transparent
        Me.lbQty.ForeColor = System.Drawing.Color.White
        Me.lbQty.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.lbQty.Location = New System.Drawing.Point(20, 95)
        Me.lbQty.Name = "lbQty"
        Me.lbQty.Size = New System.Drawing.Size(90, 30)
        Me.lbQty.TabIndex = 2
        '
        'txtQty
        '
        Me.txtQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQty.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtQty.Location = New System.Drawing.Point(120, 90)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(200, 35)
        Me.txtQty.TabIndex = 3
        '
        'lbPrice
        '
        Me.lbPrice.Text = "Price"
        Me.lbPrice.BackColor = System.Drawing.Color.Transparent
        Me.lbPrice.ForeColor = System.Drawing.Color.White
        Me.lbPrice.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.lbPrice.Location = New System.Drawing.Point(20, 135)
        Me.lbPrice.Name = "lbPrice"
        Me.lbPrice.Size = New System.Drawing.Size(90, 30)
        Me.lbPrice.TabIndex = 4
        '
        'txtPrice
        '
        Me.txtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrice.Font = New System.Drawing.Font("Arial", 18.0!)
        Me.txtPrice.Location = New System.Drawing.Point(120, 130)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(200, 35)
        Me.txtPrice.TabIndex = 5
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.KeyDot = True
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.Location = New System.Drawing.Point(60, 175)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(221, 291)
        Me.CtlPadNum1.TabIndex = 6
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
        Me.btOK.Location = New System.Drawing.Point(180, 475)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(110, 70)
        Me.btOK.TabIndex = 7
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
        Me.btCancel.Location = New System.Drawing.Point(50, 475)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(110, 70)
        Me.btCancel.TabIndex = 8
        '
        'dlgOrder_Price
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(340, 560)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbQty)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.lbPrice)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.CtlPadNum1)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOrder_Price"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgOrder_Price"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbQty As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lbPrice As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
