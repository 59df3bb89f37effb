<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPmtSchdInfo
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
        Me.ckActive = New System.Windows.Forms.CheckBox()
        Me.lbDate = New System.Windows.Forms.Label()
        Me.dpDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.dpDateTo = New System.Windows.Forms.DateTimePicker()
        Me.lbTime = New System.Windows.Forms.Label()
        Me.dpTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.dpTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.lbDay = New System.Windows.Forms.Label()
        Me.ckDow1 = New System.Windows.Forms.CheckBox()
        Me.ckDow2 = New System.Windows.Forms.CheckBox()
        Me.ckDow3 = New System.Windows.Forms.CheckBox()
        Me.ckDow4 = New System.Windows.Forms.CheckBox()
        Me.ckDow5 = New System.Windows.Forms.CheckBox()
        Me.ckDow6 = New System.Windows.Forms.CheckBox()
        Me.ckDow7 = New System.Windows.Forms.CheckBox()
        Me.lbPmtRef = New System.Windows.Forms.Label()
        Me.cbPmtRef = New System.Windows.Forms.ComboBox()
        Me.ckIsMbrPmt = New System.Windows.Forms.CheckBox()
        Me.lbGender = New System.Windows.Forms.Label()
        Me.cbGender = New System.Windows.Forms.ComboBox()
        Me.lbBirthday = New System.Windows.Forms.Label()
        Me.dpBirthFrom = New System.Windows.Forms.DateTimePicker()
        Me.dpBirthTo = New System.Windows.Forms.DateTimePicker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btEdit = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(426, 445)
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
        Me.lbName.Size = New System.Drawing.Size(40, 13)
        Me.lbName.TabIndex = 1
        Me.lbName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.MaxLength = 50
        Me.txtName.Location = New System.Drawing.Point(100, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 20)
        Me.txtName.TabIndex = 2
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(420, 14)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(60, 17)
        Me.ckActive.TabIndex = 3
        Me.ckActive.Text = "Active"
        '
        'lbDate
        '
        Me.lbDate.AutoSize = True
        Me.lbDate.Location = New System.Drawing.Point(12, 43)
        Me.lbDate.Name = "lbDate"
        Me.lbDate.Size = New System.Drawing.Size(40, 13)
        Me.lbDate.TabIndex = 4
        Me.lbDate.Text = "Date"
        '
        'dpDateFrom
        '
        Me.dpDateFrom.CustomFormat = "dd/MM/yyyy"
        Me.dpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpDateFrom.Location = New System.Drawing.Point(100, 40)
        Me.dpDateFrom.Name = "dpDateFrom"
        Me.dpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.dpDateFrom.TabIndex = 5
        '
        'dpDateTo
        '
        Me.dpDateTo.CustomFormat = "dd/MM/yyyy"
        Me.dpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpDateTo.Location = New System.Drawing.Point(220, 40)
        Me.dpDateTo.Name = "dpDateTo"
        Me.dpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.dpDateTo.TabIndex = 6
        '
        'lbTime
        '
        Me.lbTime.AutoSize = True
        Me.lbTime.Location = New System.Drawing.Point(12, 71)
        Me.lbTime.Name = "lbTime"
        Me.lbTime.Size = New System.Drawing.Size(40, 13)
        Me.lbTime.TabIndex = 7
        Me.lbTime.Text = "Time"
        '
        'dpTimeFrom
        '
        Me.dpTimeFrom.CustomFormat = "HH:mm"
        Me.dpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTimeFrom.ShowUpDown = True
        Me.dpTimeFrom.Location = New System.Drawing.Point(100, 68)
        Me.dpTimeFrom.Name = "dpTimeFrom"
        Me.dpTimeFrom.Size = New System.Drawing.Size(110, 20)
        Me.dpTimeFrom.TabIndex = 8
        '
        'dpTimeTo
        '
        Me.dpTimeTo.CustomFormat = "HH:mm"
        Me.dpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpTimeTo.ShowUpDown = True
        Me.dpTimeTo.Location = New System.Drawing.Point(220, 68)
        Me.dpTimeTo.Name = "dpTimeTo"
        Me.dpTimeTo.Size = New System.Drawing.Size(110, 20)
        Me.dpTimeTo.TabIndex = 9
        '
        'lbDay
        '
        Me.lbDay.AutoSize = True
        Me.lbDay.Location = New System.Drawing.Point(12, 99)
        Me.lbDay.Name = "lbDay"
        Me.lbDay.Size = New System.Drawing.Size(40, 13)
        Me.lbDay.TabIndex = 10
        Me.lbDay.Text = "Day"
        '
        'ckDow1
        '
        Me.ckDow1.AutoSize = True
        Me.ckDow1.Location = New System.Drawing.Point(100, 97)
        Me.ckDow1.Name = "ckDow1"
        Me.ckDow1.Size = New System.Drawing.Size(50, 17)
        Me.ckDow1.TabIndex = 11
        Me.ckDow1.Text = "Mon"
        '
        'ckDow2
        '
        Me.ckDow2.AutoSize = True
        Me.ckDow2.Location = New System.Drawing.Point(155, 97)
        Me.ckDow2.Name = "ckDow2"
        Me.ckDow2.Size = New System.Drawing.Size(50, 17)
        Me.ckDow2.TabIndex = 12
        Me.ckDow2.Text = "Tue"
        '
        'ckDow3
        '
        Me.ckDow3.AutoSize = True
        Me.ckDow3.Location = New System.Drawing.Point(210, 97)
        Me.ckDow3.Name = "ckDow3"
        Me.ckDow3.Size = New System.Drawing.Size(50, 17)
        Me.ckDow3.TabIndex = 13
        Me.ckDow3.Text = "Wed"
        '
        'ckDow4
        '
        Me.ckDow4.AutoSize = True
        Me.ckDow4.Location = New System.Drawing.Point(265, 97)
        Me.ckDow4.Name = "ckDow4"
        Me.ckDow4.Size = New System.Drawing.Size(50, 17)
        Me.ckDow4.TabIndex = 14
        Me.ckDow4.Text = "Thu"
        '
        'ckDow5
        '
        Me.ckDow5.AutoSize = True
        Me.ckDow5.Location = New System.Drawing.Point(320, 97)
        Me.ckDow5.Name = "ckDow5"
        Me.ckDow5.Size = New System.Drawing.Size(50, 17)
        Me.ckDow5.TabIndex = 15
        Me.ckDow5.Text = "Fri"
        '
        'ckDow6
        '
        Me.ckDow6.AutoSize = True
        Me.ckDow6.Location = New System.Drawing.Point(375, 97)
        Me.ckDow6.Name = "ckDow6"
        Me.ckDow6.Size = New System.Drawing.Size(50, 17)
        Me.ckDow6.TabIndex = 16
        Me.ckDow6.Text = "Sat"
        '
        'ckDow7
        '
        Me.ckDow7.AutoSize = True
        Me.ckDow7.Location = New System.Drawing.Point(430, 97)
        Me.ckDow7.Name = "ckDow7"
        Me.ckDow7.Size = New System.Drawing.Size(50, 17)
        Me.ckDow7.TabIndex = 17
        Me.ckDow7.Text = "Sun"
        '
        'lbPmtRef
        '
        Me.lbPmtRef.AutoSize = True
        Me.lbPmtRef.Location = New System.Drawing.Point(12, 127)
        Me.lbPmtRef.Name = "lbPmtRef"
        Me.lbPmtRef.Size = New System.Drawing.Size(60, 13)
        Me.lbPmtRef.TabIndex = 18
        Me.lbPmtRef.Text = "Promotion"
        '
        'cbPmtRef
        '
        Me.cbPmtRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPmtRef.FormattingEnabled = True
        Me.cbPmtRef.Location = New System.Drawing.Point(100, 124)
        Me.cbPmtRef.Name = "cbPmtRef"
        Me.cbPmtRef.Size = New System.Drawing.Size(300, 21)
        Me.cbPmtRef.TabIndex = 19
        '
        'ckIsMbrPmt
        '
        Me.ckIsMbrPmt.AutoSize = True
        Me.ckIsMbrPmt.Location = New System.Drawing.Point(100, 153)
        Me.ckIsMbrPmt.Name = "ckIsMbrPmt"
        Me.ckIsMbrPmt.Size = New System.Drawing.Size(150, 17)
        Me.ckIsMbrPmt.TabIndex = 20
        Me.ckIsMbrPmt.Text = "Member Promotion"
        '
        'lbGender
        '
        Me.lbGender.AutoSize = True
        Me.lbGender.Location = New System.Drawing.Point(12, 181)
        Me.lbGender.Name = "lbGender"
        Me.lbGender.Size = New System.Drawing.Size(40, 13)
        Me.lbGender.TabIndex = 21
        Me.lbGender.Text = "Gender"
        '
        'cbGender
        '
        Me.cbGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGender.FormattingEnabled = True
        Me.cbGender.Location = New System.Drawing.Point(100, 178)
        Me.cbGender.Name = "cbGender"
        Me.cbGender.Size = New System.Drawing.Size(110, 21)
        Me.cbGender.TabIndex = 22
        '
        'lbBirthday
        '
        Me.lbBirthday.AutoSize = True
        Me.lbBirthday.Location = New System.Drawing.Point(12, 209)
        Me.lbBirthday.Name = "lbBirthday"
        Me.lbBirthday.Size = New System.Drawing.Size(50, 13)
        Me.lbBirthday.TabIndex = 23
        Me.lbBirthday.Text = "Birthday"
        '
        'dpBirthFrom
        '
        Me.dpBirthFrom.CustomFormat = "dd/MM/yyyy"
        Me.dpBirthFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpBirthFrom.ShowCheckBox = True
        Me.dpBirthFrom.Location = New System.Drawing.Point(100, 206)
        Me.dpBirthFrom.Name = "dpBirthFrom"
        Me.dpBirthFrom.Size = New System.Drawing.Size(110, 20)
        Me.dpBirthFrom.TabIndex = 24
        '
        'dpBirthTo
        '
        Me.dpBirthTo.CustomFormat = "dd/MM/yyyy"
        Me.dpBirthTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpBirthTo.ShowCheckBox = True
        Me.dpBirthTo.Location = New System.Drawing.Point(220, 206)
        Me.dpBirthTo.Name = "dpBirthTo"
        Me.dpBirthTo.Size = New System.Drawing.Size(110, 20)
        Me.dpBirthTo.TabIndex = 25
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(12, 240)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(560, 200)
        Me.dgLV.TabIndex = 26
        '
        'btAdd
        '
        Me.btAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btAdd.UseVisualStyleBackColor = True
        Me.btAdd.Location = New System.Drawing.Point(12, 448)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 27
        Me.btAdd.Text = "Add"
        '
        'btEdit
        '
        Me.btEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btEdit.UseVisualStyleBackColor = True
        Me.btEdit.Location = New System.Drawing.Point(93, 448)
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(75, 23)
        Me.btEdit.TabIndex = 28
        Me.btEdit.Text = "Edit"
        '
        'btDel
        '
        Me.btDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDel.UseVisualStyleBackColor = True
        Me.btDel.Location = New System.Drawing.Point(174, 448)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(75, 23)
        Me.btDel.TabIndex = 29
        Me.btDel.Text = "Delete"
        '
        'dlgPmtSchdInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(584, 486)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.btEdit)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.dpBirthTo)
        Me.Controls.Add(Me.dpBirthFrom)
        Me.Controls.Add(Me.lbBirthday)
        Me.Controls.Add(Me.cbGender)
        Me.Controls.Add(Me.lbGender)
        Me.Controls.Add(Me.ckIsMbrPmt)
        Me.Controls.Add(Me.cbPmtRef)
        Me.Controls.Add(Me.lbPmtRef)
        Me.Controls.Add(Me.ckDow7)
        Me.Controls.Add(Me.ckDow6)
        Me.Controls.Add(Me.ckDow5)
        Me.Controls.Add(Me.ckDow4)
        Me.Controls.Add(Me.ckDow3)
        Me.Controls.Add(Me.ckDow2)
        Me.Controls.Add(Me.ckDow1)
        Me.Controls.Add(Me.lbDay)
        Me.Controls.Add(Me.dpTimeTo)
        Me.Controls.Add(Me.dpTimeFrom)
        Me.Controls.Add(Me.lbTime)
        Me.Controls.Add(Me.dpDateTo)
        Me.Controls.Add(Me.dpDateFrom)
        Me.Controls.Add(Me.lbDate)
        Me.Controls.Add(Me.ckActive)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "dlgPmtSchdInfo"
        Me.Text = "Promotion"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents lbDate As System.Windows.Forms.Label
    Friend WithEvents dpDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbTime As System.Windows.Forms.Label
    Friend WithEvents dpTimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpTimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbDay As System.Windows.Forms.Label
    Friend WithEvents ckDow1 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow2 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow3 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow4 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow5 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow6 As System.Windows.Forms.CheckBox
    Friend WithEvents ckDow7 As System.Windows.Forms.CheckBox
    Friend WithEvents lbPmtRef As System.Windows.Forms.Label
    Friend WithEvents cbPmtRef As System.Windows.Forms.ComboBox
    Friend WithEvents ckIsMbrPmt As System.Windows.Forms.CheckBox
    Friend WithEvents lbGender As System.Windows.Forms.Label
    Friend WithEvents cbGender As System.Windows.Forms.ComboBox
    Friend WithEvents lbBirthday As System.Windows.Forms.Label
    Friend WithEvents dpBirthFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpBirthTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btEdit As System.Windows.Forms.Button
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
