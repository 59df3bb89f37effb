<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEOrder_Sorting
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
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btDn = New System.Windows.Forms.Button()
        Me.btUp = New System.Windows.Forms.Button()
        Me.btUpUp = New System.Windows.Forms.Button()
        Me.btDnDn = New System.Windows.Forms.Button()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.btDelete = New System.Windows.Forms.Button()
        Me.btSort = New System.Windows.Forms.Button()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'dgLV
        Me.dgLV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(3, 41)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(623, 452)
        Me.dgLV.TabIndex = 2
        'btDn
        Me.btDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDn.Image = My.Resources.Resources.ico_allow_dn_14
        Me.btDn.Location = New System.Drawing.Point(635, 119)
        Me.btDn.Name = "btDn"
        Me.btDn.Size = New System.Drawing.Size(44, 39)
        Me.btDn.TabIndex = 9
        Me.btDn.UseVisualStyleBackColor = True
        'btUp
        Me.btUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btUp.Image = My.Resources.Resources.ico_allow_up_14
        Me.btUp.Location = New System.Drawing.Point(635, 80)
        Me.btUp.Name = "btUp"
        Me.btUp.Size = New System.Drawing.Size(44, 39)
        Me.btUp.TabIndex = 8
        Me.btUp.UseVisualStyleBackColor = True
        'btUpUp
        Me.btUpUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btUpUp.Image = My.Resources.Resources.ico_allow_up_up_14
        Me.btUpUp.Location = New System.Drawing.Point(635, 41)
        Me.btUpUp.Name = "btUpUp"
        Me.btUpUp.Size = New System.Drawing.Size(44, 39)
        Me.btUpUp.TabIndex = 8
        Me.btUpUp.UseVisualStyleBackColor = True
        'btDnDn
        Me.btDnDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDnDn.Image = My.Resources.Resources.ico_allow_dn_dn_14
        Me.btDnDn.Location = New System.Drawing.Point(635, 158)
        Me.btDnDn.Name = "btDnDn"
        Me.btDnDn.Size = New System.Drawing.Size(44, 39)
        Me.btDnDn.TabIndex = 9
        Me.btDnDn.UseVisualStyleBackColor = True
        'btAdd
        Me.btAdd.Location = New System.Drawing.Point(3, 12)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 10
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = True
        Me.btAdd.Visible = False
        'btEdit
        Me.btEdit.Location = New System.Drawing.Point(84, 12)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(75, 23)
        Me.btEdit.TabIndex = 11
        Me.btEdit.Text = "Edit"
        Me.btEdit.UseVisualStyleBackColor = True
        Me.btEdit.Visible = False
        'btDelete
        Me.btDelete.Location = New System.Drawing.Point(165, 12)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(75, 23)
        Me.btDelete.TabIndex = 12
        Me.btDelete.Text = "Delete"
        Me.btDelete.UseVisualStyleBackColor = True
        Me.btDelete.Visible = False
        'btSort
        Me.btSort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSort.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btSort.Image = My.Resources.Resources.sorting
        Me.btSort.Location = New System.Drawing.Point(635, 203)
        Me.btSort.Name = "btSort"
        Me.btSort.Size = New System.Drawing.Size(44, 39)
        Me.btSort.TabIndex = 13
        Me.btSort.UseVisualStyleBackColor = True
        'frmEOrder_Sorting
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 496)
        Me.Controls.Add(Me.btSort)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btEdit)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.btDnDn)
        Me.Controls.Add(Me.btDn)
        Me.Controls.Add(Me.btUpUp)
        Me.Controls.Add(Me.btUp)
        Me.Controls.Add(Me.dgLV)
        Me.Name = "frmEOrder_Sorting"
        Me.ShowInTaskbar = False
        Me.Text = "frmSortOrder"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btDn As System.Windows.Forms.Button
    Friend WithEvents btUp As System.Windows.Forms.Button
    Friend WithEvents btUpUp As System.Windows.Forms.Button
    Friend WithEvents btDnDn As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents btSort As System.Windows.Forms.Button
End Class
