<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAxisStoLenGen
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtDLCY = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.txtSPHPTo = New DevExpress.XtraEditors.TextEdit()
        Me.txtSPHPFrom = New DevExpress.XtraEditors.TextEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.cbType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl25 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.ComboBoxEdit1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtCYLPFrom = New DevExpress.XtraEditors.TextEdit()
        Me.txtCYLPTo = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.ComboBoxEdit2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.gcList = New DevExpress.XtraGrid.GridControl()
        Me.gvList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btGenerate = New System.Windows.Forms.Button()
        Me.cbSPHSign = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCYLSign = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.sluStoitm = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluStoitmView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pbProgress = New DevExpress.XtraEditors.ProgressBarControl()
        Me.btDelete = New System.Windows.Forms.Button()
        CType(Me.txtDLCY.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSPHPTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSPHPFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.cbType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCYLPFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCYLPTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSPHSign.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCYLSign.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluStoitm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluStoitmView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(705, 53)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 24
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(705, 82)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 25
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtDLCY
        '
        Me.txtDLCY.Location = New System.Drawing.Point(85, 141)
        Me.txtDLCY.Name = "txtDLCY"
        Me.txtDLCY.Properties.MaxLength = 40
        Me.txtDLCY.Size = New System.Drawing.Size(217, 20)
        Me.txtDLCY.TabIndex = 10
        Me.txtDLCY.Visible = False
        '
        'LabelControl17
        '
        Me.LabelControl17.Location = New System.Drawing.Point(340, 75)
        Me.LabelControl17.Name = "LabelControl17"
        Me.LabelControl17.Size = New System.Drawing.Size(46, 13)
        Me.LabelControl17.TabIndex = 11
        Me.LabelControl17.Text = "SPH. Sign"
        '
        'LabelControl19
        '
        Me.LabelControl19.Location = New System.Drawing.Point(508, 98)
        Me.LabelControl19.Name = "LabelControl19"
        Me.LabelControl19.Size = New System.Drawing.Size(10, 13)
        Me.LabelControl19.TabIndex = 15
        Me.LabelControl19.Text = "to"
        '
        'txtSPHPTo
        '
        Me.txtSPHPTo.Location = New System.Drawing.Point(526, 94)
        Me.txtSPHPTo.Name = "txtSPHPTo"
        Me.txtSPHPTo.Properties.MaxLength = 4
        Me.txtSPHPTo.Size = New System.Drawing.Size(51, 20)
        Me.txtSPHPTo.TabIndex = 16
        '
        'txtSPHPFrom
        '
        Me.txtSPHPFrom.Location = New System.Drawing.Point(450, 94)
        Me.txtSPHPFrom.Name = "txtSPHPFrom"
        Me.txtSPHPFrom.Properties.MaxLength = 4
        Me.txtSPHPFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtSPHPFrom.TabIndex = 14
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PanelControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PanelControl1.Appearance.BorderColor = System.Drawing.Color.Black
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseBorderColor = True
        Me.PanelControl1.Controls.Add(Me.lbTitle)
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(789, 38)
        Me.PanelControl1.TabIndex = 0
        '
        'lbTitle
        '
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(22, 7)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(332, 23)
        Me.lbTitle.TabIndex = 1
        Me.lbTitle.Text = "Stock Lens Generator"
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbType
        '
        Me.cbType.Location = New System.Drawing.Point(85, 70)
        Me.cbType.Name = "cbType"
        Me.cbType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType.Size = New System.Drawing.Size(217, 20)
        Me.cbType.TabIndex = 4
        Me.cbType.Visible = False
        '
        'LabelControl25
        '
        Me.LabelControl25.Location = New System.Drawing.Point(19, 73)
        Me.LabelControl25.Name = "LabelControl25"
        Me.LabelControl25.Size = New System.Drawing.Size(44, 13)
        Me.LabelControl25.TabIndex = 3
        Me.LabelControl25.Text = "Len Type"
        Me.LabelControl25.Visible = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(18, 96)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(52, 13)
        Me.LabelControl1.TabIndex = 5
        Me.LabelControl1.Text = "Type Code"
        Me.LabelControl1.Visible = False
        '
        'ComboBoxEdit1
        '
        Me.ComboBoxEdit1.Location = New System.Drawing.Point(85, 93)
        Me.ComboBoxEdit1.Name = "ComboBoxEdit1"
        Me.ComboBoxEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEdit1.Size = New System.Drawing.Size(217, 20)
        Me.ComboBoxEdit1.TabIndex = 6
        Me.ComboBoxEdit1.Visible = False
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(341, 99)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(83, 13)
        Me.LabelControl2.TabIndex = 13
        Me.LabelControl2.Text = "SPH. Power From"
        '
        'txtCYLPFrom
        '
        Me.txtCYLPFrom.Location = New System.Drawing.Point(450, 143)
        Me.txtCYLPFrom.Name = "txtCYLPFrom"
        Me.txtCYLPFrom.Properties.MaxLength = 3
        Me.txtCYLPFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtCYLPFrom.TabIndex = 20
        '
        'txtCYLPTo
        '
        Me.txtCYLPTo.Location = New System.Drawing.Point(526, 141)
        Me.txtCYLPTo.Name = "txtCYLPTo"
        Me.txtCYLPTo.Properties.MaxLength = 3
        Me.txtCYLPTo.Size = New System.Drawing.Size(51, 20)
        Me.txtCYLPTo.TabIndex = 22
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(508, 147)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(10, 13)
        Me.LabelControl3.TabIndex = 21
        Me.LabelControl3.Text = "to"
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(340, 124)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(45, 13)
        Me.LabelControl4.TabIndex = 17
        Me.LabelControl4.Text = "CYL. Sign"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(341, 148)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(82, 13)
        Me.LabelControl5.TabIndex = 19
        Me.LabelControl5.Text = "CYL. Power From"
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(18, 120)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(56, 13)
        Me.LabelControl6.TabIndex = 7
        Me.LabelControl6.Text = "Brand Code"
        Me.LabelControl6.Visible = False
        '
        'ComboBoxEdit2
        '
        Me.ComboBoxEdit2.Location = New System.Drawing.Point(85, 117)
        Me.ComboBoxEdit2.Name = "ComboBoxEdit2"
        Me.ComboBoxEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEdit2.Size = New System.Drawing.Size(217, 20)
        Me.ComboBoxEdit2.TabIndex = 8
        Me.ComboBoxEdit2.Visible = False
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(19, 145)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(53, 13)
        Me.LabelControl7.TabIndex = 9
        Me.LabelControl7.Text = "Description"
        Me.LabelControl7.Visible = False
        '
        'gcList
        '
        Me.gcList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gcList.Location = New System.Drawing.Point(16, 171)
        Me.gcList.MainView = Me.gvList
        Me.gcList.Name = "gcList"
        Me.gcList.Size = New System.Drawing.Size(756, 359)
        Me.gcList.TabIndex = 27
        Me.gcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvList})
        '
        'gvList
        '
        Me.gvList.GridControl = Me.gcList
        Me.gvList.Name = "gvList"
        Me.gvList.OptionsBehavior.Editable = False
        '
        'btGenerate
        '
        Me.btGenerate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btGenerate.Location = New System.Drawing.Point(583, 140)
        Me.btGenerate.Name = "btGenerate"
        Me.btGenerate.Size = New System.Drawing.Size(67, 23)
        Me.btGenerate.TabIndex = 23
        Me.btGenerate.Text = "Generate"
        '
        'cbSPHSign
        '
        Me.cbSPHSign.Location = New System.Drawing.Point(450, 70)
        Me.cbSPHSign.Name = "cbSPHSign"
        Me.cbSPHSign.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSPHSign.Size = New System.Drawing.Size(51, 20)
        Me.cbSPHSign.TabIndex = 12
        '
        'cbCYLSign
        '
        Me.cbCYLSign.Location = New System.Drawing.Point(450, 119)
        Me.cbCYLSign.Name = "cbCYLSign"
        Me.cbCYLSign.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCYLSign.Size = New System.Drawing.Size(51, 20)
        Me.cbCYLSign.TabIndex = 18
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(19, 47)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(22, 13)
        Me.LabelControl8.TabIndex = 1
        Me.LabelControl8.Text = "Item"
        '
        'sluStoitm
        '
        Me.sluStoitm.Location = New System.Drawing.Point(85, 44)
        Me.sluStoitm.Name = "sluStoitm"
        Me.sluStoitm.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluStoitm.Properties.View = Me.sluStoitmView
        Me.sluStoitm.Size = New System.Drawing.Size(492, 20)
        Me.sluStoitm.TabIndex = 2
        '
        'sluStoitmView
        '
        Me.sluStoitmView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluStoitmView.Name = "sluStoitmView"
        Me.sluStoitmView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluStoitmView.OptionsView.ShowGroupPanel = False
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(26, 541)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(746, 18)
        Me.pbProgress.TabIndex = 28
        '
        'btDelete
        '
        Me.btDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDelete.Location = New System.Drawing.Point(705, 140)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(67, 23)
        Me.btDelete.TabIndex = 26
        Me.btDelete.Text = "Delete"
        '
        'dlgAxisStoLenGen
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(787, 571)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.sluStoitm)
        Me.Controls.Add(Me.LabelControl8)
        Me.Controls.Add(Me.cbCYLSign)
        Me.Controls.Add(Me.cbSPHSign)
        Me.Controls.Add(Me.gcList)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.btGenerate)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.ComboBoxEdit2)
        Me.Controls.Add(Me.LabelControl7)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.ComboBoxEdit1)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.cbType)
        Me.Controls.Add(Me.LabelControl25)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.txtDLCY)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl17)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl19)
        Me.Controls.Add(Me.txtCYLPTo)
        Me.Controls.Add(Me.txtCYLPFrom)
        Me.Controls.Add(Me.txtSPHPTo)
        Me.Controls.Add(Me.txtSPHPFrom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAxisStoLenGen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgAxisStoLenGen"
        CType(Me.txtDLCY.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSPHPTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSPHPFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.cbType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCYLPFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCYLPTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSPHSign.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCYLSign.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluStoitm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluStoitmView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtDLCY As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtSPHPTo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSPHPFrom As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents cbType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl25 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ComboBoxEdit1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCYLPFrom As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCYLPTo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ComboBoxEdit2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gcList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btGenerate As System.Windows.Forms.Button
    Friend WithEvents cbSPHSign As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbCYLSign As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sluStoitm As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluStoitmView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents pbProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents btDelete As System.Windows.Forms.Button
End Class
