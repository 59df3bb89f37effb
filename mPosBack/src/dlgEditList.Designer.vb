<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEditList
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btDel = New System.Windows.Forms.Button()
        Me.cbKitchen = New System.Windows.Forms.ComboBox()
        Me.lbKitchen = New System.Windows.Forms.Label()
        Me.btUp = New System.Windows.Forms.Button()
        Me.btDn = New System.Windows.Forms.Button()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.btColor = New System.Windows.Forms.Button()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbBch = New DevExpress.XtraEditors.LabelControl()
        Me.lbNote = New System.Windows.Forms.Label()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(621, 472)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 11
        Me.OK_Button.Text = "Close"
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(3, 50)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(695, 416)
        Me.dgLV.TabIndex = 5
        '
        'btDel
        '
        Me.btDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDel.Location = New System.Drawing.Point(198, 472)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(75, 23)
        Me.btDel.TabIndex = 8
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'cbKitchen
        '
        Me.cbKitchen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKitchen.FormattingEnabled = True
        Me.cbKitchen.Location = New System.Drawing.Point(86, 13)
        Me.cbKitchen.Name = "cbKitchen"
        Me.cbKitchen.Size = New System.Drawing.Size(612, 21)
        Me.cbKitchen.TabIndex = 1
        '
        'lbKitchen
        '
        Me.lbKitchen.AutoSize = True
        Me.lbKitchen.Location = New System.Drawing.Point(7, 16)
        Me.lbKitchen.Name = "lbKitchen"
        Me.lbKitchen.Size = New System.Drawing.Size(62, 13)
        Me.lbKitchen.TabIndex = 0
        Me.lbKitchen.Text = "Department"
        '
        'btUp
        '
        Me.btUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btUp.Image = My.Resources.Resources.ico_allow_up_14
        Me.btUp.Location = New System.Drawing.Point(5, 472)
        Me.btUp.Name = "btUp"
        Me.btUp.Size = New System.Drawing.Size(75, 23)
        Me.btUp.TabIndex = 6
        Me.btUp.UseVisualStyleBackColor = True
        '
        'btDn
        '
        Me.btDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDn.Image = My.Resources.Resources.ico_allow_dn_14
        Me.btDn.Location = New System.Drawing.Point(86, 472)
        Me.btDn.Name = "btDn"
        Me.btDn.Size = New System.Drawing.Size(75, 23)
        Me.btDn.TabIndex = 7
        Me.btDn.UseVisualStyleBackColor = True
        '
        'btEdit
        '
        Me.btEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btEdit.Location = New System.Drawing.Point(293, 472)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(75, 23)
        Me.btEdit.TabIndex = 9
        Me.btEdit.Text = "Edit"
        Me.btEdit.UseVisualStyleBackColor = True
        '
        'btColor
        '
        Me.btColor.Location = New System.Drawing.Point(384, 472)
        Me.btColor.Name = "btColor"
        Me.btColor.Size = New System.Drawing.Size(75, 23)
        Me.btColor.TabIndex = 10
        Me.btColor.Text = "Color"
        Me.btColor.UseVisualStyleBackColor = True
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(86, 24)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(100, 20)
        Me.sluBch.TabIndex = 3
        '
        'sluBchView
        '
        Me.sluBchView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluBchView.Name = "sluBchView"
        Me.sluBchView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluBchView.OptionsView.ShowGroupPanel = False
        '
        'lbBch
        '
        Me.lbBch.Location = New System.Drawing.Point(33, 27)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(36, 13)
        Me.lbBch.TabIndex = 2
        Me.lbBch.Text = "Branch "
        '
        'lbNote
        '
        Me.lbNote.Location = New System.Drawing.Point(215, 6)
        Me.lbNote.Name = "lbNote"
        Me.lbNote.Size = New System.Drawing.Size(445, 38)
        Me.lbNote.TabIndex = 4
        '
        'dlgEditList
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 510)
        Me.Controls.Add(Me.lbNote)
        Me.Controls.Add(Me.sluBch)
        Me.Controls.Add(Me.lbBch)
        Me.Controls.Add(Me.btColor)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lbKitchen)
        Me.Controls.Add(Me.cbKitchen)
        Me.Controls.Add(Me.btDn)
        Me.Controls.Add(Me.btUp)
        Me.Controls.Add(Me.btEdit)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.dgLV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEditList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Department"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents cbKitchen As System.Windows.Forms.ComboBox
    Friend WithEvents lbKitchen As System.Windows.Forms.Label
    Friend WithEvents btUp As System.Windows.Forms.Button
    Friend WithEvents btDn As System.Windows.Forms.Button
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents btColor As System.Windows.Forms.Button
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNote As System.Windows.Forms.Label
End Class
