<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPmtSchdSetup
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBuyCond = New DevExpress.XtraEditors.TextEdit()
        Me.cbBuyType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtPmtName = New DevExpress.XtraEditors.TextEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFreeCond = New DevExpress.XtraEditors.TextEdit()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbFreeType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txtBuyCond.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBuyType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPmtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFreeCond.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFreeType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(217, 136)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 8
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
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(31, 61)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Buy Condition"
        '
        'txtBuyCond
        '
        Me.txtBuyCond.Location = New System.Drawing.Point(122, 58)
        Me.txtBuyCond.Name = "txtBuyCond"
        Me.txtBuyCond.Size = New System.Drawing.Size(107, 20)
        Me.txtBuyCond.TabIndex = 3
        '
        'cbBuyType
        '
        Me.cbBuyType.Location = New System.Drawing.Point(235, 58)
        Me.cbBuyType.Name = "cbBuyType"
        Me.cbBuyType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBuyType.Size = New System.Drawing.Size(103, 20)
        Me.cbBuyType.TabIndex = 4
        '
        'txtPmtName
        '
        Me.txtPmtName.Location = New System.Drawing.Point(122, 32)
        Me.txtPmtName.Name = "txtPmtName"
        Me.txtPmtName.Size = New System.Drawing.Size(216, 20)
        Me.txtPmtName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Promotion Name"
        '
        'txtFreeCond
        '
        Me.txtFreeCond.Location = New System.Drawing.Point(122, 84)
        Me.txtFreeCond.Name = "txtFreeCond"
        Me.txtFreeCond.Size = New System.Drawing.Size(107, 20)
        Me.txtFreeCond.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Free Condition"
        '
        'cbFreeType
        '
        Me.cbFreeType.Location = New System.Drawing.Point(235, 84)
        Me.cbFreeType.Name = "cbFreeType"
        Me.cbFreeType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFreeType.Size = New System.Drawing.Size(103, 20)
        Me.cbFreeType.TabIndex = 7
        '
        'dlgPmtSchdSetup
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(375, 177)
        Me.Controls.Add(Me.txtFreeCond)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbFreeType)
        Me.Controls.Add(Me.txtPmtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtBuyCond)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cbBuyType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPmtSchdSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Promotion Setup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.txtBuyCond.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBuyType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPmtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFreeCond.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFreeType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtBuyCond As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbBuyType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtPmtName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFreeCond As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbFreeType As DevExpress.XtraEditors.ComboBoxEdit
End Class
