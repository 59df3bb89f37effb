<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgGenCode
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
        Me.cbType = New System.Windows.Forms.ComboBox()
        Me.txtComp = New System.Windows.Forms.TextBox()
        Me.txtFullAddr = New System.Windows.Forms.TextBox()
        Me.txtTerminal = New System.Windows.Forms.TextBox()
        Me.txtAndroid = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ckTry = New System.Windows.Forms.CheckBox()
        Me.dpExpDate = New System.Windows.Forms.DateTimePicker()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbStartupType = New System.Windows.Forms.ComboBox()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 439)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Gen"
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
        'cbType
        '
        Me.cbType.FormattingEnabled = True
        Me.cbType.Location = New System.Drawing.Point(75, 198)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(256, 21)
        Me.cbType.TabIndex = 6
        '
        'txtComp
        '
        Me.txtComp.Location = New System.Drawing.Point(75, 34)
        Me.txtComp.Name = "txtComp"
        Me.txtComp.Size = New System.Drawing.Size(256, 20)
        Me.txtComp.TabIndex = 0
        '
        'txtFullAddr
        '
        Me.txtFullAddr.Location = New System.Drawing.Point(75, 60)
        Me.txtFullAddr.Multiline = True
        Me.txtFullAddr.Name = "txtFullAddr"
        Me.txtFullAddr.Size = New System.Drawing.Size(256, 84)
        Me.txtFullAddr.TabIndex = 1
        '
        'txtTerminal
        '
        Me.txtTerminal.Location = New System.Drawing.Point(156, 172)
        Me.txtTerminal.Name = "txtTerminal"
        Me.txtTerminal.Size = New System.Drawing.Size(40, 20)
        Me.txtTerminal.TabIndex = 3
        '
        'txtAndroid
        '
        Me.txtAndroid.Location = New System.Drawing.Point(288, 172)
        Me.txtAndroid.Name = "txtAndroid"
        Me.txtAndroid.Size = New System.Drawing.Size(43, 20)
        Me.txtAndroid.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(75, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Terminal"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(226, 175)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Android"
        '
        'ckTry
        '
        Me.ckTry.AutoSize = True
        Me.ckTry.Location = New System.Drawing.Point(78, 274)
        Me.ckTry.Name = "ckTry"
        Me.ckTry.Size = New System.Drawing.Size(41, 17)
        Me.ckTry.TabIndex = 9
        Me.ckTry.Text = "Try"
        Me.ckTry.UseVisualStyleBackColor = True
        '
        'dpExpDate
        '
        Me.dpExpDate.Location = New System.Drawing.Point(176, 269)
        Me.dpExpDate.Name = "dpExpDate"
        Me.dpExpDate.Size = New System.Drawing.Size(155, 20)
        Me.dpExpDate.TabIndex = 10
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(78, 337)
        Me.txtCode.Multiline = True
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(256, 84)
        Me.txtCode.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(75, 237)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Startup Type"
        '
        'cbStartupType
        '
        Me.cbStartupType.FormattingEnabled = True
        Me.cbStartupType.Location = New System.Drawing.Point(149, 234)
        Me.cbStartupType.Name = "cbStartupType"
        Me.cbStartupType.Size = New System.Drawing.Size(182, 21)
        Me.cbStartupType.TabIndex = 8
        '
        'dlgGenCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 480)
        Me.Controls.Add(Me.cbStartupType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dpExpDate)
        Me.Controls.Add(Me.ckTry)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.txtFullAddr)
        Me.Controls.Add(Me.txtAndroid)
        Me.Controls.Add(Me.txtTerminal)
        Me.Controls.Add(Me.txtComp)
        Me.Controls.Add(Me.cbType)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgGenCode"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgGenCode"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents txtComp As System.Windows.Forms.TextBox
    Friend WithEvents txtFullAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtTerminal As System.Windows.Forms.TextBox
    Friend WithEvents txtAndroid As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ckTry As System.Windows.Forms.CheckBox
    Friend WithEvents dpExpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbStartupType As System.Windows.Forms.ComboBox

End Class
