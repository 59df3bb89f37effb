<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_Discount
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
        Me.btOneItem = New CButtonLib.CButton()
        Me.btExtraDiscount = New CButtonLib.CButton()
        Me.btExtraCharges = New CButtonLib.CButton()
        Me.btAmount = New CButtonLib.CButton()
        Me.btPercent = New CButtonLib.CButton()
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
        'btOneItem
        '
        Me.btOneItem.Text = "Item"
        Me.btOneItem.BackColor = System.Drawing.Color.Transparent
        Me.btOneItem.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btOneItem.ForeColor = System.Drawing.Color.White
        Me.btOneItem.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btOneItem.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btOneItem.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btOneItem.Location = New System.Drawing.Point(340, 20)
        Me.btOneItem.Name = "btOneItem"
        Me.btOneItem.Size = New System.Drawing.Size(160, 55)
        Me.btOneItem.TabIndex = 3
        '
        'btExtraDiscount
        '
        Me.btExtraDiscount.Text = "Bill Discount"
        Me.btExtraDiscount.BackColor = System.Drawing.Color.Transparent
        Me.btExtraDiscount.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btExtraDiscount.ForeColor = System.Drawing.Color.White
        Me.btExtraDiscount.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btExtraDiscount.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btExtraDiscount.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btExtraDiscount.Location = New System.Drawing.Point(340, 80)
        Me.btExtraDiscount.Name = "btExtraDiscount"
        Me.btExtraDiscount.Size = New System.Drawing.Size(160, 55)
        Me.btExtraDiscount.TabIndex = 4
        '
        'btExtraCharges
        '
        Me.btExtraCharges.Text = "Extra Charges"
        Me.btExtraCharges.BackColor = System.Drawing.Color.Transparent
        Me.btExtraCharges.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btExtraCharges.ForeColor = System.Drawing.Color.White
        Me.btExtraCharges.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btExtraCharges.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btExtraCharges.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btExtraCharges.Location = New System.Drawing.Point(340, 140)
        Me.btExtraCharges.Name = "btExtraCharges"
        Me.btExtraCharges.Size = New System.Drawing.Size(160, 55)
        Me.btExtraCharges.TabIndex = 5
        '
        'btAmount
        '
        Me.btAmount.Text = "Amt"
        Me.btAmount.BackColor = System.Drawing.Color.Transparent
        Me.btAmount.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btAmount.ForeColor = System.Drawing.Color.White
        Me.btAmount.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btAmount.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btAmount.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btAmount.Location = New System.Drawing.Point(340, 215)
        Me.btAmount.Name = "btAmount"
        Me.btAmount.Size = New System.Drawing.Size(75, 55)
        Me.btAmount.TabIndex = 6
        '
        'btPercent
        '
        Me.btPercent.Text = "%"
        Me.btPercent.BackColor = System.Drawing.Color.Transparent
        Me.btPercent.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btPercent.ForeColor = System.Drawing.Color.White
        Me.btPercent.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btPercent.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btPercent.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btPercent.Location = New System.Drawing.Point(425, 215)
        Me.btPercent.Name = "btPercent"
        Me.btPercent.Size = New System.Drawing.Size(75, 55)
        Me.btPercent.TabIndex = 7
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
        Me.btPlus.Location = New System.Drawing.Point(340, 280)
        Me.btPlus.Name = "btPlus"
        Me.btPlus.Size = New System.Drawing.Size(160, 55)
        Me.btPlus.TabIndex = 8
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
        Me.btOK.TabIndex = 9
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
        Me.btCancel.TabIndex = 10
        '
        'dlgOrder_Discount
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
        Me.Controls.Add(Me.btOneItem)
        Me.Controls.Add(Me.btExtraDiscount)
        Me.Controls.Add(Me.btExtraCharges)
        Me.Controls.Add(Me.btAmount)
        Me.Controls.Add(Me.btPercent)
        Me.Controls.Add(Me.btPlus)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOrder_Discount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgOrder_Discount"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents txtAmt As System.Windows.Forms.TextBox
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents btOneItem As CButtonLib.CButton
    Friend WithEvents btExtraDiscount As CButtonLib.CButton
    Friend WithEvents btExtraCharges As CButtonLib.CButton
    Friend WithEvents btAmount As CButtonLib.CButton
    Friend WithEvents btPercent As CButtonLib.CButton
    Friend WithEvents btPlus As CButtonLib.CButton
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
