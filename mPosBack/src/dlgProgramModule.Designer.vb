<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgProgramModule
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
        Me.lbDB = New System.Windows.Forms.Label()
        Me.lbDBName = New System.Windows.Forms.Label()
        Me.lbStartUpType = New System.Windows.Forms.Label()
        Me.cbStartUpType = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(176, 80)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 90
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
        'lbDB
        '
        Me.lbDB.AutoSize = True
        Me.lbDB.Location = New System.Drawing.Point(12, 15)
        Me.lbDB.Name = "lbDB"
        Me.lbDB.Size = New System.Drawing.Size(60, 13)
        Me.lbDB.TabIndex = 1
        Me.lbDB.Text = "Database"
        '
        'lbDBName
        '
        Me.lbDBName.AutoSize = True
        Me.lbDBName.Location = New System.Drawing.Point(110, 15)
        Me.lbDBName.Name = "lbDBName"
        Me.lbDBName.Size = New System.Drawing.Size(200, 13)
        Me.lbDBName.TabIndex = 2
        Me.lbDBName.Text = ""
        '
        'lbStartUpType
        '
        Me.lbStartUpType.AutoSize = True
        Me.lbStartUpType.Location = New System.Drawing.Point(12, 44)
        Me.lbStartUpType.Name = "lbStartUpType"
        Me.lbStartUpType.Size = New System.Drawing.Size(80, 13)
        Me.lbStartUpType.TabIndex = 3
        Me.lbStartUpType.Text = "Program Type"
        '
        'cbStartUpType
        '
        Me.cbStartUpType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbStartUpType.FormattingEnabled = True
        Me.cbStartUpType.Location = New System.Drawing.Point(110, 41)
        Me.cbStartUpType.Name = "cbStartUpType"
        Me.cbStartUpType.Size = New System.Drawing.Size(210, 21)
        Me.cbStartUpType.TabIndex = 4
        '
        'dlgProgramModule
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(334, 121)
        Me.Controls.Add(Me.cbStartUpType)
        Me.Controls.Add(Me.lbStartUpType)
        Me.Controls.Add(Me.lbDBName)
        Me.Controls.Add(Me.lbDB)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "dlgProgramModule"
        Me.Text = "Program Module"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbDB As System.Windows.Forms.Label
    Friend WithEvents lbDBName As System.Windows.Forms.Label
    Friend WithEvents lbStartUpType As System.Windows.Forms.Label
    Friend WithEvents cbStartUpType As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
