<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAxisCustEyeInfo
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
        Me.lbCst = New DevExpress.XtraEditors.LabelControl()
        Me.sluCst = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluCstView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbDocDate = New DevExpress.XtraEditors.LabelControl()
        Me.dateDocDate = New DevExpress.XtraEditors.DateEdit()
        Me.lbRxRef = New DevExpress.XtraEditors.LabelControl()
        Me.txtRxRef = New DevExpress.XtraEditors.TextEdit()
        Me.lbDeposit = New DevExpress.XtraEditors.LabelControl()
        Me.sluDeposit = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluDepositView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btOK = New CButtonLib.CButton()
        Me.btCancel = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'lbCst
        '
        Me.lbCst.Text = "Customer"
        Me.lbCst.Location = New System.Drawing.Point(20, 22)
        Me.lbCst.Name = "lbCst"
        Me.lbCst.Size = New System.Drawing.Size(110, 20)
        Me.lbCst.TabIndex = 0
        '
        'sluCst
        '
        Me.sluCst.Properties.View = Me.sluCstView
        Me.sluCst.Location = New System.Drawing.Point(140, 20)
        Me.sluCst.Name = "sluCst"
        Me.sluCst.Size = New System.Drawing.Size(300, 20)
        Me.sluCst.TabIndex = 1
        '
        'sluCstView
        '
        Me.sluCstView.Name = "sluCstView"
        '
        'lbDocDate
        '
        Me.lbDocDate.Text = "Date"
        Me.lbDocDate.Location = New System.Drawing.Point(20, 62)
        Me.lbDocDate.Name = "lbDocDate"
        Me.lbDocDate.Size = New System.Drawing.Size(110, 20)
        Me.lbDocDate.TabIndex = 3
        '
        'dateDocDate
        '
        Me.dateDocDate.Location = New System.Drawing.Point(140, 60)
        Me.dateDocDate.Name = "dateDocDate"
        Me.dateDocDate.Size = New System.Drawing.Size(180, 20)
        Me.dateDocDate.TabIndex = 4
        '
        'lbRxRef
        '
        Me.lbRxRef.Text = "Rx Ref"
        Me.lbRxRef.Location = New System.Drawing.Point(20, 102)
        Me.lbRxRef.Name = "lbRxRef"
        Me.lbRxRef.Size = New System.Drawing.Size(110, 20)
        Me.lbRxRef.TabIndex = 5
        '
        'txtRxRef
        '
        Me.txtRxRef.Location = New System.Drawing.Point(140, 100)
        Me.txtRxRef.Name = "txtRxRef"
        Me.txtRxRef.Size = New System.Drawing.Size(300, 20)
        Me.txtRxRef.TabIndex = 6
        '
        'lbDeposit
        '
        Me.lbDeposit.Text = "Deposit"
        Me.lbDeposit.Location = New System.Drawing.Point(20, 142)
        Me.lbDeposit.Name = "lbDeposit"
        Me.lbDeposit.Size = New System.Drawing.Size(110, 20)
        Me.lbDeposit.TabIndex = 7
        '
        'sluDeposit
        '
        Me.sluDeposit.Properties.View = Me.sluDepositView
        Me.sluDeposit.Location = New System.Drawing.Point(140, 140)
        Me.sluDeposit.Name = "sluDeposit"
        Me.sluDeposit.Size = New System.Drawing.Size(300, 20)
        Me.sluDeposit.TabIndex = 8
        '
        'sluDepositView
        '
        Me.sluDepositView.Name = "sluDepositView"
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
        Me.btOK.Location = New System.Drawing.Point(330, 180)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(110, 60)
        Me.btOK.TabIndex = 10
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
        Me.btCancel.Location = New System.Drawing.Point(210, 180)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(110, 60)
        Me.btCancel.TabIndex = 11
        '
        'dlgAxisCustEyeInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(460, 260)
        Me.Controls.Add(Me.lbCst)
        Me.Controls.Add(Me.sluCst)
        Me.Controls.Add(Me.lbDocDate)
        Me.Controls.Add(Me.dateDocDate)
        Me.Controls.Add(Me.lbRxRef)
        Me.Controls.Add(Me.txtRxRef)
        Me.Controls.Add(Me.lbDeposit)
        Me.Controls.Add(Me.sluDeposit)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAxisCustEyeInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customer Prescription Record"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbCst As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCstView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbDocDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dateDocDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lbRxRef As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtRxRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbDeposit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sluDeposit As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluDepositView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btOK As CButtonLib.CButton
    Friend WithEvents btCancel As CButtonLib.CButton
End Class
