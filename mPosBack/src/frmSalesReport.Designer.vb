<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSalesReport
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
        Me.btReportManage = New DevExpress.XtraEditors.SimpleButton()
        Me.btReportPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.btReportDesign = New DevExpress.XtraEditors.SimpleButton()
        Me.gcList = New DevExpress.XtraGrid.GridControl()
        Me.gvList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gpDate = New System.Windows.Forms.GroupBox()
        Me.tmTo = New DevExpress.XtraEditors.TimeEdit()
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lbBch = New DevExpress.XtraEditors.LabelControl()
        Me.tmFrom = New DevExpress.XtraEditors.TimeEdit()
        Me.ckSchTime = New DevExpress.XtraEditors.CheckEdit()
        Me.cbType = New System.Windows.Forms.ComboBox()
        Me.lbType = New System.Windows.Forms.Label()
        Me.cbView = New System.Windows.Forms.ComboBox()
        Me.lbView = New System.Windows.Forms.Label()
        Me.btSch = New System.Windows.Forms.Button()
        Me.dpTo = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dpFrom = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btView = New System.Windows.Forms.Button()
        Me.btNewCn = New System.Windows.Forms.Button()
        Me.btPrintRcp = New System.Windows.Forms.Button()
        Me.cbExport = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btExport = New DevExpress.XtraEditors.SimpleButton()
        Me.lbExport = New System.Windows.Forms.Label()
        Me.sluPymMth = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluPymMthView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpDate.SuspendLayout()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSchTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cbExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluPymMth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluPymMthView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btReportManage
        '
        Me.btReportManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportManage.Location = New System.Drawing.Point(1114, 58)
        Me.btReportManage.Name = "btReportManage"
        Me.btReportManage.Size = New System.Drawing.Size(85, 22)
        Me.btReportManage.TabIndex = 28
        Me.btReportManage.Text = "Manage Report"
        '
        'btReportPrint
        '
        Me.btReportPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportPrint.Location = New System.Drawing.Point(1041, 58)
        Me.btReportPrint.Name = "btReportPrint"
        Me.btReportPrint.Size = New System.Drawing.Size(69, 22)
        Me.btReportPrint.TabIndex = 26
        Me.btReportPrint.Text = "Print Report"
        '
        'btReportDesign
        '
        Me.btReportDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportDesign.Location = New System.Drawing.Point(888, 58)
        Me.btReportDesign.Name = "btReportDesign"
        Me.btReportDesign.Size = New System.Drawing.Size(149, 22)
        Me.btReportDesign.TabIndex = 25
        Me.btReportDesign.Text = "Design Report"
        '
        'gcList
        '
        Me.gcList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gcList.Location = New System.Drawing.Point(12, 129)
        Me.gcList.MainView = Me.gvList
        Me.gcList.Name = "gcList"
        Me.gcList.Size = New System.Drawing.Size(1209, 538)
        Me.gcList.TabIndex = 29
        Me.gcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvList})
        '
        'gvList
        '
        Me.gvList.GridControl = Me.gcList
        Me.gvList.Name = "gvList"
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ShowFooter = True
        '
        'gpDate
        '
        Me.gpDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpDate.Controls.Add(Me.sluPymMth)
        Me.gpDate.Controls.Add(Me.LabelControl1)
        Me.gpDate.Controls.Add(Me.tmTo)
        Me.gpDate.Controls.Add(Me.sluBch)
        Me.gpDate.Controls.Add(Me.lbBch)
        Me.gpDate.Controls.Add(Me.tmFrom)
        Me.gpDate.Controls.Add(Me.ckSchTime)
        Me.gpDate.Controls.Add(Me.cbType)
        Me.gpDate.Controls.Add(Me.lbType)
        Me.gpDate.Controls.Add(Me.cbView)
        Me.gpDate.Controls.Add(Me.lbView)
        Me.gpDate.Controls.Add(Me.btSch)
        Me.gpDate.Controls.Add(Me.dpTo)
        Me.gpDate.Controls.Add(Me.Label2)
        Me.gpDate.Controls.Add(Me.btReportPrint)
        Me.gpDate.Controls.Add(Me.Label3)
        Me.gpDate.Controls.Add(Me.btReportDesign)
        Me.gpDate.Controls.Add(Me.dpFrom)
        Me.gpDate.Controls.Add(Me.btReportManage)
        Me.gpDate.Location = New System.Drawing.Point(9, 2)
        Me.gpDate.Name = "gpDate"
        Me.gpDate.Size = New System.Drawing.Size(1212, 87)
        Me.gpDate.TabIndex = 30
        Me.gpDate.TabStop = False
        '
        'tmTo
        '
        Me.tmTo.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmTo.Location = New System.Drawing.Point(143, 60)
        Me.tmTo.Name = "tmTo"
        Me.tmTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tmTo.Properties.DisplayFormat.FormatString = "HH:mm"
        Me.tmTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.EditFormat.FormatString = "HH:mm"
        Me.tmTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.Mask.EditMask = "HH:mm"
        Me.tmTo.Size = New System.Drawing.Size(70, 20)
        Me.tmTo.TabIndex = 43
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(464, 31)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(128, 20)
        Me.sluBch.TabIndex = 74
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
        Me.lbBch.Location = New System.Drawing.Point(377, 36)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(33, 13)
        Me.lbBch.TabIndex = 73
        Me.lbBch.Text = "Branch"
        '
        'tmFrom
        '
        Me.tmFrom.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmFrom.Location = New System.Drawing.Point(143, 34)
        Me.tmFrom.Name = "tmFrom"
        Me.tmFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tmFrom.Properties.DisplayFormat.FormatString = "HH:mm"
        Me.tmFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.EditFormat.FormatString = "HH:mm"
        Me.tmFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.Mask.EditMask = "HH:mm"
        Me.tmFrom.Size = New System.Drawing.Size(70, 20)
        Me.tmFrom.TabIndex = 42
        '
        'ckSchTime
        '
        Me.ckSchTime.Location = New System.Drawing.Point(141, 9)
        Me.ckSchTime.Name = "ckSchTime"
        Me.ckSchTime.Properties.Caption = "Search by Time"
        Me.ckSchTime.Size = New System.Drawing.Size(102, 19)
        Me.ckSchTime.TabIndex = 41
        '
        'cbType
        '
        Me.cbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbType.FormattingEnabled = True
        Me.cbType.Items.AddRange(New Object() {"Cash Receipt", "Invoice", "All"})
        Me.cbType.Location = New System.Drawing.Point(261, 59)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(96, 21)
        Me.cbType.TabIndex = 39
        '
        'lbType
        '
        Me.lbType.AutoSize = True
        Me.lbType.Location = New System.Drawing.Point(223, 63)
        Me.lbType.Name = "lbType"
        Me.lbType.Size = New System.Drawing.Size(31, 13)
        Me.lbType.TabIndex = 38
        Me.lbType.Text = "Type"
        '
        'cbView
        '
        Me.cbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbView.FormattingEnabled = True
        Me.cbView.Items.AddRange(New Object() {"Non-Void", "Void", "All"})
        Me.cbView.Location = New System.Drawing.Point(261, 32)
        Me.cbView.Name = "cbView"
        Me.cbView.Size = New System.Drawing.Size(96, 21)
        Me.cbView.TabIndex = 37
        '
        'lbView
        '
        Me.lbView.AutoSize = True
        Me.lbView.Location = New System.Drawing.Point(223, 36)
        Me.lbView.Name = "lbView"
        Me.lbView.Size = New System.Drawing.Size(30, 13)
        Me.lbView.TabIndex = 36
        Me.lbView.Text = "View"
        '
        'btSch
        '
        Me.btSch.Location = New System.Drawing.Point(600, 57)
        Me.btSch.Name = "btSch"
        Me.btSch.Size = New System.Drawing.Size(75, 23)
        Me.btSch.TabIndex = 31
        Me.btSch.Text = "Search"
        Me.btSch.UseVisualStyleBackColor = True
        '
        'dpTo
        '
        Me.dpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTo.Location = New System.Drawing.Point(55, 60)
        Me.dpTo.Name = "dpTo"
        Me.dpTo.Size = New System.Drawing.Size(82, 20)
        Me.dpTo.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To"
        '
        'dpFrom
        '
        Me.dpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFrom.Location = New System.Drawing.Point(55, 34)
        Me.dpFrom.Name = "dpFrom"
        Me.dpFrom.Size = New System.Drawing.Size(82, 20)
        Me.dpFrom.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btView)
        Me.GroupBox1.Controls.Add(Me.btNewCn)
        Me.GroupBox1.Controls.Add(Me.btPrintRcp)
        Me.GroupBox1.Controls.Add(Me.cbExport)
        Me.GroupBox1.Controls.Add(Me.btExport)
        Me.GroupBox1.Controls.Add(Me.lbExport)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1213, 41)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        '
        'btView
        '
        Me.btView.Location = New System.Drawing.Point(131, 13)
        Me.btView.Name = "btView"
        Me.btView.Size = New System.Drawing.Size(83, 23)
        Me.btView.TabIndex = 77
        Me.btView.Text = "View/Delete"
        Me.btView.UseVisualStyleBackColor = True
        '
        'btNewCn
        '
        Me.btNewCn.Location = New System.Drawing.Point(25, 13)
        Me.btNewCn.Name = "btNewCn"
        Me.btNewCn.Size = New System.Drawing.Size(96, 23)
        Me.btNewCn.TabIndex = 76
        Me.btNewCn.Text = "New Credit Note"
        Me.btNewCn.UseVisualStyleBackColor = True
        '
        'btPrintRcp
        '
        Me.btPrintRcp.Location = New System.Drawing.Point(227, 13)
        Me.btPrintRcp.Name = "btPrintRcp"
        Me.btPrintRcp.Size = New System.Drawing.Size(87, 23)
        Me.btPrintRcp.TabIndex = 75
        Me.btPrintRcp.Text = "Print Receipt"
        Me.btPrintRcp.UseVisualStyleBackColor = True
        '
        'cbExport
        '
        Me.cbExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbExport.Location = New System.Drawing.Point(982, 13)
        Me.cbExport.Name = "cbExport"
        Me.cbExport.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbExport.Size = New System.Drawing.Size(144, 20)
        Me.cbExport.TabIndex = 29
        '
        'btExport
        '
        Me.btExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExport.Location = New System.Drawing.Point(1132, 12)
        Me.btExport.Name = "btExport"
        Me.btExport.Size = New System.Drawing.Size(69, 22)
        Me.btExport.TabIndex = 26
        Me.btExport.Text = "Export"
        '
        'lbExport
        '
        Me.lbExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbExport.AutoSize = True
        Me.lbExport.Location = New System.Drawing.Point(925, 18)
        Me.lbExport.Name = "lbExport"
        Me.lbExport.Size = New System.Drawing.Size(49, 13)
        Me.lbExport.TabIndex = 0
        Me.lbExport.Text = "Export to"
        '
        'sluPymMth
        '
        Me.sluPymMth.Location = New System.Drawing.Point(464, 60)
        Me.sluPymMth.Name = "sluPymMth"
        Me.sluPymMth.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluPymMth.Properties.View = Me.sluPymMthView
        Me.sluPymMth.Size = New System.Drawing.Size(128, 20)
        Me.sluPymMth.TabIndex = 76
        '
        'sluPymMthView
        '
        Me.sluPymMthView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluPymMthView.Name = "sluPymMthView"
        Me.sluPymMthView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluPymMthView.OptionsView.ShowGroupPanel = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(377, 62)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(81, 13)
        Me.LabelControl1.TabIndex = 75
        Me.LabelControl1.Text = "Payment Method"
        '
        'frmSalesReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1233, 679)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gpDate)
        Me.Controls.Add(Me.gcList)
        Me.Name = "frmSalesReport"
        Me.Text = "frmSalesReport"
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpDate.ResumeLayout(False)
        Me.gpDate.PerformLayout()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSchTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cbExport.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluPymMth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluPymMthView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btReportManage As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportDesign As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gcList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gpDate As System.Windows.Forms.GroupBox
    Friend WithEvents dpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbExport As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbExport As System.Windows.Forms.Label
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbView As System.Windows.Forms.ComboBox
    Friend WithEvents lbView As System.Windows.Forms.Label
    Friend WithEvents btPrintRcp As System.Windows.Forms.Button
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents lbType As System.Windows.Forms.Label
    Friend WithEvents tmTo As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents tmFrom As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents ckSchTime As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btNewCn As System.Windows.Forms.Button
    Friend WithEvents btView As System.Windows.Forms.Button
    Friend WithEvents sluPymMth As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluPymMthView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
