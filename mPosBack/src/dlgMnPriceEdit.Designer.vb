<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMnPriceEdit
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbDesp = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDespRcp = New System.Windows.Forms.TextBox()
        Me.txtDespKtn = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.ckTime = New System.Windows.Forms.CheckBox()
        Me.dpTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.dpTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.gpTime = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpTime.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(129, 227)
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
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Receipt Name"
        '
        'lbDesp
        '
        Me.lbDesp.AutoSize = True
        Me.lbDesp.Location = New System.Drawing.Point(31, 53)
        Me.lbDesp.Name = "lbDesp"
        Me.lbDesp.Size = New System.Drawing.Size(64, 13)
        Me.lbDesp.TabIndex = 2
        Me.lbDesp.Text = "Dept. Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(60, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'txtDespRcp
        '
        Me.txtDespRcp.Location = New System.Drawing.Point(101, 76)
        Me.txtDespRcp.MaxLength = 40
        Me.txtDespRcp.Name = "txtDespRcp"
        Me.txtDespRcp.Size = New System.Drawing.Size(154, 20)
        Me.txtDespRcp.TabIndex = 5
        '
        'txtDespKtn
        '
        Me.txtDespKtn.Location = New System.Drawing.Point(101, 50)
        Me.txtDespKtn.MaxLength = 40
        Me.txtDespKtn.Name = "txtDespKtn"
        Me.txtDespKtn.Size = New System.Drawing.Size(154, 20)
        Me.txtDespKtn.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(101, 24)
        Me.txtName.MaxLength = 40
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(154, 20)
        Me.txtName.TabIndex = 1
        '
        'ckTime
        '
        Me.ckTime.AutoSize = True
        Me.ckTime.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckTime.Location = New System.Drawing.Point(60, 116)
        Me.ckTime.Name = "ckTime"
        Me.ckTime.Size = New System.Drawing.Size(49, 17)
        Me.ckTime.TabIndex = 6
        Me.ckTime.Text = "Time"
        Me.ckTime.UseVisualStyleBackColor = True
        '
        'dpTimeFrom
        '
        Me.dpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpTimeFrom.Location = New System.Drawing.Point(53, 19)
        Me.dpTimeFrom.Name = "dpTimeFrom"
        Me.dpTimeFrom.ShowUpDown = True
        Me.dpTimeFrom.Size = New System.Drawing.Size(114, 20)
        Me.dpTimeFrom.TabIndex = 1
        '
        'dpTimeTo
        '
        Me.dpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpTimeTo.Location = New System.Drawing.Point(53, 45)
        Me.dpTimeTo.Name = "dpTimeTo"
        Me.dpTimeTo.ShowUpDown = True
        Me.dpTimeTo.Size = New System.Drawing.Size(114, 20)
        Me.dpTimeTo.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "From"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "To"
        '
        'gpTime
        '
        Me.gpTime.Controls.Add(Me.dpTimeFrom)
        Me.gpTime.Controls.Add(Me.Label4)
        Me.gpTime.Controls.Add(Me.dpTimeTo)
        Me.gpTime.Controls.Add(Me.Label3)
        Me.gpTime.Location = New System.Drawing.Point(63, 119)
        Me.gpTime.Name = "gpTime"
        Me.gpTime.Size = New System.Drawing.Size(192, 84)
        Me.gpTime.TabIndex = 7
        Me.gpTime.TabStop = False
        '
        'dlgMnPriceEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(287, 268)
        Me.Controls.Add(Me.ckTime)
        Me.Controls.Add(Me.gpTime)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbDesp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDespRcp)
        Me.Controls.Add(Me.txtDespKtn)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMnPriceEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Menu Price"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpTime.ResumeLayout(False)
        Me.gpTime.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbDesp As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDespRcp As System.Windows.Forms.TextBox
    Friend WithEvents txtDespKtn As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents ckTime As System.Windows.Forms.CheckBox
    Friend WithEvents dpTimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpTimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents gpTime As System.Windows.Forms.GroupBox

End Class
