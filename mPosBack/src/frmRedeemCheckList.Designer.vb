<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRedeemCheckList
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
        Me.lbFrom = New System.Windows.Forms.Label()
        Me.dpFrom = New System.Windows.Forms.DateTimePicker()
        Me.lbTo = New System.Windows.Forms.Label()
        Me.dpTo = New System.Windows.Forms.DateTimePicker()
        Me.lbSch = New System.Windows.Forms.Label()
        Me.cbSch = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btSch = New System.Windows.Forms.Button()
        Me.lbExport = New System.Windows.Forms.Label()
        Me.cbExport = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btExport = New System.Windows.Forms.Button()
        Me.btReportPrint = New System.Windows.Forms.Button()
        Me.btReportDesign = New System.Windows.Forms.Button()
        Me.btReportManage = New System.Windows.Forms.Button()
        Me.gcList = New DevExpress.XtraGrid.GridControl()
        Me.gvList = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.cbSch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbFrom
        '
        Me.lbFrom.AutoSize = True
        Me.lbFrom.Location = New System.Drawing.Point(12, 15)
        Me.lbFrom.Name = "lbFrom"
        Me.lbFrom.Size = New System.Drawing.Size(30, 13)
        Me.lbFrom.TabIndex = 0
        Me.lbFrom.Text = "From"
        '
        'dpFrom
        '
        Me.dpFrom.CustomFormat = "dd/MM/yyyy"
        Me.dpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFrom.Location = New System.Drawing.Point(50, 12)
        Me.dpFrom.Name = "dpFrom"
        Me.dpFrom.Size = New System.Drawing.Size(100, 20)
        Me.dpFrom.TabIndex = 1
        '
        'lbTo
        '
        Me.lbTo.AutoSize = True
        Me.lbTo.Location = New System.Drawing.Point(160, 15)
        Me.lbTo.Name = "lbTo"
        Me.lbTo.Size = New System.Drawing.Size(20, 13)
        Me.lbTo.TabIndex = 2
        Me.lbTo.Text = "To"
        '
        'dpTo
        '
        Me.dpTo.CustomFormat = "dd/MM/yyyy"
        Me.dpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTo.Location = New System.Drawing.Point(185, 12)
        Me.dpTo.Name = "dpTo"
        Me.dpTo.Size = New System.Drawing.Size(100, 20)
        Me.dpTo.TabIndex = 3
        '
        'lbSch
        '
        Me.lbSch.AutoSize = True
        Me.lbSch.Location = New System.Drawing.Point(300, 15)
        Me.lbSch.Name = "lbSch"
        Me.lbSch.Size = New System.Drawing.Size(40, 13)
        Me.lbSch.TabIndex = 4
        Me.lbSch.Text = "Search"
        '
        'cbSch
        '
        Me.cbSch.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSch.Location = New System.Drawing.Point(345, 12)
        Me.cbSch.Name = "cbSch"
        Me.cbSch.Size = New System.Drawing.Size(190, 20)
        Me.cbSch.TabIndex = 5
        '
        'btSch
        '
        Me.btSch.UseVisualStyleBackColor = True
        Me.btSch.Location = New System.Drawing.Point(545, 10)
        Me.btSch.Name = "btSch"
        Me.btSch.Size = New System.Drawing.Size(75, 23)
        Me.btSch.TabIndex = 6
        Me.btSch.Text = "Search"
        '
        'lbExport
        '
        Me.lbExport.AutoSize = True
        Me.lbExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbExport.Location = New System.Drawing.Point(660, 15)
        Me.lbExport.Name = "lbExport"
        Me.lbExport.Size = New System.Drawing.Size(40, 13)
        Me.lbExport.TabIndex = 7
        Me.lbExport.Text = "Export"
        '
        'cbExport
        '
        Me.cbExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbExport.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbExport.Location = New System.Drawing.Point(705, 12)
        Me.cbExport.Name = "cbExport"
        Me.cbExport.Size = New System.Drawing.Size(100, 20)
        Me.cbExport.TabIndex = 8
        '
        'btExport
        '
        Me.btExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExport.UseVisualStyleBackColor = True
        Me.btExport.Location = New System.Drawing.Point(815, 10)
        Me.btExport.Name = "btExport"
        Me.btExport.Size = New System.Drawing.Size(75, 23)
        Me.btExport.TabIndex = 9
        Me.btExport.Text = "Export"
        '
        'btReportPrint
        '
        Me.btReportPrint.UseVisualStyleBackColor = True
        Me.btReportPrint.Location = New System.Drawing.Point(545, 40)
        Me.btReportPrint.Name = "btReportPrint"
        Me.btReportPrint.Size = New System.Drawing.Size(75, 23)
        Me.btReportPrint.TabIndex = 10
        Me.btReportPrint.Text = "Print"
        '
        'btReportDesign
        '
        Me.btReportDesign.UseVisualStyleBackColor = True
        Me.btReportDesign.Location = New System.Drawing.Point(626, 40)
        Me.btReportDesign.Name = "btReportDesign"
        Me.btReportDesign.Size = New System.Drawing.Size(75, 23)
        Me.btReportDesign.TabIndex = 11
        Me.btReportDesign.Text = "Design"
        '
        'btReportManage
        '
        Me.btReportManage.UseVisualStyleBackColor = True
        Me.btReportManage.Location = New System.Drawing.Point(707, 40)
        Me.btReportManage.Name = "btReportManage"
        Me.btReportManage.Size = New System.Drawing.Size(75, 23)
        Me.btReportManage.TabIndex = 12
        Me.btReportManage.Text = "Manage"
        '
        'gcList
        '
        Me.gcList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gcList.MainView = Me.gvList
        Me.gcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvList})
        Me.gcList.Location = New System.Drawing.Point(12, 70)
        Me.gcList.Name = "gcList"
        Me.gcList.Size = New System.Drawing.Size(880, 400)
        Me.gcList.TabIndex = 13
        '
        'gvList
        '
        Me.gvList.GridControl = Me.gcList
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ShowFooter = True
        Me.gvList.Name = "gvList"
        '
        'frmRedeemCheckList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(904, 482)
        Me.Controls.Add(Me.gcList)
        Me.Controls.Add(Me.btReportManage)
        Me.Controls.Add(Me.btReportDesign)
        Me.Controls.Add(Me.btReportPrint)
        Me.Controls.Add(Me.btExport)
        Me.Controls.Add(Me.cbExport)
        Me.Controls.Add(Me.lbExport)
        Me.Controls.Add(Me.btSch)
        Me.Controls.Add(Me.cbSch)
        Me.Controls.Add(Me.lbSch)
        Me.Controls.Add(Me.dpTo)
        Me.Controls.Add(Me.lbTo)
        Me.Controls.Add(Me.dpFrom)
        Me.Controls.Add(Me.lbFrom)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Name = "frmRedeemCheckList"
        Me.Text = "Redeem Check List"
        CType(Me.cbSch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbExport.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbFrom As System.Windows.Forms.Label
    Friend WithEvents dpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbTo As System.Windows.Forms.Label
    Friend WithEvents dpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbSch As System.Windows.Forms.Label
    Friend WithEvents cbSch As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents lbExport As System.Windows.Forms.Label
    Friend WithEvents cbExport As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btExport As System.Windows.Forms.Button
    Friend WithEvents btReportPrint As System.Windows.Forms.Button
    Friend WithEvents btReportDesign As System.Windows.Forms.Button
    Friend WithEvents btReportManage As System.Windows.Forms.Button
    Friend WithEvents gcList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView

End Class
