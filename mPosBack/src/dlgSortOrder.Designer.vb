<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSortOrder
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbLv1 = New System.Windows.Forms.ComboBox()
        Me.cbAc1 = New System.Windows.Forms.ComboBox()
        Me.cbLv2 = New System.Windows.Forms.ComboBox()
        Me.cbAc2 = New System.Windows.Forms.ComboBox()
        Me.cbLv3 = New System.Windows.Forms.ComboBox()
        Me.cbAc3 = New System.Windows.Forms.ComboBox()
        Me.cbLv4 = New System.Windows.Forms.ComboBox()
        Me.cbAc4 = New System.Windows.Forms.ComboBox()
        Me.cbLv5 = New System.Windows.Forms.ComboBox()
        Me.cbAc5 = New System.Windows.Forms.ComboBox()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(150, 164)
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Sort by"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Then by"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Then by"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Then by"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Then by"
        '
        'cbLv1
        '
        Me.cbLv1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLv1.FormattingEnabled = True
        Me.cbLv1.Location = New System.Drawing.Point(70, 12)
        Me.cbLv1.Name = "cbLv1"
        Me.cbLv1.Size = New System.Drawing.Size(130, 21)
        Me.cbLv1.TabIndex = 6
        '
        'cbAc1
        '
        Me.cbAc1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAc1.FormattingEnabled = True
        Me.cbAc1.Location = New System.Drawing.Point(206, 12)
        Me.cbAc1.Name = "cbAc1"
        Me.cbAc1.Size = New System.Drawing.Size(90, 21)
        Me.cbAc1.TabIndex = 7
        '
        'cbLv2
        '
        Me.cbLv2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLv2.FormattingEnabled = True
        Me.cbLv2.Location = New System.Drawing.Point(70, 41)
        Me.cbLv2.Name = "cbLv2"
        Me.cbLv2.Size = New System.Drawing.Size(130, 21)
        Me.cbLv2.TabIndex = 8
        '
        'cbAc2
        '
        Me.cbAc2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAc2.FormattingEnabled = True
        Me.cbAc2.Location = New System.Drawing.Point(206, 41)
        Me.cbAc2.Name = "cbAc2"
        Me.cbAc2.Size = New System.Drawing.Size(90, 21)
        Me.cbAc2.TabIndex = 9
        '
        'cbLv3
        '
        Me.cbLv3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLv3.FormattingEnabled = True
        Me.cbLv3.Location = New System.Drawing.Point(70, 70)
        Me.cbLv3.Name = "cbLv3"
        Me.cbLv3.Size = New System.Drawing.Size(130, 21)
        Me.cbLv3.TabIndex = 10
        '
        'cbAc3
        '
        Me.cbAc3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAc3.FormattingEnabled = True
        Me.cbAc3.Location = New System.Drawing.Point(206, 70)
        Me.cbAc3.Name = "cbAc3"
        Me.cbAc3.Size = New System.Drawing.Size(90, 21)
        Me.cbAc3.TabIndex = 11
        '
        'cbLv4
        '
        Me.cbLv4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLv4.FormattingEnabled = True
        Me.cbLv4.Location = New System.Drawing.Point(70, 99)
        Me.cbLv4.Name = "cbLv4"
        Me.cbLv4.Size = New System.Drawing.Size(130, 21)
        Me.cbLv4.TabIndex = 12
        '
        'cbAc4
        '
        Me.cbAc4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAc4.FormattingEnabled = True
        Me.cbAc4.Location = New System.Drawing.Point(206, 99)
        Me.cbAc4.Name = "cbAc4"
        Me.cbAc4.Size = New System.Drawing.Size(90, 21)
        Me.cbAc4.TabIndex = 13
        '
        'cbLv5
        '
        Me.cbLv5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLv5.FormattingEnabled = True
        Me.cbLv5.Location = New System.Drawing.Point(70, 128)
        Me.cbLv5.Name = "cbLv5"
        Me.cbLv5.Size = New System.Drawing.Size(130, 21)
        Me.cbLv5.TabIndex = 14
        '
        'cbAc5
        '
        Me.cbAc5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAc5.FormattingEnabled = True
        Me.cbAc5.Location = New System.Drawing.Point(206, 128)
        Me.cbAc5.Name = "cbAc5"
        Me.cbAc5.Size = New System.Drawing.Size(90, 21)
        Me.cbAc5.TabIndex = 15
        '
        'dlgSortOrder
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(308, 205)
        Me.Controls.Add(Me.cbAc5)
        Me.Controls.Add(Me.cbLv5)
        Me.Controls.Add(Me.cbAc4)
        Me.Controls.Add(Me.cbLv4)
        Me.Controls.Add(Me.cbAc3)
        Me.Controls.Add(Me.cbLv3)
        Me.Controls.Add(Me.cbAc2)
        Me.Controls.Add(Me.cbLv2)
        Me.Controls.Add(Me.cbAc1)
        Me.Controls.Add(Me.cbLv1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "dlgSortOrder"
        Me.Text = "Sort"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbLv1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAc1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbLv2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAc2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbLv3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAc3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbLv4 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAc4 As System.Windows.Forms.ComboBox
    Friend WithEvents cbLv5 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAc5 As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
