<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptMultiDiaSales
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
        Me.PivotGridControl1 = New DevExpress.XtraPivotGrid.PivotGridControl()
        Me.btSch = New System.Windows.Forms.Button()
        Me.btSave = New System.Windows.Forms.Button()
        Me.btLoad = New System.Windows.Forms.Button()
        Me.btReportManage = New System.Windows.Forms.Button()
        Me.btExport = New System.Windows.Forms.Button()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbBch = New DevExpress.XtraEditors.LabelControl()
        Me.tmTo = New DevExpress.XtraEditors.TimeEdit()
        Me.tmFrom = New DevExpress.XtraEditors.TimeEdit()
        Me.ckSchTime = New DevExpress.XtraEditors.CheckEdit()
        Me.dpTo = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dpFrom = New System.Windows.Forms.DateTimePicker()
        Me.cbView = New System.Windows.Forms.ComboBox()
        Me.lbView = New System.Windows.Forms.Label()
        Me.cbDateType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbEODTo = New DevExpress.XtraEditors.LookUpEdit()
        Me.cbEODFrom = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.PivotGridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSchTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDateType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEODTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEODFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PivotGridControl1
        '
        Me.PivotGridControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PivotGridControl1.Location = New System.Drawing.Point(12, 85)
        Me.PivotGridControl1.Name = "PivotGridControl1"
        Me.PivotGridControl1.Size = New System.Drawing.Size(1014, 314)
        Me.PivotGridControl1.TabIndex = 17
        '
        'btSch
        '
        Me.btSch.Location = New System.Drawing.Point(427, 56)
        Me.btSch.Name = "btSch"
        Me.btSch.Size = New System.Drawing.Size(75, 23)
        Me.btSch.TabIndex = 12
        Me.btSch.Text = "Search"
        Me.btSch.UseVisualStyleBackColor = True
        '
        'btSave
        '
        Me.btSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSave.Location = New System.Drawing.Point(705, 19)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(103, 23)
        Me.btSave.TabIndex = 14
        Me.btSave.Text = "Save as Template"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'btLoad
        '
        Me.btLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btLoad.Location = New System.Drawing.Point(814, 19)
        Me.btLoad.Name = "btLoad"
        Me.btLoad.Size = New System.Drawing.Size(93, 23)
        Me.btLoad.TabIndex = 15
        Me.btLoad.Text = "Load Template"
        Me.btLoad.UseVisualStyleBackColor = True
        '
        'btReportManage
        '
        Me.btReportManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportManage.Location = New System.Drawing.Point(908, 19)
        Me.btReportManage.Name = "btReportManage"
        Me.btReportManage.Size = New System.Drawing.Size(108, 23)
        Me.btReportManage.TabIndex = 16
        Me.btReportManage.Text = "Manage Template"
        Me.btReportManage.UseVisualStyleBackColor = True
        '
        'btExport
        '
        Me.btExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExport.Location = New System.Drawing.Point(614, 19)
        Me.btExport.Name = "btExport"
        Me.btExport.Size = New System.Drawing.Size(85, 23)
        Me.btExport.TabIndex = 13
        Me.btExport.Text = "Export"
        Me.btExport.UseVisualStyleBackColor = True
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(293, 32)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(128, 20)
        Me.sluBch.TabIndex = 6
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
        Me.lbBch.Location = New System.Drawing.Point(250, 34)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(37, 13)
        Me.lbBch.TabIndex = 5
        Me.lbBch.Text = "Branch:"
        '
        'tmTo
        '
        Me.tmTo.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmTo.Location = New System.Drawing.Point(135, 58)
        Me.tmTo.Name = "tmTo"
        Me.tmTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tmTo.Properties.DisplayFormat.FormatString = "hh:mm:ss tt"
        Me.tmTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.EditFormat.FormatString = "hh:mm:ss tt"
        Me.tmTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.Mask.EditMask = "hh:mm:ss tt"
        Me.tmTo.Size = New System.Drawing.Size(100, 20)
        Me.tmTo.TabIndex = 9
        '
        'tmFrom
        '
        Me.tmFrom.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmFrom.Location = New System.Drawing.Point(135, 32)
        Me.tmFrom.Name = "tmFrom"
        Me.tmFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tmFrom.Properties.DisplayFormat.FormatString = "hh:mm:ss tt"
        Me.tmFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.EditFormat.FormatString = "hh:mm:ss tt"
        Me.tmFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.Mask.EditMask = "hh:mm:ss tt"
        Me.tmFrom.Size = New System.Drawing.Size(100, 20)
        Me.tmFrom.TabIndex = 4
        '
        'ckSchTime
        '
        Me.ckSchTime.Location = New System.Drawing.Point(133, 7)
        Me.ckSchTime.Name = "ckSchTime"
        Me.ckSchTime.Properties.Caption = "Search by Time"
        Me.ckSchTime.Size = New System.Drawing.Size(102, 19)
        Me.ckSchTime.TabIndex = 1
        '
        'dpTo
        '
        Me.dpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTo.Location = New System.Drawing.Point(46, 58)
        Me.dpTo.Name = "dpTo"
        Me.dpTo.Size = New System.Drawing.Size(82, 20)
        Me.dpTo.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "To"
        '
        'dpFrom
        '
        Me.dpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFrom.Location = New System.Drawing.Point(47, 32)
        Me.dpFrom.Name = "dpFrom"
        Me.dpFrom.Size = New System.Drawing.Size(81, 20)
        Me.dpFrom.TabIndex = 3
        '
        'cbView
        '
        Me.cbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbView.FormattingEnabled = True
        Me.cbView.Location = New System.Drawing.Point(293, 57)
        Me.cbView.Name = "cbView"
        Me.cbView.Size = New System.Drawing.Size(128, 21)
        Me.cbView.TabIndex = 11
        '
        'lbView
        '
        Me.lbView.AutoSize = True
        Me.lbView.Location = New System.Drawing.Point(255, 61)
        Me.lbView.Name = "lbView"
        Me.lbView.Size = New System.Drawing.Size(30, 13)
        Me.lbView.TabIndex = 10
        Me.lbView.Text = "View"
        '
        'cbDateType
        '
        Me.cbDateType.Location = New System.Drawing.Point(16, 6)
        Me.cbDateType.Name = "cbDateType"
        Me.cbDateType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDateType.Size = New System.Drawing.Size(112, 20)
        Me.cbDateType.TabIndex = 0
        '
        'cbEODTo
        '
        Me.cbEODTo.Location = New System.Drawing.Point(427, 30)
        Me.cbEODTo.Name = "cbEODTo"
        Me.cbEODTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEODTo.Size = New System.Drawing.Size(174, 20)
        Me.cbEODTo.TabIndex = 30
        '
        'cbEODFrom
        '
        Me.cbEODFrom.Location = New System.Drawing.Point(427, 7)
        Me.cbEODFrom.Name = "cbEODFrom"
        Me.cbEODFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEODFrom.Size = New System.Drawing.Size(174, 20)
        Me.cbEODFrom.TabIndex = 29
        '
        'frmRptMultiDiaSales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 411)
        Me.Controls.Add(Me.cbEODTo)
        Me.Controls.Add(Me.cbEODFrom)
        Me.Controls.Add(Me.cbDateType)
        Me.Controls.Add(Me.cbView)
        Me.Controls.Add(Me.lbView)
        Me.Controls.Add(Me.tmTo)
        Me.Controls.Add(Me.tmFrom)
        Me.Controls.Add(Me.ckSchTime)
        Me.Controls.Add(Me.dpTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dpFrom)
        Me.Controls.Add(Me.sluBch)
        Me.Controls.Add(Me.lbBch)
        Me.Controls.Add(Me.btLoad)
        Me.Controls.Add(Me.btExport)
        Me.Controls.Add(Me.btReportManage)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.btSch)
        Me.Controls.Add(Me.PivotGridControl1)
        Me.Name = "frmRptMultiDiaSales"
        Me.Text = "Form1"
        CType(Me.PivotGridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSchTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDateType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEODTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEODFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PivotGridControl1 As DevExpress.XtraPivotGrid.PivotGridControl
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents btLoad As System.Windows.Forms.Button
    Friend WithEvents btReportManage As System.Windows.Forms.Button
    Friend WithEvents btExport As System.Windows.Forms.Button
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmTo As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents tmFrom As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents ckSchTime As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents dpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbView As System.Windows.Forms.ComboBox
    Friend WithEvents lbView As System.Windows.Forms.Label
    Friend WithEvents cbDateType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbEODTo As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cbEODFrom As DevExpress.XtraEditors.LookUpEdit
End Class
