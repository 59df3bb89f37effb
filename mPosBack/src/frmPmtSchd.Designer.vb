<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPmtSchd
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
        Me.components = New System.ComponentModel.Container()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.gpButton = New System.Windows.Forms.GroupBox()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbBch = New DevExpress.XtraEditors.LabelControl()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.cmLV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmLVPrintSales = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmLVPrintList = New System.Windows.Forms.ToolStripMenuItem()
        Me.gpButton.SuspendLayout()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmLV.SuspendLayout()
        Me.SuspendLayout()
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(6, 11)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 0
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'gpButton
        '
        Me.gpButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpButton.Controls.Add(Me.sluBch)
        Me.gpButton.Controls.Add(Me.lbBch)
        Me.gpButton.Controls.Add(Me.btDel)
        Me.gpButton.Controls.Add(Me.btEdit)
        Me.gpButton.Controls.Add(Me.btAdd)
        Me.gpButton.Location = New System.Drawing.Point(6, 2)
        Me.gpButton.Name = "gpButton"
        Me.gpButton.Size = New System.Drawing.Size(652, 40)
        Me.gpButton.TabIndex = 0
        Me.gpButton.TabStop = False
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(306, 13)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(128, 20)
        Me.sluBch.TabIndex = 4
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
        Me.lbBch.Location = New System.Drawing.Point(258, 16)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(37, 13)
        Me.lbBch.TabIndex = 3
        Me.lbBch.Text = "Branch:"
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(168, 11)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(75, 23)
        Me.btDel.TabIndex = 2
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'btEdit
        '
        Me.btEdit.Location = New System.Drawing.Point(87, 11)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(75, 23)
        Me.btEdit.TabIndex = 1
        Me.btEdit.Text = "Edit"
        Me.btEdit.UseVisualStyleBackColor = True
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.ContextMenuStrip = Me.cmLV
        Me.dgLV.Location = New System.Drawing.Point(6, 48)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(652, 332)
        Me.dgLV.TabIndex = 1
        '
        'cmLV
        '
        Me.cmLV.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmLV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmLVPrintSales, Me.cmLVPrintList})
        Me.cmLV.Name = "MncPntCust"
        Me.cmLV.Size = New System.Drawing.Size(129, 48)
        '
        'cmLVPrintSales
        '
        Me.cmLVPrintSales.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmLVPrintSales.ImageTransparentColor = System.Drawing.Color.White
        Me.cmLVPrintSales.Name = "cmLVPrintSales"
        Me.cmLVPrintSales.Size = New System.Drawing.Size(128, 22)
        Me.cmLVPrintSales.Text = "Print Sales"
        '
        'cmLVPrintList
        '
        Me.cmLVPrintList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmLVPrintList.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmLVPrintList.ImageTransparentColor = System.Drawing.Color.White
        Me.cmLVPrintList.Name = "cmLVPrintList"
        Me.cmLVPrintList.Size = New System.Drawing.Size(128, 22)
        Me.cmLVPrintList.Text = "Print List"
        '
        'frmPmtSchd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 392)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.gpButton)
        Me.Name = "frmPmtSchd"
        Me.Text = "frmPmtSchd"
        Me.gpButton.ResumeLayout(False)
        Me.gpButton.PerformLayout()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmLV.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents gpButton As System.Windows.Forms.GroupBox
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents cmLV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmLVPrintSales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmLVPrintList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
End Class
