<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMbPutRdmItem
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.txtDesp = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPoint = New System.Windows.Forms.TextBox()
        Me.txtItemValue = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ckDow1 = New System.Windows.Forms.CheckBox()
        Me.ckDow2 = New System.Windows.Forms.CheckBox()
        Me.ckDow3 = New System.Windows.Forms.CheckBox()
        Me.ckDow4 = New System.Windows.Forms.CheckBox()
        Me.ckDow5 = New System.Windows.Forms.CheckBox()
        Me.ckDow6 = New System.Windows.Forms.CheckBox()
        Me.ckDow7 = New System.Windows.Forms.CheckBox()
        Me.dpFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dpTo = New System.Windows.Forms.DateTimePicker()
        Me.gpDate = New System.Windows.Forms.GroupBox()
        Me.btDayOptional = New System.Windows.Forms.Button()
        Me.gpEvent = New System.Windows.Forms.GroupBox()
        Me.dpDate = New System.Windows.Forms.DateTimePicker()
        Me.cbRdmType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btImg = New System.Windows.Forms.Button()
        Me.picImg = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMaxQty = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpDate.SuspendLayout()
        Me.gpEvent.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picImg, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(398, 379)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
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
        Me.Label1.Location = New System.Drawing.Point(51, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name"
        '
        'txtItemName
        '
        Me.txtItemName.Location = New System.Drawing.Point(92, 15)
        Me.txtItemName.MaxLength = 100
        Me.txtItemName.Multiline = True
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(198, 51)
        Me.txtItemName.TabIndex = 2
        '
        'txtDesp
        '
        Me.txtDesp.Location = New System.Drawing.Point(92, 76)
        Me.txtDesp.MaxLength = 400
        Me.txtDesp.Multiline = True
        Me.txtDesp.Name = "txtDesp"
        Me.txtDesp.Size = New System.Drawing.Size(198, 51)
        Me.txtDesp.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Description"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Redeem Point"
        '
        'txtPoint
        '
        Me.txtPoint.Location = New System.Drawing.Point(92, 136)
        Me.txtPoint.MaxLength = 12
        Me.txtPoint.Name = "txtPoint"
        Me.txtPoint.Size = New System.Drawing.Size(57, 20)
        Me.txtPoint.TabIndex = 3
        '
        'txtItemValue
        '
        Me.txtItemValue.Location = New System.Drawing.Point(227, 136)
        Me.txtItemValue.MaxLength = 12
        Me.txtItemValue.Name = "txtItemValue"
        Me.txtItemValue.Size = New System.Drawing.Size(64, 20)
        Me.txtItemValue.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(164, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Item Value"
        '
        'ckDow1
        '
        Me.ckDow1.AutoSize = True
        Me.ckDow1.Location = New System.Drawing.Point(15, 39)
        Me.ckDow1.Name = "ckDow1"
        Me.ckDow1.Size = New System.Drawing.Size(64, 17)
        Me.ckDow1.TabIndex = 4
        Me.ckDow1.Text = "Monday"
        Me.ckDow1.UseVisualStyleBackColor = True
        '
        'ckDow2
        '
        Me.ckDow2.AutoSize = True
        Me.ckDow2.Location = New System.Drawing.Point(15, 62)
        Me.ckDow2.Name = "ckDow2"
        Me.ckDow2.Size = New System.Drawing.Size(67, 17)
        Me.ckDow2.TabIndex = 5
        Me.ckDow2.Text = "Tuesday"
        Me.ckDow2.UseVisualStyleBackColor = True
        '
        'ckDow3
        '
        Me.ckDow3.AutoSize = True
        Me.ckDow3.Location = New System.Drawing.Point(15, 85)
        Me.ckDow3.Name = "ckDow3"
        Me.ckDow3.Size = New System.Drawing.Size(83, 17)
        Me.ckDow3.TabIndex = 6
        Me.ckDow3.Text = "Wendesday"
        Me.ckDow3.UseVisualStyleBackColor = True
        '
        'ckDow4
        '
        Me.ckDow4.AutoSize = True
        Me.ckDow4.Location = New System.Drawing.Point(15, 108)
        Me.ckDow4.Name = "ckDow4"
        Me.ckDow4.Size = New System.Drawing.Size(70, 17)
        Me.ckDow4.TabIndex = 7
        Me.ckDow4.Text = "Thursday"
        Me.ckDow4.UseVisualStyleBackColor = True
        '
        'ckDow5
        '
        Me.ckDow5.AutoSize = True
        Me.ckDow5.Location = New System.Drawing.Point(15, 131)
        Me.ckDow5.Name = "ckDow5"
        Me.ckDow5.Size = New System.Drawing.Size(54, 17)
        Me.ckDow5.TabIndex = 8
        Me.ckDow5.Text = "Friday"
        Me.ckDow5.UseVisualStyleBackColor = True
        '
        'ckDow6
        '
        Me.ckDow6.AutoSize = True
        Me.ckDow6.Location = New System.Drawing.Point(15, 154)
        Me.ckDow6.Name = "ckDow6"
        Me.ckDow6.Size = New System.Drawing.Size(68, 17)
        Me.ckDow6.TabIndex = 9
        Me.ckDow6.Text = "Saturday"
        Me.ckDow6.UseVisualStyleBackColor = True
        '
        'ckDow7
        '
        Me.ckDow7.AutoSize = True
        Me.ckDow7.Location = New System.Drawing.Point(15, 16)
        Me.ckDow7.Name = "ckDow7"
        Me.ckDow7.Size = New System.Drawing.Size(62, 17)
        Me.ckDow7.TabIndex = 10
        Me.ckDow7.Text = "Sunday"
        Me.ckDow7.UseVisualStyleBackColor = True
        '
        'dpFrom
        '
        Me.dpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpFrom.Location = New System.Drawing.Point(51, 20)
        Me.dpFrom.Name = "dpFrom"
        Me.dpFrom.ShowUpDown = True
        Me.dpFrom.Size = New System.Drawing.Size(88, 20)
        Me.dpFrom.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "From:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "To:"
        '
        'dpTo
        '
        Me.dpTo.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpTo.Location = New System.Drawing.Point(51, 46)
        Me.dpTo.Name = "dpTo"
        Me.dpTo.ShowUpDown = True
        Me.dpTo.Size = New System.Drawing.Size(88, 20)
        Me.dpTo.TabIndex = 11
        '
        'gpDate
        '
        Me.gpDate.Controls.Add(Me.btDayOptional)
        Me.gpDate.Controls.Add(Me.ckDow7)
        Me.gpDate.Controls.Add(Me.ckDow1)
        Me.gpDate.Controls.Add(Me.ckDow2)
        Me.gpDate.Controls.Add(Me.ckDow3)
        Me.gpDate.Controls.Add(Me.ckDow6)
        Me.gpDate.Controls.Add(Me.ckDow4)
        Me.gpDate.Controls.Add(Me.ckDow5)
        Me.gpDate.Location = New System.Drawing.Point(353, 143)
        Me.gpDate.Name = "gpDate"
        Me.gpDate.Size = New System.Drawing.Size(124, 217)
        Me.gpDate.TabIndex = 12
        Me.gpDate.TabStop = False
        '
        'btDayOptional
        '
        Me.btDayOptional.Location = New System.Drawing.Point(15, 188)
        Me.btDayOptional.Name = "btDayOptional"
        Me.btDayOptional.Size = New System.Drawing.Size(75, 23)
        Me.btDayOptional.TabIndex = 12
        Me.btDayOptional.Text = "Optional"
        Me.btDayOptional.UseVisualStyleBackColor = True
        '
        'gpEvent
        '
        Me.gpEvent.Controls.Add(Me.dpDate)
        Me.gpEvent.Location = New System.Drawing.Point(353, 135)
        Me.gpEvent.Name = "gpEvent"
        Me.gpEvent.Size = New System.Drawing.Size(124, 59)
        Me.gpEvent.TabIndex = 13
        Me.gpEvent.TabStop = False
        Me.gpEvent.Text = "Date"
        '
        'dpDate
        '
        Me.dpDate.Location = New System.Drawing.Point(10, 23)
        Me.dpDate.Name = "dpDate"
        Me.dpDate.Size = New System.Drawing.Size(106, 20)
        Me.dpDate.TabIndex = 15
        '
        'cbRdmType
        '
        Me.cbRdmType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRdmType.FormattingEnabled = True
        Me.cbRdmType.Location = New System.Drawing.Point(403, 15)
        Me.cbRdmType.Name = "cbRdmType"
        Me.cbRdmType.Size = New System.Drawing.Size(121, 21)
        Me.cbRdmType.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(320, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Redeem Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dpFrom)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.dpTo)
        Me.GroupBox3.Location = New System.Drawing.Point(353, 49)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(148, 78)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Time"
        '
        'btImg
        '
        Me.btImg.Location = New System.Drawing.Point(36, 194)
        Me.btImg.Name = "btImg"
        Me.btImg.Size = New System.Drawing.Size(75, 23)
        Me.btImg.TabIndex = 16
        Me.btImg.Text = "Image"
        Me.btImg.UseVisualStyleBackColor = True
        '
        'picImg
        '
        Me.picImg.Location = New System.Drawing.Point(116, 194)
        Me.picImg.Name = "picImg"
        Me.picImg.Size = New System.Drawing.Size(152, 134)
        Me.picImg.TabIndex = 17
        Me.picImg.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Max Qty/Day"
        '
        'txtMaxQty
        '
        Me.txtMaxQty.Location = New System.Drawing.Point(92, 159)
        Me.txtMaxQty.MaxLength = 12
        Me.txtMaxQty.Name = "txtMaxQty"
        Me.txtMaxQty.Size = New System.Drawing.Size(57, 20)
        Me.txtMaxQty.TabIndex = 3
        '
        'dlgMbPutRdmItem
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(556, 420)
        Me.Controls.Add(Me.picImg)
        Me.Controls.Add(Me.btImg)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cbRdmType)
        Me.Controls.Add(Me.txtItemValue)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.gpEvent)
        Me.Controls.Add(Me.gpDate)
        Me.Controls.Add(Me.txtMaxQty)
        Me.Controls.Add(Me.txtPoint)
        Me.Controls.Add(Me.txtDesp)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMbPutRdmItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Redeem"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpDate.ResumeLayout(False)
        Me.gpDate.PerformLayout()
        Me.gpEvent.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents txtDesp As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPoint As System.Windows.Forms.TextBox
    Friend WithEvents txtItemValue As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ckDow1 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow2 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow3 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow4 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow5 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow6 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow7 As System.Windows.Forms.CheckBox
    Friend WithEvents dpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents gpDate As System.Windows.Forms.GroupBox
    Friend WithEvents gpEvent As System.Windows.Forms.GroupBox
    Friend WithEvents dpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbRdmType As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btImg As System.Windows.Forms.Button
    Friend WithEvents picImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMaxQty As System.Windows.Forms.TextBox
    Friend WithEvents btDayOptional As System.Windows.Forms.Button

End Class
