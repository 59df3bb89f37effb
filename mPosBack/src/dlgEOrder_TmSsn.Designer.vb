<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEOrder_TmSsn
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
        Me.ckActive = New System.Windows.Forms.CheckBox()
        Me.ckDineIn = New System.Windows.Forms.CheckBox()
        Me.dpTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dpTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.ckTakeAway = New System.Windows.Forms.CheckBox()
        Me.ckDelivery = New System.Windows.Forms.CheckBox()
        Me.ckCanScanAndOrder = New System.Windows.Forms.CheckBox()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(146, 226)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 10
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
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(86, 18)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(56, 17)
        Me.ckActive.TabIndex = 0
        Me.ckActive.Text = "Active"
        Me.ckActive.UseVisualStyleBackColor = True
        '
        'ckDineIn
        '
        Me.ckDineIn.AutoSize = True
        Me.ckDineIn.Location = New System.Drawing.Point(86, 119)
        Me.ckDineIn.Name = "ckDineIn"
        Me.ckDineIn.Size = New System.Drawing.Size(82, 17)
        Me.ckDineIn.TabIndex = 7
        Me.ckDineIn.Text = "Can Dine In"
        Me.ckDineIn.UseVisualStyleBackColor = True
        '
        'dpTimeFrom
        '
        Me.dpTimeFrom.CustomFormat = "HH:mm"
        Me.dpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTimeFrom.Location = New System.Drawing.Point(86, 67)
        Me.dpTimeFrom.Name = "dpTimeFrom"
        Me.dpTimeFrom.ShowUpDown = True
        Me.dpTimeFrom.Size = New System.Drawing.Size(114, 20)
        Me.dpTimeFrom.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(60, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "To"
        '
        'dpTimeTo
        '
        Me.dpTimeTo.CustomFormat = "HH:mm"
        Me.dpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTimeTo.Location = New System.Drawing.Point(86, 93)
        Me.dpTimeTo.Name = "dpTimeTo"
        Me.dpTimeTo.ShowUpDown = True
        Me.dpTimeTo.Size = New System.Drawing.Size(114, 20)
        Me.dpTimeTo.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "From"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(45, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(86, 41)
        Me.txtName.MaxLength = 40
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(174, 20)
        Me.txtName.TabIndex = 2
        '
        'ckTakeAway
        '
        Me.ckTakeAway.AutoSize = True
        Me.ckTakeAway.Location = New System.Drawing.Point(86, 142)
        Me.ckTakeAway.Name = "ckTakeAway"
        Me.ckTakeAway.Size = New System.Drawing.Size(102, 17)
        Me.ckTakeAway.TabIndex = 8
        Me.ckTakeAway.Text = "Can Take Away"
        Me.ckTakeAway.UseVisualStyleBackColor = True
        '
        'ckDelivery
        '
        Me.ckDelivery.AutoSize = True
        Me.ckDelivery.Location = New System.Drawing.Point(86, 165)
        Me.ckDelivery.Name = "ckDelivery"
        Me.ckDelivery.Size = New System.Drawing.Size(86, 17)
        Me.ckDelivery.TabIndex = 9
        Me.ckDelivery.Text = "Can Delivery"
        Me.ckDelivery.UseVisualStyleBackColor = True
        '
        'ckCanScanAndOrder
        '
        Me.ckCanScanAndOrder.AutoSize = True
        Me.ckCanScanAndOrder.Location = New System.Drawing.Point(86, 188)
        Me.ckCanScanAndOrder.Name = "ckCanScanAndOrder"
        Me.ckCanScanAndOrder.Size = New System.Drawing.Size(124, 17)
        Me.ckCanScanAndOrder.TabIndex = 11
        Me.ckCanScanAndOrder.Text = "Can Scan And Order"
        Me.ckCanScanAndOrder.UseVisualStyleBackColor = True
        '
        'dlgEOrder_TmSsn
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(304, 267)
        Me.Controls.Add(Me.ckCanScanAndOrder)
        Me.Controls.Add(Me.ckDelivery)
        Me.Controls.Add(Me.ckTakeAway)
        Me.Controls.Add(Me.dpTimeFrom)
        Me.Controls.Add(Me.ckDineIn)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dpTimeTo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.ckActive)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEOrder_TmSsn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time Session"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents ckDineIn As System.Windows.Forms.CheckBox
    Friend WithEvents dpTimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dpTimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents ckTakeAway As System.Windows.Forms.CheckBox
    Friend WithEvents ckDelivery As System.Windows.Forms.CheckBox
    Friend WithEvents ckCanScanAndOrder As System.Windows.Forms.CheckBox

End Class
