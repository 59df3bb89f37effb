<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStoCommLvlInfo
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lbName = New System.Windows.Forms.Label
        Me.ckActive = New System.Windows.Forms.CheckBox
        Me.txtCommLvl1 = New System.Windows.Forms.TextBox
        Me.lbDesp = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCommLvl2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCommLvl3 = New System.Windows.Forms.TextBox
        Me.sluType = New DevExpress.XtraEditors.SearchLookUpEdit
        Me.sluTypeView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lblType = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.sluType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluTypeView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(217, 201)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(103, 39)
        Me.txtName.MaxLength = 40
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(255, 20)
        Me.txtName.TabIndex = 1
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(20, 42)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(35, 13)
        Me.lbName.TabIndex = 0
        Me.lbName.Text = "Name"
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(103, 169)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(56, 17)
        Me.ckActive.TabIndex = 10
        Me.ckActive.Text = "Active"
        Me.ckActive.UseVisualStyleBackColor = True
        '
        'txtCommLvl1
        '
        Me.txtCommLvl1.Location = New System.Drawing.Point(103, 65)
        Me.txtCommLvl1.MaxLength = 40
        Me.txtCommLvl1.Name = "txtCommLvl1"
        Me.txtCommLvl1.Size = New System.Drawing.Size(255, 20)
        Me.txtCommLvl1.TabIndex = 3
        '
        'lbDesp
        '
        Me.lbDesp.AutoSize = True
        Me.lbDesp.Location = New System.Drawing.Point(20, 68)
        Me.lbDesp.Name = "lbDesp"
        Me.lbDesp.Size = New System.Drawing.Size(77, 13)
        Me.lbDesp.TabIndex = 2
        Me.lbDesp.Text = "Comm. Level 1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Comm. Level 2"
        '
        'txtCommLvl2
        '
        Me.txtCommLvl2.Location = New System.Drawing.Point(103, 91)
        Me.txtCommLvl2.MaxLength = 40
        Me.txtCommLvl2.Name = "txtCommLvl2"
        Me.txtCommLvl2.Size = New System.Drawing.Size(255, 20)
        Me.txtCommLvl2.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Comm. Level 3"
        '
        'txtCommLvl3
        '
        Me.txtCommLvl3.Location = New System.Drawing.Point(103, 117)
        Me.txtCommLvl3.MaxLength = 40
        Me.txtCommLvl3.Name = "txtCommLvl3"
        Me.txtCommLvl3.Size = New System.Drawing.Size(255, 20)
        Me.txtCommLvl3.TabIndex = 7
        '
        'sluType
        '
        Me.sluType.Location = New System.Drawing.Point(103, 143)
        Me.sluType.Name = "sluType"
        Me.sluType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluType.Properties.ShowAddNewButton = True
        Me.sluType.Properties.View = Me.sluTypeView
        Me.sluType.Size = New System.Drawing.Size(255, 20)
        Me.sluType.TabIndex = 9
        '
        'sluTypeView
        '
        Me.sluTypeView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluTypeView.Name = "sluTypeView"
        Me.sluTypeView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluTypeView.OptionsView.ShowGroupPanel = False
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(20, 146)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(77, 13)
        Me.lblType.TabIndex = 8
        Me.lblType.Text = "Color Tag"
        '
        'dlgStoCommLvlInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(375, 242)
        Me.Controls.Add(Me.sluType)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCommLvl3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCommLvl2)
        Me.Controls.Add(Me.ckActive)
        Me.Controls.Add(Me.lbDesp)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.txtCommLvl1)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgStoCommLvlInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stock Commission Level"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.sluType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluTypeView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtCommLvl1 As System.Windows.Forms.TextBox
    Friend WithEvents lbDesp As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCommLvl2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCommLvl3 As System.Windows.Forms.TextBox
    Friend WithEvents sluType As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluTypeView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblType As System.Windows.Forms.Label

End Class
