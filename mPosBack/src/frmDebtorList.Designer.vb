<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebtorList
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUnhideTotal = New System.Windows.Forms.TextBox()
        Me.txtHdrTotal = New System.Windows.Forms.TextBox()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.gpButton = New System.Windows.Forms.GroupBox()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btAdd = New System.Windows.Forms.Button()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(195, 230)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Print Amount"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 229)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Total Amount"
        '
        'txtUnhideTotal
        '
        Me.txtUnhideTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtUnhideTotal.Location = New System.Drawing.Point(271, 226)
        Me.txtUnhideTotal.Name = "txtUnhideTotal"
        Me.txtUnhideTotal.ReadOnly = True
        Me.txtUnhideTotal.Size = New System.Drawing.Size(81, 20)
        Me.txtUnhideTotal.TabIndex = 5
        Me.txtUnhideTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtHdrTotal
        '
        Me.txtHdrTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtHdrTotal.Location = New System.Drawing.Point(82, 226)
        Me.txtHdrTotal.Name = "txtHdrTotal"
        Me.txtHdrTotal.ReadOnly = True
        Me.txtHdrTotal.Size = New System.Drawing.Size(81, 20)
        Me.txtHdrTotal.TabIndex = 3
        Me.txtHdrTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(2, 46)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(657, 174)
        Me.dgLV.TabIndex = 1
        '
        'gpButton
        '
        Me.gpButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpButton.Controls.Add(Me.btEdit)
        Me.gpButton.Controls.Add(Me.btDel)
        Me.gpButton.Controls.Add(Me.btAdd)
        Me.gpButton.Location = New System.Drawing.Point(2, 1)
        Me.gpButton.Name = "gpButton"
        Me.gpButton.Size = New System.Drawing.Size(657, 40)
        Me.gpButton.TabIndex = 0
        Me.gpButton.TabStop = False
        '
        'btEdit
        '
        Me.btEdit.Location = New System.Drawing.Point(171, 11)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(75, 23)
        Me.btEdit.TabIndex = 2
        Me.btEdit.Text = "Edit"
        Me.btEdit.UseVisualStyleBackColor = True
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(90, 11)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(75, 23)
        Me.btDel.TabIndex = 1
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(9, 11)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 0
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'frmDebtorList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(663, 250)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtUnhideTotal)
        Me.Controls.Add(Me.txtHdrTotal)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.gpButton)
        Me.Name = "frmDebtorList"
        Me.Text = "frmDebtorList"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpButton.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUnhideTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtHdrTotal As System.Windows.Forms.TextBox
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents gpButton As System.Windows.Forms.GroupBox
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
End Class
