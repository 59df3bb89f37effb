<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeAttList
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.cmLV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmLVPrintSales = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmLVPrintList = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgDtlFull = New System.Windows.Forms.DataGridView()
        Me.dgDtlList = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btSch = New System.Windows.Forms.Button()
        Me.cbYear = New System.Windows.Forms.ComboBox()
        Me.gpButton = New System.Windows.Forms.GroupBox()
        Me.btReportPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btReportDesign = New DevExpress.XtraEditors.SimpleButton()
        Me.btReportManage = New DevExpress.XtraEditors.SimpleButton()
        Me.lbBch = New DevExpress.XtraEditors.LabelControl()
        Me.ckShowDetail = New System.Windows.Forms.CheckBox()
        Me.cbMonth = New System.Windows.Forms.ComboBox()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btExpCSV = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmLV.SuspendLayout()
        CType(Me.dgDtlFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDtlList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpButton.SuspendLayout()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(5, 74)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgLV)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgDtlFull)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgDtlList)
        Me.SplitContainer1.Size = New System.Drawing.Size(536, 667)
        Me.SplitContainer1.SplitterDistance = 210
        Me.SplitContainer1.TabIndex = 1
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.ContextMenuStrip = Me.cmLV
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLV.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgLV.Location = New System.Drawing.Point(-2, 4)
        Me.dgLV.Name = "dgLV"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLV.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgLV.Size = New System.Drawing.Size(209, 660)
        Me.dgLV.TabIndex = 0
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
        'dgDtlFull
        '
        Me.dgDtlFull.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgDtlFull.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDtlFull.Location = New System.Drawing.Point(70, 19)
        Me.dgDtlFull.Name = "dgDtlFull"
        Me.dgDtlFull.Size = New System.Drawing.Size(132, 508)
        Me.dgDtlFull.TabIndex = 1
        '
        'dgDtlList
        '
        Me.dgDtlList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgDtlList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDtlList.Location = New System.Drawing.Point(2, 4)
        Me.dgDtlList.Name = "dgDtlList"
        Me.dgDtlList.Size = New System.Drawing.Size(127, 508)
        Me.dgDtlList.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Year"
        '
        'btSch
        '
        Me.btSch.Location = New System.Drawing.Point(389, 11)
        Me.btSch.Name = "btSch"
        Me.btSch.Size = New System.Drawing.Size(58, 23)
        Me.btSch.TabIndex = 6
        Me.btSch.Text = "Search"
        Me.btSch.UseVisualStyleBackColor = True
        '
        'cbYear
        '
        Me.cbYear.FormattingEnabled = True
        Me.cbYear.Location = New System.Drawing.Point(44, 13)
        Me.cbYear.Name = "cbYear"
        Me.cbYear.Size = New System.Drawing.Size(56, 21)
        Me.cbYear.TabIndex = 1
        '
        'gpButton
        '
        Me.gpButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpButton.Controls.Add(Me.btReportPrint)
        Me.gpButton.Controls.Add(Me.sluBch)
        Me.gpButton.Controls.Add(Me.btReportDesign)
        Me.gpButton.Controls.Add(Me.btReportManage)
        Me.gpButton.Controls.Add(Me.lbBch)
        Me.gpButton.Controls.Add(Me.ckShowDetail)
        Me.gpButton.Controls.Add(Me.cbMonth)
        Me.gpButton.Controls.Add(Me.cbYear)
        Me.gpButton.Controls.Add(Me.btAdd)
        Me.gpButton.Controls.Add(Me.btDel)
        Me.gpButton.Controls.Add(Me.btExpCSV)
        Me.gpButton.Controls.Add(Me.btSch)
        Me.gpButton.Controls.Add(Me.Label6)
        Me.gpButton.Controls.Add(Me.Label4)
        Me.gpButton.Location = New System.Drawing.Point(5, 0)
        Me.gpButton.Name = "gpButton"
        Me.gpButton.Size = New System.Drawing.Size(793, 68)
        Me.gpButton.TabIndex = 0
        Me.gpButton.TabStop = False
        '
        'btReportPrint
        '
        Me.btReportPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportPrint.Location = New System.Drawing.Point(537, 12)
        Me.btReportPrint.Name = "btReportPrint"
        Me.btReportPrint.Size = New System.Drawing.Size(70, 22)
        Me.btReportPrint.TabIndex = 11
        Me.btReportPrint.Text = "Print Report"
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(255, 14)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(128, 20)
        Me.sluBch.TabIndex = 5
        '
        'sluBchView
        '
        Me.sluBchView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluBchView.Name = "sluBchView"
        Me.sluBchView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluBchView.OptionsView.ShowGroupPanel = False
        '
        'btReportDesign
        '
        Me.btReportDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportDesign.Location = New System.Drawing.Point(613, 12)
        Me.btReportDesign.Name = "btReportDesign"
        Me.btReportDesign.Size = New System.Drawing.Size(82, 22)
        Me.btReportDesign.TabIndex = 12
        Me.btReportDesign.Text = "Design Report"
        '
        'btReportManage
        '
        Me.btReportManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportManage.Location = New System.Drawing.Point(701, 12)
        Me.btReportManage.Name = "btReportManage"
        Me.btReportManage.Size = New System.Drawing.Size(86, 22)
        Me.btReportManage.TabIndex = 13
        Me.btReportManage.Text = "Manage Report"
        '
        'lbBch
        '
        Me.lbBch.Location = New System.Drawing.Point(207, 17)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(37, 13)
        Me.lbBch.TabIndex = 4
        Me.lbBch.Text = "Branch:"
        '
        'ckShowDetail
        '
        Me.ckShowDetail.AutoSize = True
        Me.ckShowDetail.Location = New System.Drawing.Point(452, 16)
        Me.ckShowDetail.Name = "ckShowDetail"
        Me.ckShowDetail.Size = New System.Drawing.Size(83, 17)
        Me.ckShowDetail.TabIndex = 7
        Me.ckShowDetail.Text = "Show Detail"
        Me.ckShowDetail.UseVisualStyleBackColor = True
        '
        'cbMonth
        '
        Me.cbMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMonth.FormattingEnabled = True
        Me.cbMonth.Location = New System.Drawing.Point(148, 13)
        Me.cbMonth.Name = "cbMonth"
        Me.cbMonth.Size = New System.Drawing.Size(53, 21)
        Me.cbMonth.TabIndex = 3
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(11, 39)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(58, 23)
        Me.btAdd.TabIndex = 8
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(72, 39)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(58, 23)
        Me.btDel.TabIndex = 9
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'btExpCSV
        '
        Me.btExpCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExpCSV.Location = New System.Drawing.Point(537, 40)
        Me.btExpCSV.Name = "btExpCSV"
        Me.btExpCSV.Size = New System.Drawing.Size(70, 23)
        Me.btExpCSV.TabIndex = 10
        Me.btExpCSV.Text = "Export"
        Me.btExpCSV.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(106, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Month"
        '
        'frmTimeAttList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(801, 746)
        Me.Controls.Add(Me.gpButton)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmTimeAttList"
        Me.Text = "frmTimeAttList"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmLV.ResumeLayout(False)
        CType(Me.dgDtlFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDtlList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpButton.ResumeLayout(False)
        Me.gpButton.PerformLayout()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents cmLV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmLVPrintSales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmLVPrintList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgDtlList As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents cbYear As System.Windows.Forms.ComboBox
    Friend WithEvents gpButton As System.Windows.Forms.GroupBox
    Friend WithEvents cbMonth As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ckShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents dgDtlFull As System.Windows.Forms.DataGridView
    Friend WithEvents btExpCSV As System.Windows.Forms.Button
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btReportPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportDesign As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportManage As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btDel As System.Windows.Forms.Button
End Class
