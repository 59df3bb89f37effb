<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStoItmList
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
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.cmsLV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsPchHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAddImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tvCat = New System.Windows.Forms.TreeView()
        Me.cmsTVCat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsTVCatDelCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTVCatEditCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTVCatEditCommission = New System.Windows.Forms.ToolStripMenuItem()
        Me.gpButton = New System.Windows.Forms.GroupBox()
        Me.cbView = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btAddToGrp = New System.Windows.Forms.Button()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cbSchType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBch = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.btSearch = New System.Windows.Forms.Button()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.cmsTVKtn = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsTVKtnNewCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTVKtnEditCommission = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsLV.SuspendLayout()
        Me.cmsTVCat.SuspendLayout()
        Me.gpButton.SuspendLayout()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTVKtn.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.ContextMenuStrip = Me.cmsLV
        Me.dgLV.Location = New System.Drawing.Point(-1, 65)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(823, 654)
        Me.dgLV.TabIndex = 1
        '
        'cmsLV
        '
        Me.cmsLV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsPchHistory, Me.cmsAddImage})
        Me.cmsLV.Name = "cmLVHdr"
        Me.cmsLV.Size = New System.Drawing.Size(164, 48)
        '
        'cmsPchHistory
        '
        Me.cmsPchHistory.Name = "cmsPchHistory"
        Me.cmsPchHistory.Size = New System.Drawing.Size(163, 22)
        Me.cmsPchHistory.Text = "Purchase History"
        '
        'cmsAddImage
        '
        Me.cmsAddImage.Name = "cmsAddImage"
        Me.cmsAddImage.Size = New System.Drawing.Size(163, 22)
        Me.cmsAddImage.Text = "Add/Edit Image"
        '
        'tvCat
        '
        Me.tvCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tvCat.HideSelection = False
        Me.tvCat.Location = New System.Drawing.Point(3, 3)
        Me.tvCat.Name = "tvCat"
        Me.tvCat.Size = New System.Drawing.Size(166, 713)
        Me.tvCat.TabIndex = 0
        '
        'cmsTVCat
        '
        Me.cmsTVCat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsTVCatDelCat, Me.cmsTVCatEditCat, Me.cmsTVCatEditCommission})
        Me.cmsTVCat.Name = "cmLVHdr"
        Me.cmsTVCat.Size = New System.Drawing.Size(165, 70)
        '
        'cmsTVCatDelCat
        '
        Me.cmsTVCatDelCat.Name = "cmsTVCatDelCat"
        Me.cmsTVCatDelCat.Size = New System.Drawing.Size(164, 22)
        Me.cmsTVCatDelCat.Text = "Delete Category"
        '
        'cmsTVCatEditCat
        '
        Me.cmsTVCatEditCat.Name = "cmsTVCatEditCat"
        Me.cmsTVCatEditCat.Size = New System.Drawing.Size(164, 22)
        Me.cmsTVCatEditCat.Text = "Edit Category"
        '
        'cmsTVCatEditCommission
        '
        Me.cmsTVCatEditCommission.Name = "cmsTVCatEditCommission"
        Me.cmsTVCatEditCommission.Size = New System.Drawing.Size(164, 22)
        Me.cmsTVCatEditCommission.Text = "Edit Commission"
        '
        'gpButton
        '
        Me.gpButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpButton.Controls.Add(Me.cbView)
        Me.gpButton.Controls.Add(Me.Label3)
        Me.gpButton.Controls.Add(Me.btAddToGrp)
        Me.gpButton.Controls.Add(Me.sluBch)
        Me.gpButton.Controls.Add(Me.cbSchType)
        Me.gpButton.Controls.Add(Me.Label2)
        Me.gpButton.Controls.Add(Me.lblBch)
        Me.gpButton.Controls.Add(Me.Label1)
        Me.gpButton.Controls.Add(Me.txtSearch)
        Me.gpButton.Controls.Add(Me.btDel)
        Me.gpButton.Controls.Add(Me.btEdit)
        Me.gpButton.Controls.Add(Me.btSearch)
        Me.gpButton.Controls.Add(Me.btAdd)
        Me.gpButton.Location = New System.Drawing.Point(-1, -3)
        Me.gpButton.Name = "gpButton"
        Me.gpButton.Size = New System.Drawing.Size(820, 70)
        Me.gpButton.TabIndex = 0
        Me.gpButton.TabStop = False
        '
        'cbView
        '
        Me.cbView.FormattingEnabled = True
        Me.cbView.Location = New System.Drawing.Point(210, 13)
        Me.cbView.Name = "cbView"
        Me.cbView.Size = New System.Drawing.Size(66, 21)
        Me.cbView.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(174, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "View"
        '
        'btAddToGrp
        '
        Me.btAddToGrp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btAddToGrp.Location = New System.Drawing.Point(728, 39)
        Me.btAddToGrp.Name = "btAddToGrp"
        Me.btAddToGrp.Size = New System.Drawing.Size(86, 23)
        Me.btAddToGrp.TabIndex = 12
        Me.btAddToGrp.Text = "Add to Group"
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(63, 13)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(105, 20)
        Me.sluBch.TabIndex = 1
        '
        'sluBchView
        '
        Me.sluBchView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluBchView.Name = "sluBchView"
        Me.sluBchView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluBchView.OptionsView.ShowGroupPanel = False
        '
        'cbSchType
        '
        Me.cbSchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSchType.FormattingEnabled = True
        Me.cbSchType.Location = New System.Drawing.Point(321, 13)
        Me.cbSchType.Name = "cbSchType"
        Me.cbSchType.Size = New System.Drawing.Size(104, 21)
        Me.cbSchType.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(282, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Type:"
        '
        'lblBch
        '
        Me.lblBch.AutoSize = True
        Me.lblBch.Location = New System.Drawing.Point(3, 16)
        Me.lblBch.Name = "lblBch"
        Me.lblBch.Size = New System.Drawing.Size(57, 13)
        Me.lblBch.TabIndex = 0
        Me.lblBch.Text = "Edit Group"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(431, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Item"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(465, 13)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(210, 20)
        Me.txtSearch.TabIndex = 7
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(179, 39)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(86, 23)
        Me.btDel.TabIndex = 11
        Me.btDel.Text = "Delete"
        '
        'btEdit
        '
        Me.btEdit.Location = New System.Drawing.Point(93, 39)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(86, 23)
        Me.btEdit.TabIndex = 10
        Me.btEdit.Text = "Edit"
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(681, 11)
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(86, 23)
        Me.btSearch.TabIndex = 8
        Me.btSearch.Text = "Search"
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(6, 39)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(86, 23)
        Me.btAdd.TabIndex = 9
        Me.btAdd.Text = "Add"
        '
        'cmsTVKtn
        '
        Me.cmsTVKtn.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsTVKtnNewCat, Me.cmsTVKtnEditCommission})
        Me.cmsTVKtn.Name = "cmLVHdr"
        Me.cmsTVKtn.Size = New System.Drawing.Size(165, 48)
        '
        'cmsTVKtnNewCat
        '
        Me.cmsTVKtnNewCat.Name = "cmsTVKtnNewCat"
        Me.cmsTVKtnNewCat.Size = New System.Drawing.Size(164, 22)
        Me.cmsTVKtnNewCat.Text = "New Category"
        '
        'cmsTVKtnEditCommission
        '
        Me.cmsTVKtnEditCommission.Name = "cmsTVKtnEditCommission"
        Me.cmsTVKtnEditCommission.Size = New System.Drawing.Size(164, 22)
        Me.cmsTVKtnEditCommission.Text = "Edit Commission"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvCat)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgLV)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gpButton)
        Me.SplitContainer1.Size = New System.Drawing.Size(998, 719)
        Me.SplitContainer1.SplitterDistance = 172
        Me.SplitContainer1.TabIndex = 0
        '
        'frmStoItmList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmStoItmList"
        Me.Text = "frmStoItmList"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsLV.ResumeLayout(False)
        Me.cmsTVCat.ResumeLayout(False)
        Me.gpButton.ResumeLayout(False)
        Me.gpButton.PerformLayout()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTVKtn.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents cmsLV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tvCat As System.Windows.Forms.TreeView
    Friend WithEvents cmsTVCat As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsTVCatDelCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTVCatEditCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gpButton As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents btSearch As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents cmsTVKtn As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsTVKtnNewCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmsTVCatEditCommission As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTVKtnEditCommission As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblBch As System.Windows.Forms.Label
    Friend WithEvents cbSchType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cmsPchHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btAddToGrp As System.Windows.Forms.Button
    Friend WithEvents cbView As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmsAddImage As System.Windows.Forms.ToolStripMenuItem
End Class
