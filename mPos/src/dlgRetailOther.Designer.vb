<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRetailOther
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
        Me.btHoldBill = New CButtonLib.CButton()
        Me.btReleaseBill = New CButtonLib.CButton()
        Me.btFinancial = New CButtonLib.CButton()
        Me.btNewDeposit = New CButtonLib.CButton()
        Me.btDepositList = New CButtonLib.CButton()
        Me.btClear = New CButtonLib.CButton()
        Me.btKnockOffInv = New CButtonLib.CButton()
        Me.btCheckBalance = New CButtonLib.CButton()
        Me.btCustomerEyeRecord = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'btHoldBill
        '
        Me.btHoldBill.Text = "Hold Bill"
        Me.btHoldBill.Tag = dlgRetailOther.enumRetailOtherType.TypeHoldBill
        Me.btHoldBill.BackColor = System.Drawing.Color.Transparent
        Me.btHoldBill.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btHoldBill.ForeColor = System.Drawing.Color.White
        Me.btHoldBill.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btHoldBill.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btHoldBill.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btHoldBill.Location = New System.Drawing.Point(9, 9)
        Me.btHoldBill.Name = "btHoldBill"
        Me.btHoldBill.Size = New System.Drawing.Size(260, 58)
        Me.btHoldBill.TabIndex = 0
        '
        'btReleaseBill
        '
        Me.btReleaseBill.Text = "Release Bill"
        Me.btReleaseBill.Tag = dlgRetailOther.enumRetailOtherType.TypeReleaseBill
        Me.btReleaseBill.BackColor = System.Drawing.Color.Transparent
        Me.btReleaseBill.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btReleaseBill.ForeColor = System.Drawing.Color.White
        Me.btReleaseBill.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btReleaseBill.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btReleaseBill.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btReleaseBill.Location = New System.Drawing.Point(9, 69)
        Me.btReleaseBill.Name = "btReleaseBill"
        Me.btReleaseBill.Size = New System.Drawing.Size(260, 58)
        Me.btReleaseBill.TabIndex = 1
        '
        'btFinancial
        '
        Me.btFinancial.Text = "Financial"
        Me.btFinancial.Tag = dlgRetailOther.enumRetailOtherType.TypeFinancial
        Me.btFinancial.BackColor = System.Drawing.Color.Transparent
        Me.btFinancial.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btFinancial.ForeColor = System.Drawing.Color.White
        Me.btFinancial.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btFinancial.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btFinancial.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btFinancial.Location = New System.Drawing.Point(9, 129)
        Me.btFinancial.Name = "btFinancial"
        Me.btFinancial.Size = New System.Drawing.Size(260, 58)
        Me.btFinancial.TabIndex = 2
        '
        'btNewDeposit
        '
        Me.btNewDeposit.Text = "New Deposit"
        Me.btNewDeposit.Tag = dlgRetailOther.enumRetailOtherType.TypeNewDeposit
        Me.btNewDeposit.BackColor = System.Drawing.Color.Transparent
        Me.btNewDeposit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btNewDeposit.ForeColor = System.Drawing.Color.White
        Me.btNewDeposit.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btNewDeposit.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btNewDeposit.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btNewDeposit.Location = New System.Drawing.Point(9, 189)
        Me.btNewDeposit.Name = "btNewDeposit"
        Me.btNewDeposit.Size = New System.Drawing.Size(260, 58)
        Me.btNewDeposit.TabIndex = 3
        '
        'btDepositList
        '
        Me.btDepositList.Text = "Deposit List"
        Me.btDepositList.Tag = dlgRetailOther.enumRetailOtherType.TypeDepositList
        Me.btDepositList.BackColor = System.Drawing.Color.Transparent
        Me.btDepositList.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btDepositList.ForeColor = System.Drawing.Color.White
        Me.btDepositList.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btDepositList.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btDepositList.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btDepositList.Location = New System.Drawing.Point(9, 249)
        Me.btDepositList.Name = "btDepositList"
        Me.btDepositList.Size = New System.Drawing.Size(260, 58)
        Me.btDepositList.TabIndex = 4
        '
        'btClear
        '
        Me.btClear.Text = "Clear"
        Me.btClear.Tag = dlgRetailOther.enumRetailOtherType.TypeClear
        Me.btClear.BackColor = System.Drawing.Color.Transparent
        Me.btClear.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btClear.ForeColor = System.Drawing.Color.White
        Me.btClear.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btClear.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btClear.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btClear.Location = New System.Drawing.Point(9, 309)
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(260, 58)
        Me.btClear.TabIndex = 5
        '
        'btKnockOffInv
        '
        Me.btKnockOffInv.Text = "Knock Off Invoice"
        Me.btKnockOffInv.Tag = dlgRetailOther.enumRetailOtherType.TypeKnockOffInv
        Me.btKnockOffInv.BackColor = System.Drawing.Color.Transparent
        Me.btKnockOffInv.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btKnockOffInv.ForeColor = System.Drawing.Color.White
        Me.btKnockOffInv.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btKnockOffInv.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btKnockOffInv.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btKnockOffInv.Location = New System.Drawing.Point(9, 369)
        Me.btKnockOffInv.Name = "btKnockOffInv"
        Me.btKnockOffInv.Size = New System.Drawing.Size(260, 58)
        Me.btKnockOffInv.TabIndex = 6
        '
        'btCheckBalance
        '
        Me.btCheckBalance.Text = "Check Point Balance"
        Me.btCheckBalance.Tag = dlgRetailOther.enumRetailOtherType.TypeCheckBalance
        Me.btCheckBalance.BackColor = System.Drawing.Color.Transparent
        Me.btCheckBalance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btCheckBalance.ForeColor = System.Drawing.Color.White
        Me.btCheckBalance.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btCheckBalance.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btCheckBalance.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btCheckBalance.Location = New System.Drawing.Point(9, 429)
        Me.btCheckBalance.Name = "btCheckBalance"
        Me.btCheckBalance.Size = New System.Drawing.Size(260, 58)
        Me.btCheckBalance.TabIndex = 7
        '
        'btCustomerEyeRecord
        '
        Me.btCustomerEyeRecord.Text = "Customer Eye Record"
        Me.btCustomerEyeRecord.Tag = dlgRetailOther.enumRetailOtherType.TypeCustomerEyeRecord
        Me.btCustomerEyeRecord.BackColor = System.Drawing.Color.Transparent
        Me.btCustomerEyeRecord.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btCustomerEyeRecord.ForeColor = System.Drawing.Color.White
        Me.btCustomerEyeRecord.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btCustomerEyeRecord.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btCustomerEyeRecord.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btCustomerEyeRecord.Location = New System.Drawing.Point(9, 489)
        Me.btCustomerEyeRecord.Name = "btCustomerEyeRecord"
        Me.btCustomerEyeRecord.Size = New System.Drawing.Size(260, 58)
        Me.btCustomerEyeRecord.TabIndex = 8
        '
        'btExit
        '
        Me.btExit.Text = "Cancel"
        Me.btExit.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.IndianRed, System.Drawing.Color.DarkRed}
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btExit.ForeColor = System.Drawing.Color.White
        Me.btExit.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btExit.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btExit.Location = New System.Drawing.Point(9, 549)
        Me.btExit.Name = "btExit"
        Me.btExit.Size = New System.Drawing.Size(260, 58)
        Me.btExit.TabIndex = 9
        '
        'dlgRetailOther
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btExit
        Me.ClientSize = New System.Drawing.Size(278, 619)
        Me.Controls.Add(Me.btHoldBill)
        Me.Controls.Add(Me.btReleaseBill)
        Me.Controls.Add(Me.btFinancial)
        Me.Controls.Add(Me.btNewDeposit)
        Me.Controls.Add(Me.btDepositList)
        Me.Controls.Add(Me.btClear)
        Me.Controls.Add(Me.btKnockOffInv)
        Me.Controls.Add(Me.btCheckBalance)
        Me.Controls.Add(Me.btCustomerEyeRecord)
        Me.Controls.Add(Me.btExit)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRetailOther"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgRetailOther"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btHoldBill As CButtonLib.CButton
    Friend WithEvents btReleaseBill As CButtonLib.CButton
    Friend WithEvents btFinancial As CButtonLib.CButton
    Friend WithEvents btNewDeposit As CButtonLib.CButton
    Friend WithEvents btDepositList As CButtonLib.CButton
    Friend WithEvents btClear As CButtonLib.CButton
    Friend WithEvents btKnockOffInv As CButtonLib.CButton
    Friend WithEvents btCheckBalance As CButtonLib.CButton
    Friend WithEvents btCustomerEyeRecord As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
End Class
