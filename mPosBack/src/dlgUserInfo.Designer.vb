<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUserInfo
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
        Me.lbName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbFullName = New System.Windows.Forms.Label()
        Me.txtFullName = New System.Windows.Forms.TextBox()
        Me.lbPw = New System.Windows.Forms.Label()
        Me.txtPw = New System.Windows.Forms.TextBox()
        Me.lbVerPw = New System.Windows.Forms.Label()
        Me.txtVerPw = New System.Windows.Forms.TextBox()
        Me.lbCard = New System.Windows.Forms.Label()
        Me.txtCard = New System.Windows.Forms.TextBox()
        Me.lbCommLevel = New System.Windows.Forms.Label()
        Me.updnCommLevel = New System.Windows.Forms.NumericUpDown()
        Me.lbPrinter = New System.Windows.Forms.Label()
        Me.cbPrinter = New System.Windows.Forms.ComboBox()
        Me.ckActive = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.updnCommLevel, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(186, 238)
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
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(12, 15)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(110, 13)
        Me.lbName.TabIndex = 1
        Me.lbName.Text = "User Name"
        '
        'txtName
        '
        Me.txtName.MaxLength = 50
        Me.txtName.Location = New System.Drawing.Point(130, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(200, 20)
        Me.txtName.TabIndex = 2
        '
        'lbFullName
        '
        Me.lbFullName.AutoSize = True
        Me.lbFullName.Location = New System.Drawing.Point(12, 43)
        Me.lbFullName.Name = "lbFullName"
        Me.lbFullName.Size = New System.Drawing.Size(110, 13)
        Me.lbFullName.TabIndex = 3
        Me.lbFullName.Text = "Full Name"
        '
        'txtFullName
        '
        Me.txtFullName.Location = New System.Drawing.Point(130, 40)
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.Size = New System.Drawing.Size(200, 20)
        Me.txtFullName.TabIndex = 4
        '
        'lbPw
        '
        Me.lbPw.AutoSize = True
        Me.lbPw.Location = New System.Drawing.Point(12, 71)
        Me.lbPw.Name = "lbPw"
        Me.lbPw.Size = New System.Drawing.Size(110, 13)
        Me.lbPw.TabIndex = 5
        Me.lbPw.Text = "Password"
        '
        'txtPw
        '
        Me.txtPw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPw.Location = New System.Drawing.Point(130, 68)
        Me.txtPw.Name = "txtPw"
        Me.txtPw.Size = New System.Drawing.Size(200, 20)
        Me.txtPw.TabIndex = 6
        '
        'lbVerPw
        '
        Me.lbVerPw.AutoSize = True
        Me.lbVerPw.Location = New System.Drawing.Point(12, 99)
        Me.lbVerPw.Name = "lbVerPw"
        Me.lbVerPw.Size = New System.Drawing.Size(110, 13)
        Me.lbVerPw.TabIndex = 7
        Me.lbVerPw.Text = "Verify Password"
        '
        'txtVerPw
        '
        Me.txtVerPw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtVerPw.Location = New System.Drawing.Point(130, 96)
        Me.txtVerPw.Name = "txtVerPw"
        Me.txtVerPw.Size = New System.Drawing.Size(200, 20)
        Me.txtVerPw.TabIndex = 8
        '
        'lbCard
        '
        Me.lbCard.AutoSize = True
        Me.lbCard.Location = New System.Drawing.Point(12, 127)
        Me.lbCard.Name = "lbCard"
        Me.lbCard.Size = New System.Drawing.Size(110, 13)
        Me.lbCard.TabIndex = 9
        Me.lbCard.Text = "Card"
        '
        'txtCard
        '
        Me.txtCard.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCard.Location = New System.Drawing.Point(130, 124)
        Me.txtCard.Name = "txtCard"
        Me.txtCard.Size = New System.Drawing.Size(200, 20)
        Me.txtCard.TabIndex = 10
        '
        'lbCommLevel
        '
        Me.lbCommLevel.AutoSize = True
        Me.lbCommLevel.Location = New System.Drawing.Point(12, 155)
        Me.lbCommLevel.Name = "lbCommLevel"
        Me.lbCommLevel.Size = New System.Drawing.Size(110, 13)
        Me.lbCommLevel.TabIndex = 11
        Me.lbCommLevel.Text = "Commission Level"
        '
        'updnCommLevel
        '
        Me.updnCommLevel.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.updnCommLevel.Location = New System.Drawing.Point(130, 152)
        Me.updnCommLevel.Name = "updnCommLevel"
        Me.updnCommLevel.Size = New System.Drawing.Size(200, 20)
        Me.updnCommLevel.TabIndex = 12
        '
        'lbPrinter
        '
        Me.lbPrinter.AutoSize = True
        Me.lbPrinter.Location = New System.Drawing.Point(12, 183)
        Me.lbPrinter.Name = "lbPrinter"
        Me.lbPrinter.Size = New System.Drawing.Size(110, 13)
        Me.lbPrinter.TabIndex = 13
        Me.lbPrinter.Text = "Printer"
        '
        'cbPrinter
        '
        Me.cbPrinter.FormattingEnabled = True
        Me.cbPrinter.Location = New System.Drawing.Point(130, 180)
        Me.cbPrinter.Name = "cbPrinter"
        Me.cbPrinter.Size = New System.Drawing.Size(200, 21)
        Me.cbPrinter.TabIndex = 14
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(130, 208)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(80, 17)
        Me.ckActive.TabIndex = 15
        Me.ckActive.Text = "Active"
        '
        'dlgUserInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(344, 278)
        Me.Controls.Add(Me.ckActive)
        Me.Controls.Add(Me.cbPrinter)
        Me.Controls.Add(Me.lbPrinter)
        Me.Controls.Add(Me.updnCommLevel)
        Me.Controls.Add(Me.lbCommLevel)
        Me.Controls.Add(Me.txtCard)
        Me.Controls.Add(Me.lbCard)
        Me.Controls.Add(Me.txtVerPw)
        Me.Controls.Add(Me.lbVerPw)
        Me.Controls.Add(Me.txtPw)
        Me.Controls.Add(Me.lbPw)
        Me.Controls.Add(Me.txtFullName)
        Me.Controls.Add(Me.lbFullName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "dlgUserInfo"
        Me.Text = "User Info"
        CType(Me.updnCommLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbFullName As System.Windows.Forms.Label
    Friend WithEvents txtFullName As System.Windows.Forms.TextBox
    Friend WithEvents lbPw As System.Windows.Forms.Label
    Friend WithEvents txtPw As System.Windows.Forms.TextBox
    Friend WithEvents lbVerPw As System.Windows.Forms.Label
    Friend WithEvents txtVerPw As System.Windows.Forms.TextBox
    Friend WithEvents lbCard As System.Windows.Forms.Label
    Friend WithEvents txtCard As System.Windows.Forms.TextBox
    Friend WithEvents lbCommLevel As System.Windows.Forms.Label
    Friend WithEvents updnCommLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbPrinter As System.Windows.Forms.Label
    Friend WithEvents cbPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
