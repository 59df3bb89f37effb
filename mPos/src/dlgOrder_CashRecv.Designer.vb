<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_CashRecv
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
        Me.lbSummary = New System.Windows.Forms.Label()
        Me.lbTotalAmtT = New System.Windows.Forms.Label()
        Me.lbTotalAmt = New System.Windows.Forms.Label()
        Me.lbBalanceT = New System.Windows.Forms.Label()
        Me.lbBalance = New System.Windows.Forms.Label()
        Me.lbPaymentT = New System.Windows.Forms.Label()
        Me.txtPaymentAmt = New System.Windows.Forms.TextBox()
        Me.lbChangeT = New System.Windows.Forms.Label()
        Me.lbChange = New System.Windows.Forms.Label()
        Me.lbPymType = New System.Windows.Forms.Label()
        Me.dgPym = New System.Windows.Forms.DataGridView()
        Me.btSplit = New CButtonLib.CButton()
        Me.btDelPym = New CButtonLib.CButton()
        Me.pnlPymType = New System.Windows.Forms.FlowLayoutPanel()
        Me.CtlPadNum1 = New ctlPadNum()
        Me.btOK = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'lbTitle
        '
        Me.lbTitle.Text = "Payment"
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(20, 12)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(300, 35)
        Me.lbTitle.TabIndex = 0
        '
        'lbSummary
        '
        Me.lbSummary.Text = ""
        Me.lbSummary.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.lbSummary.BackColor = System.Drawing.Color.Transparent
        Me.lbSummary.ForeColor = System.Drawing.Color.White
        Me.lbSummary.Location = New System.Drawing.Point(20, 50)
        Me.lbSummary.Name = "lbSummary"
        Me.lbSummary.Size = New System.Drawing.Size(760, 25)
        Me.lbSummary.TabIndex = 1
        '
        'lbTotalAmtT
        '
        Me.lbTotalAmtT.Text = "Total"
        Me.lbTotalAmtT.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbTotalAmtT.BackColor = System.Drawing.Color.Transparent
        Me.lbTotalAmtT.ForeColor = System.Drawing.Color.White
        Me.lbTotalAmtT.Location = New System.Drawing.Point(20, 85)
        Me.lbTotalAmtT.Name = "lbTotalAmtT"
        Me.lbTotalAmtT.Size = New System.Drawing.Size(130, 32)
        Me.lbTotalAmtT.TabIndex = 2
        '
        'lbTotalAmt
        '
        Me.lbTotalAmt.Text = "0.00"
        Me.lbTotalAmt.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lbTotalAmt.ForeColor = System.Drawing.Color.Yellow
        Me.lbTotalAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbTotalAmt.BackColor = System.Drawing.Color.Transparent
        Me.lbTotalAmt.Location = New System.Drawing.Point(150, 85)
        Me.lbTotalAmt.Name = "lbTotalAmt"
        Me.lbTotalAmt.Size = New System.Drawing.Size(190, 32)
        Me.lbTotalAmt.TabIndex = 3
        '
        'lbBalanceT
        '
        Me.lbBalanceT.Text = "Balance"
        Me.lbBalanceT.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbBalanceT.BackColor = System.Drawing.Color.Transparent
        Me.lbBalanceT.ForeColor = System.Drawing.Color.White
        Me.lbBalanceT.Location = New System.Drawing.Point(20, 125)
        Me.lbBalanceT.Name = "lbBalanceT"
        Me.lbBalanceT.Size = New System.Drawing.Size(130, 32)
        Me.lbBalanceT.TabIndex = 4
        '
        'lbBalance
        '
        Me.lbBalance.Text = "0.00"
        Me.lbBalance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lbBalance.ForeColor = System.Drawing.Color.Yellow
        Me.lbBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbBalance.BackColor = System.Drawing.Color.Transparent
        Me.lbBalance.Location = New System.Drawing.Point(150, 125)
        Me.lbBalance.Name = "lbBalance"
        Me.lbBalance.Size = New System.Drawing.Size(190, 32)
        Me.lbBalance.TabIndex = 5
        '
        'lbPaymentT
        '
        Me.lbPaymentT.Text = "Payment"
        Me.lbPaymentT.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbPaymentT.BackColor = System.Drawing.Color.Transparent
        Me.lbPaymentT.ForeColor = System.Drawing.Color.White
        Me.lbPaymentT.Location = New System.Drawing.Point(20, 165)
        Me.lbPaymentT.Name = "lbPaymentT"
        Me.lbPaymentT.Size = New System.Drawing.Size(130, 32)
        Me.lbPaymentT.TabIndex = 6
        '
        'txtPaymentAmt
        '
        Me.txtPaymentAmt.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.txtPaymentAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPaymentAmt.Location = New System.Drawing.Point(150, 160)
        Me.txtPaymentAmt.Name = "txtPaymentAmt"
        Me.txtPaymentAmt.Size = New System.Drawing.Size(190, 40)
        Me.txtPaymentAmt.TabIndex = 7
        '
        'lbChangeT
        '
        Me.lbChangeT.Text = "Change"
        Me.lbChangeT.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.lbChangeT.BackColor = System.Drawing.Color.Transparent
        Me.lbChangeT.ForeColor = System.Drawing.Color.White
        Me.lbChangeT.Location = New System.Drawing.Point(20, 210)
        Me.lbChangeT.Name = "lbChangeT"
        Me.lbChangeT.Size = New System.Drawing.Size(130, 32)
        Me.lbChangeT.TabIndex = 8
        '
        'lbChange
        '
        Me.lbChange.Text = "0.00"
        Me.lbChange.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
        Me.lbChange.ForeColor = System.Drawing.Color.Yellow
        Me.lbChange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbChange.BackColor = System.Drawing.Color.Transparent
        Me.lbChange.Location = New System.Drawing.Point(150, 210)
        Me.lbChange.Name = "lbChange"
        Me.lbChange.Size = New System.Drawing.Size(190, 32)
        Me.lbChange.TabIndex = 9
        '
        'lbPymType
        '
        Me.lbPymType.Text = ""
        Me.lbPymType.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lbPymType.ForeColor = System.Drawing.Color.Orange
        Me.lbPymType.BackColor = System.Drawing.Color.Transparent
        Me.lbPymType.Location = New System.Drawing.Point(20, 250)
        Me.lbPymType.Name = "lbPymType"
        Me.lbPymType.Size = New System.Drawing.Size(320, 32)
        Me.lbPymType.TabIndex = 10
        '
        'dgPym
        '
        Me.dgPym.AllowUserToAddRows = False
        Me.dgPym.AllowUserToDeleteRows = False
        Me.dgPym.ReadOnly = True
        Me.dgPym.MultiSelect = False
        Me.dgPym.RowHeadersVisible = False
        Me.dgPym.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgPym.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgPym.Location = New System.Drawing.Point(20, 290)
        Me.dgPym.Name = "dgPym"
        Me.dgPym.Size = New System.Drawing.Size(320, 170)
        Me.dgPym.TabIndex = 11
        '
        'btSplit
        '
        Me.btSplit.Text = "Split"
        Me.btSplit.BackColor = System.Drawing.Color.Transparent
        Me.btSplit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btSplit.ForeColor = System.Drawing.Color.White
        Me.btSplit.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btSplit.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btSplit.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btSplit.Location = New System.Drawing.Point(20, 475)
        Me.btSplit.Name = "btSplit"
        Me.btSplit.Size = New System.Drawing.Size(150, 65)
        Me.btSplit.TabIndex = 12
        '
        'btDelPym
        '
        Me.btDelPym.Text = "Delete Split"
        Me.btDelPym.BackColor = System.Drawing.Color.Transparent
        Me.btDelPym.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btDelPym.ForeColor = System.Drawing.Color.White
        Me.btDelPym.ColorFillBlend.iColor = New System.Drawing.Color() {System.Drawing.Color.SteelBlue, System.Drawing.Color.MidnightBlue}
        Me.btDelPym.ColorFillBlend.iPoint = New Single() {0.0!, 1.0!}
        Me.btDelPym.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
        Me.btDelPym.Location = New System.Drawing.Point(190, 475)
        Me.btDelPym.Name = "btDelPym"
        Me.btDelPym.Size = New System.Drawing.Size(150, 65)
        Me.btDelPym.TabIndex = 13
        '
        'pnlPymType
        '
        Me.pnlPymType.AutoScroll = True
        Me.pnlPymType.Location = New System.Drawing.Point(360, 85)
        Me.pnlPymType.Name = "pnlPymType"
        Me.pnlPymType.Size = New System.Drawing.Size(190, 455)
        Me.pnlPymType.TabIndex = 14
        '
        'CtlPadNum1
        '
        Me.CtlPadNum1.BackColor = System.Drawing.Color.Transparent
        Me.CtlPadNum1.KeyDot = True
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.Location = New System.Drawing.Point(560, 85)
        Me.CtlPadNum1.Name = "CtlPadNum1"
        Me.CtlPadNum1.Size = New System.Drawing.Size(221, 291)
        Me.CtlPadNum1.TabIndex = 15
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
        Me.btOK.Location = New System.Drawing.Point(670, 470)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(110, 70)
        Me.btOK.TabIndex = 16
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
        Me.btCancel.Location = New System.Drawing.Point(560, 470)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(100, 70)
        Me.btCancel.TabIndex = 17
        '
        'dlgOrder_CashRecv
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(800, 560)
        Me.Controls.Add(Me.lbTitle)
        Me.Controls.Add(Me.lbSummary)
        Me.Controls.Add(Me.lbTotalAmtT)
        Me.Controls.Add(Me.lbTotalAmt)
        Me.Controls.Add(Me.lbBalanceT)
        Me.Controls.Add(Me.lbBalance)
        Me.Controls.Add(Me.lbPaymentT)
        Me.Controls.Add(Me.txtPaymentAmt)
        Me.Controls.Add(Me.lbChangeT)
        Me.Controls.Add(Me.lbChange)
        Me.Controls.Add(Me.lbPymType)
        Me.Controls.Add(Me.dgPym)
        Me.Controls.Add(Me.btSplit)
        Me.Controls.Add(Me.btDelPym)
        Me.Controls.Add(Me.pnlPymType)
        Me.Controls.Add(Me.CtlPadNum1)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOrder_CashRecv"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgOrder_CashRecv"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents lbSummary As System.Windows.Forms.Label
    Friend WithEvents lbTotalAmtT As System.Windows.Forms.Label
    Friend WithEvents lbTotalAmt As System.Windows.Forms.Label
    Friend WithEvents lbBalanceT As System.Windows.Forms.Label
    Friend WithEvents lbBalance As System.Windows.Forms.Label
    Friend WithEvents lbPaymentT As System.Windows.Forms.Label
    Friend WithEvents txtPaymentAmt As System.Windows.Forms.TextBox
    Friend WithEvents lbChangeT As System.Windows.Forms.Label
    Friend WithEvents lbChange As System.Windows.Forms.Label
    Friend WithEvents lbPymType As System.Windows.Forms.Label
    Friend WithEvents dgPym As System.Windows.Forms.DataGridView
    Friend WithEvents btSplit As CButtonLib.CButton
    Friend WithEvents btDelPym As CButtonLib.CButton
    Friend WithEvents pnlPymType As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CtlPadNum1 As ctlPadNum
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
