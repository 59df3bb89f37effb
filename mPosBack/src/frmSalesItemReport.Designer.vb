<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSalesItemReport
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbType = New System.Windows.Forms.ComboBox
        Me.lbType = New System.Windows.Forms.Label
        Me.cbExport = New DevExpress.XtraEditors.ComboBoxEdit
        Me.btExport = New DevExpress.XtraEditors.SimpleButton
        Me.lbExport = New System.Windows.Forms.Label
        Me.btReportManage = New DevExpress.XtraEditors.SimpleButton
        Me.btReportDesign = New DevExpress.XtraEditors.SimpleButton
        Me.btReportPrint = New DevExpress.XtraEditors.SimpleButton
        Me.sluBch = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluBchView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lbBch = New DevExpress.XtraEditors.LabelControl
        Me.btSch = New System.Windows.Forms.Button
        Me.gpDate = New System.Windows.Forms.GroupBox
        Me.cbFactory = New DevExpress.XtraEditors.LookUpEdit
        Me.ckOnlyInThisTime = New DevExpress.XtraEditors.CheckEdit
        Me.cbEODTo = New DevExpress.XtraEditors.LookUpEdit
        Me.cbEODFrom = New DevExpress.XtraEditors.LookUpEdit
        Me.lbMnCat = New System.Windows.Forms.Label
        Me.cbMnCat = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.lbSupplier = New System.Windows.Forms.Label
        Me.lbStoCat = New System.Windows.Forms.Label
        Me.cbStoCat = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.tmTo = New DevExpress.XtraEditors.TimeEdit
        Me.tmFrom = New DevExpress.XtraEditors.TimeEdit
        Me.ckSchTime = New DevExpress.XtraEditors.CheckEdit
        Me.lbCustomer = New DevExpress.XtraEditors.LabelControl
        Me.txtCustName = New DevExpress.XtraEditors.TextEdit
        Me.btCustomer = New System.Windows.Forms.Button
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.cbSch = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbView = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dpTo = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.dpFrom = New System.Windows.Forms.DateTimePicker
        Me.cbSupplier = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.cbDateType = New DevExpress.XtraEditors.ComboBoxEdit
        Me.gcList = New DevExpress.XtraGrid.GridControl
        Me.gvList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GroupBox1.SuspendLayout()
        CType(Me.cbExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpDate.SuspendLayout()
        CType(Me.cbFactory.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckOnlyInThisTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEODTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEODFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbMnCat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbStoCat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSchTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSupplier.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDateType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cbType)
        Me.GroupBox1.Controls.Add(Me.lbType)
        Me.GroupBox1.Controls.Add(Me.cbExport)
        Me.GroupBox1.Controls.Add(Me.btExport)
        Me.GroupBox1.Controls.Add(Me.lbExport)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 152)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(777, 41)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'cbType
        '
        Me.cbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbType.FormattingEnabled = True
        Me.cbType.Items.AddRange(New Object() {"Cash Receipt", "Invoice", "All"})
        Me.cbType.Location = New System.Drawing.Point(42, 13)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(96, 21)
        Me.cbType.TabIndex = 1
        '
        'lbType
        '
        Me.lbType.AutoSize = True
        Me.lbType.Location = New System.Drawing.Point(4, 17)
        Me.lbType.Name = "lbType"
        Me.lbType.Size = New System.Drawing.Size(31, 13)
        Me.lbType.TabIndex = 0
        Me.lbType.Text = "Type"
        '
        'cbExport
        '
        Me.cbExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbExport.Location = New System.Drawing.Point(552, 14)
        Me.cbExport.Name = "cbExport"
        Me.cbExport.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbExport.Size = New System.Drawing.Size(144, 20)
        Me.cbExport.TabIndex = 3
        '
        'btExport
        '
        Me.btExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExport.Location = New System.Drawing.Point(702, 13)
        Me.btExport.Name = "btExport"
        Me.btExport.Size = New System.Drawing.Size(69, 22)
        Me.btExport.TabIndex = 4
        Me.btExport.Text = "Export"
        '
        'lbExport
        '
        Me.lbExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbExport.AutoSize = True
        Me.lbExport.Location = New System.Drawing.Point(497, 17)
        Me.lbExport.Name = "lbExport"
        Me.lbExport.Size = New System.Drawing.Size(49, 13)
        Me.lbExport.TabIndex = 2
        Me.lbExport.Text = "Export to"
        '
        'btReportManage
        '
        Me.btReportManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportManage.Location = New System.Drawing.Point(686, 131)
        Me.btReportManage.Name = "btReportManage"
        Me.btReportManage.Size = New System.Drawing.Size(85, 22)
        Me.btReportManage.TabIndex = 24
        Me.btReportManage.Text = "Manage Report"
        '
        'btReportDesign
        '
        Me.btReportDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportDesign.Location = New System.Drawing.Point(497, 131)
        Me.btReportDesign.Name = "btReportDesign"
        Me.btReportDesign.Size = New System.Drawing.Size(112, 22)
        Me.btReportDesign.TabIndex = 22
        Me.btReportDesign.Text = "Design Report"
        '
        'btReportPrint
        '
        Me.btReportPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReportPrint.Location = New System.Drawing.Point(613, 131)
        Me.btReportPrint.Name = "btReportPrint"
        Me.btReportPrint.Size = New System.Drawing.Size(69, 22)
        Me.btReportPrint.TabIndex = 23
        Me.btReportPrint.Text = "Print Report"
        '
        'sluBch
        '
        Me.sluBch.Location = New System.Drawing.Point(506, 53)
        Me.sluBch.Name = "sluBch"
        Me.sluBch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluBch.Properties.View = Me.sluBchView
        Me.sluBch.Size = New System.Drawing.Size(122, 20)
        Me.sluBch.TabIndex = 13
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
        Me.lbBch.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbBch.Location = New System.Drawing.Point(459, 56)
        Me.lbBch.Name = "lbBch"
        Me.lbBch.Size = New System.Drawing.Size(40, 13)
        Me.lbBch.TabIndex = 12
        Me.lbBch.Text = "Branch"
        '
        'btSch
        '
        Me.btSch.Location = New System.Drawing.Point(229, 130)
        Me.btSch.Name = "btSch"
        Me.btSch.Size = New System.Drawing.Size(75, 23)
        Me.btSch.TabIndex = 21
        Me.btSch.Text = "Search"
        Me.btSch.UseVisualStyleBackColor = True
        '
        'gpDate
        '
        Me.gpDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpDate.Controls.Add(Me.lbBch)
        Me.gpDate.Controls.Add(Me.cbFactory)
        Me.gpDate.Controls.Add(Me.ckOnlyInThisTime)
        Me.gpDate.Controls.Add(Me.cbEODTo)
        Me.gpDate.Controls.Add(Me.cbEODFrom)
        Me.gpDate.Controls.Add(Me.lbMnCat)
        Me.gpDate.Controls.Add(Me.cbMnCat)
        Me.gpDate.Controls.Add(Me.lbSupplier)
        Me.gpDate.Controls.Add(Me.lbStoCat)
        Me.gpDate.Controls.Add(Me.cbStoCat)
        Me.gpDate.Controls.Add(Me.tmTo)
        Me.gpDate.Controls.Add(Me.tmFrom)
        Me.gpDate.Controls.Add(Me.btReportManage)
        Me.gpDate.Controls.Add(Me.btReportDesign)
        Me.gpDate.Controls.Add(Me.ckSchTime)
        Me.gpDate.Controls.Add(Me.btReportPrint)
        Me.gpDate.Controls.Add(Me.lbCustomer)
        Me.gpDate.Controls.Add(Me.txtCustName)
        Me.gpDate.Controls.Add(Me.btCustomer)
        Me.gpDate.Controls.Add(Me.LabelControl1)
        Me.gpDate.Controls.Add(Me.cbSch)
        Me.gpDate.Controls.Add(Me.sluBch)
        Me.gpDate.Controls.Add(Me.cbView)
        Me.gpDate.Controls.Add(Me.btSch)
        Me.gpDate.Controls.Add(Me.Label5)
        Me.gpDate.Controls.Add(Me.dpTo)
        Me.gpDate.Controls.Add(Me.Label2)
        Me.gpDate.Controls.Add(Me.Label3)
        Me.gpDate.Controls.Add(Me.dpFrom)
        Me.gpDate.Controls.Add(Me.cbSupplier)
        Me.gpDate.Controls.Add(Me.cbDateType)
        Me.gpDate.Location = New System.Drawing.Point(4, -1)
        Me.gpDate.Name = "gpDate"
        Me.gpDate.Size = New System.Drawing.Size(777, 164)
        Me.gpDate.TabIndex = 0
        Me.gpDate.TabStop = False
        '
        'cbFactory
        '
        Me.cbFactory.Location = New System.Drawing.Point(634, 53)
        Me.cbFactory.Name = "cbFactory"
        Me.cbFactory.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFactory.Size = New System.Drawing.Size(120, 20)
        Me.cbFactory.TabIndex = 33
        '
        'ckOnlyInThisTime
        '
        Me.ckOnlyInThisTime.Location = New System.Drawing.Point(137, 28)
        Me.ckOnlyInThisTime.Name = "ckOnlyInThisTime"
        Me.ckOnlyInThisTime.Properties.Caption = "Only in this time"
        Me.ckOnlyInThisTime.Size = New System.Drawing.Size(102, 19)
        Me.ckOnlyInThisTime.TabIndex = 29
        '
        'cbEODTo
        '
        Me.cbEODTo.Location = New System.Drawing.Point(506, 102)
        Me.cbEODTo.Name = "cbEODTo"
        Me.cbEODTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEODTo.Size = New System.Drawing.Size(174, 20)
        Me.cbEODTo.TabIndex = 28
        '
        'cbEODFrom
        '
        Me.cbEODFrom.Location = New System.Drawing.Point(506, 79)
        Me.cbEODFrom.Name = "cbEODFrom"
        Me.cbEODFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEODFrom.Size = New System.Drawing.Size(174, 20)
        Me.cbEODFrom.TabIndex = 27
        '
        'lbMnCat
        '
        Me.lbMnCat.AutoSize = True
        Me.lbMnCat.Location = New System.Drawing.Point(234, 108)
        Me.lbMnCat.Name = "lbMnCat"
        Me.lbMnCat.Size = New System.Drawing.Size(91, 13)
        Me.lbMnCat.TabIndex = 25
        Me.lbMnCat.Text = "Catering Category"
        '
        'cbMnCat
        '
        Me.cbMnCat.Location = New System.Drawing.Point(331, 105)
        Me.cbMnCat.Name = "cbMnCat"
        Me.cbMnCat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbMnCat.Size = New System.Drawing.Size(122, 20)
        Me.cbMnCat.TabIndex = 26
        '
        'lbSupplier
        '
        Me.lbSupplier.AutoSize = True
        Me.lbSupplier.Location = New System.Drawing.Point(280, 56)
        Me.lbSupplier.Name = "lbSupplier"
        Me.lbSupplier.Size = New System.Drawing.Size(45, 13)
        Me.lbSupplier.TabIndex = 8
        Me.lbSupplier.Text = "Supplier"
        '
        'lbStoCat
        '
        Me.lbStoCat.AutoSize = True
        Me.lbStoCat.Location = New System.Drawing.Point(245, 82)
        Me.lbStoCat.Name = "lbStoCat"
        Me.lbStoCat.Size = New System.Drawing.Size(80, 13)
        Me.lbStoCat.TabIndex = 10
        Me.lbStoCat.Text = "Stock Category"
        '
        'cbStoCat
        '
        Me.cbStoCat.Location = New System.Drawing.Point(331, 79)
        Me.cbStoCat.Name = "cbStoCat"
        Me.cbStoCat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbStoCat.Size = New System.Drawing.Size(122, 20)
        Me.cbStoCat.TabIndex = 11
        '
        'tmTo
        '
        Me.tmTo.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmTo.Location = New System.Drawing.Point(137, 79)
        Me.tmTo.Name = "tmTo"
        Me.tmTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tmTo.Properties.DisplayFormat.FormatString = "HH:mm"
        Me.tmTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.EditFormat.FormatString = "HH:mm"
        Me.tmTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmTo.Properties.Mask.EditMask = "HH:mm"
        Me.tmTo.Size = New System.Drawing.Size(86, 20)
        Me.tmTo.TabIndex = 7
        '
        'tmFrom
        '
        Me.tmFrom.EditValue = New Date(2015, 7, 23, 0, 0, 0, 0)
        Me.tmFrom.Location = New System.Drawing.Point(137, 53)
        Me.tmFrom.Name = "tmFrom"
        Me.tmFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tmFrom.Properties.DisplayFormat.FormatString = "HH:mm"
        Me.tmFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.EditFormat.FormatString = "HH:mm"
        Me.tmFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.tmFrom.Properties.Mask.EditMask = "HH:mm"
        Me.tmFrom.Size = New System.Drawing.Size(86, 20)
        Me.tmFrom.TabIndex = 4
        '
        'ckSchTime
        '
        Me.ckSchTime.Location = New System.Drawing.Point(137, 8)
        Me.ckSchTime.Name = "ckSchTime"
        Me.ckSchTime.Properties.Caption = "Search by Time"
        Me.ckSchTime.Size = New System.Drawing.Size(102, 19)
        Me.ckSchTime.TabIndex = 1
        '
        'lbCustomer
        '
        Me.lbCustomer.Location = New System.Drawing.Point(248, 30)
        Me.lbCustomer.Name = "lbCustomer"
        Me.lbCustomer.Size = New System.Drawing.Size(77, 13)
        Me.lbCustomer.TabIndex = 16
        Me.lbCustomer.Text = "Search by Cust."
        '
        'txtCustName
        '
        Me.txtCustName.Location = New System.Drawing.Point(331, 27)
        Me.txtCustName.Name = "txtCustName"
        Me.txtCustName.Properties.ReadOnly = True
        Me.txtCustName.Size = New System.Drawing.Size(122, 20)
        Me.txtCustName.TabIndex = 17
        '
        'btCustomer
        '
        Me.btCustomer.Location = New System.Drawing.Point(459, 26)
        Me.btCustomer.Name = "btCustomer"
        Me.btCustomer.Size = New System.Drawing.Size(75, 23)
        Me.btCustomer.TabIndex = 18
        Me.btCustomer.Text = "Customer"
        Me.btCustomer.UseVisualStyleBackColor = True
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(10, 135)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(33, 13)
        Me.LabelControl1.TabIndex = 19
        Me.LabelControl1.Text = "Search"
        '
        'cbSch
        '
        Me.cbSch.Location = New System.Drawing.Point(49, 132)
        Me.cbSch.Name = "cbSch"
        Me.cbSch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSch.Size = New System.Drawing.Size(174, 20)
        Me.cbSch.TabIndex = 20
        '
        'cbView
        '
        Me.cbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbView.FormattingEnabled = True
        Me.cbView.Items.AddRange(New Object() {"Non-Void", "Void", "All"})
        Me.cbView.Location = New System.Drawing.Point(49, 105)
        Me.cbView.Name = "cbView"
        Me.cbView.Size = New System.Drawing.Size(174, 21)
        Me.cbView.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "View"
        '
        'dpTo
        '
        Me.dpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTo.Location = New System.Drawing.Point(49, 79)
        Me.dpTo.Name = "dpTo"
        Me.dpTo.Size = New System.Drawing.Size(82, 20)
        Me.dpTo.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "To"
        '
        'dpFrom
        '
        Me.dpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFrom.Location = New System.Drawing.Point(50, 53)
        Me.dpFrom.Name = "dpFrom"
        Me.dpFrom.Size = New System.Drawing.Size(81, 20)
        Me.dpFrom.TabIndex = 3
        '
        'cbSupplier
        '
        Me.cbSupplier.Location = New System.Drawing.Point(331, 53)
        Me.cbSupplier.Name = "cbSupplier"
        Me.cbSupplier.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSupplier.Size = New System.Drawing.Size(122, 20)
        Me.cbSupplier.TabIndex = 9
        '
        'cbDateType
        '
        Me.cbDateType.Location = New System.Drawing.Point(19, 22)
        Me.cbDateType.Name = "cbDateType"
        Me.cbDateType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDateType.Size = New System.Drawing.Size(112, 20)
        Me.cbDateType.TabIndex = 0
        '
        'gcList
        '
        Me.gcList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gcList.Location = New System.Drawing.Point(4, 193)
        Me.gcList.MainView = Me.gvList
        Me.gcList.Name = "gcList"
        Me.gcList.Size = New System.Drawing.Size(777, 362)
        Me.gcList.TabIndex = 2
        Me.gcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvList})
        '
        'gvList
        '
        Me.gvList.GridControl = Me.gcList
        Me.gvList.Name = "gvList"
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ShowFooter = True
        '
        'frmSalesItemReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gpDate)
        Me.Controls.Add(Me.gcList)
        Me.Name = "frmSalesItemReport"
        Me.Text = "frmSalesItemMoving"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cbExport.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluBchView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpDate.ResumeLayout(False)
        Me.gpDate.PerformLayout()
        CType(Me.cbFactory.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckOnlyInThisTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEODTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEODFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbMnCat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbStoCat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSchTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSupplier.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDateType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbExport As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportDesign As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbExport As System.Windows.Forms.Label
    Friend WithEvents btReportManage As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents gpDate As System.Windows.Forms.GroupBox
    Friend WithEvents dpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents gcList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbView As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbSch As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtCustName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btCustomer As System.Windows.Forms.Button
    Friend WithEvents lbCustomer As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents lbType As System.Windows.Forms.Label
    Friend WithEvents tmTo As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents tmFrom As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents ckSchTime As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbStoCat As System.Windows.Forms.Label
    Friend WithEvents cbStoCat As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents lbSupplier As System.Windows.Forms.Label
    Friend WithEvents cbSupplier As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents cbDateType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbMnCat As System.Windows.Forms.Label
    Friend WithEvents cbMnCat As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents cbEODTo As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cbEODFrom As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ckOnlyInThisTime As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cbFactory As DevExpress.XtraEditors.LookUpEdit
End Class
