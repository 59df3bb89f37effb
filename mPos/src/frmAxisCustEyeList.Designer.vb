<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAxisCustEyeList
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
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btNew = New System.Windows.Forms.Button()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbCst
        '
        Me.lbCst.Text = "Customer"
        Me.lbCst.Location = New System.Drawing.Point(20, 20)
        Me.lbCst.Name = "lbCst"
        Me.lbCst.Size = New System.Drawing.Size(110, 20)
        Me.lbCst.TabIndex = 0
        '
        'sluCst
        '
        Me.sluCst.Properties.View = Me.sluCstView
        Me.sluCst.Location = New System.Drawing.Point(140, 18)
        Me.sluCst.Name = "sluCst"
        Me.sluCst.Size = New System.Drawing.Size(300, 20)
        Me.sluCst.TabIndex = 1
        '
        'sluCstView
        '
        Me.sluCstView.Name = "sluCstView"
        '
        'dgLV
        '
        Me.dgLV.AllowUserToAddRows = False
        Me.dgLV.AllowUserToDeleteRows = False
        Me.dgLV.ReadOnly = True
        Me.dgLV.MultiSelect = False
        Me.dgLV.RowHeadersVisible = False
        Me.dgLV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.Location = New System.Drawing.Point(20, 55)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(720, 390)
        Me.dgLV.TabIndex = 3
        '
        'btNew
        '
        Me.btNew.Text = "New"
        Me.btNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btNew.Location = New System.Drawing.Point(20, 460)
        Me.btNew.Name = "btNew"
        Me.btNew.Size = New System.Drawing.Size(120, 45)
        Me.btNew.TabIndex = 4
        '
        'btEdit
        '
        Me.btEdit.Text = "Edit"
        Me.btEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btEdit.Location = New System.Drawing.Point(150, 460)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(120, 45)
        Me.btEdit.TabIndex = 5
        '
        'btClose
        '
        Me.btClose.Text = "Close"
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.Location = New System.Drawing.Point(620, 460)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(120, 45)
        Me.btClose.TabIndex = 6
        '
        'frmAxisCustEyeList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Controls.Add(Me.lbCst)
        Me.Controls.Add(Me.sluCst)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btEdit)
        Me.Controls.Add(Me.btClose)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAxisCustEyeList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmAxisCustEyeList"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbCst As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCstView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
End Class
