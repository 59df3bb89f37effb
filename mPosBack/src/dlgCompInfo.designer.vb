<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCompInfo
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
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.pbLogoPOS = New System.Windows.Forms.PictureBox()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.txtFullAddr = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPicWidth = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btRegCode = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBchCode = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMerchantId = New System.Windows.Forms.TextBox()
        Me.txtCmpRegNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBranchId = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtActualComName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pbFooterImg = New System.Windows.Forms.PictureBox()
        Me.txtFtWidth = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btDelFtImg = New System.Windows.Forms.Button()
        Me.btAddFtImg = New System.Windows.Forms.Button()
        Me.txtSSTRegNo = New System.Windows.Forms.TextBox()
        Me.lbSSTRegNo = New System.Windows.Forms.Label()
        Me.txtEOrderMchtCode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSmsKeyCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbLogoPOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pbFooterImg, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(341, 545)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 21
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
        Me.Label1.Location = New System.Drawing.Point(20, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Company Name (Receipt)"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(151, 33)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(248, 20)
        Me.txtName.TabIndex = 3
        '
        'pbLogoPOS
        '
        Me.pbLogoPOS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbLogoPOS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLogoPOS.Location = New System.Drawing.Point(11, 19)
        Me.pbLogoPOS.Name = "pbLogoPOS"
        Me.pbLogoPOS.Size = New System.Drawing.Size(131, 137)
        Me.pbLogoPOS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLogoPOS.TabIndex = 21
        Me.pbLogoPOS.TabStop = False
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(148, 20)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 0
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(148, 49)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(75, 23)
        Me.btDel.TabIndex = 1
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'txtFullAddr
        '
        Me.txtFullAddr.Location = New System.Drawing.Point(151, 84)
        Me.txtFullAddr.MaxLength = 800
        Me.txtFullAddr.Multiline = True
        Me.txtFullAddr.Name = "txtFullAddr"
        Me.txtFullAddr.Size = New System.Drawing.Size(248, 126)
        Me.txtFullAddr.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Full Address"
        '
        'txtPicWidth
        '
        Me.txtPicWidth.Location = New System.Drawing.Point(148, 102)
        Me.txtPicWidth.Name = "txtPicWidth"
        Me.txtPicWidth.Size = New System.Drawing.Size(67, 20)
        Me.txtPicWidth.TabIndex = 3
        Me.txtPicWidth.Text = "200"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(145, 83)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Width"
        '
        'btRegCode
        '
        Me.btRegCode.Location = New System.Drawing.Point(12, 548)
        Me.btRegCode.Name = "btRegCode"
        Me.btRegCode.Size = New System.Drawing.Size(75, 23)
        Me.btRegCode.TabIndex = 20
        Me.btRegCode.Text = "Register"
        Me.btRegCode.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Branch Name"
        '
        'txtBchCode
        '
        Me.txtBchCode.Location = New System.Drawing.Point(151, 58)
        Me.txtBchCode.MaxLength = 100
        Me.txtBchCode.Name = "txtBchCode"
        Me.txtBchCode.Size = New System.Drawing.Size(248, 20)
        Me.txtBchCode.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pbLogoPOS)
        Me.GroupBox1.Controls.Add(Me.txtPicWidth)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.btDel)
        Me.GroupBox1.Controls.Add(Me.btAdd)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 377)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(235, 162)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Company Logo"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 271)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Merchant ID"
        '
        'txtMerchantId
        '
        Me.txtMerchantId.Location = New System.Drawing.Point(151, 268)
        Me.txtMerchantId.MaxLength = 20
        Me.txtMerchantId.Name = "txtMerchantId"
        Me.txtMerchantId.Size = New System.Drawing.Size(248, 20)
        Me.txtMerchantId.TabIndex = 13
        '
        'txtCmpRegNo
        '
        Me.txtCmpRegNo.Location = New System.Drawing.Point(151, 216)
        Me.txtCmpRegNo.MaxLength = 20
        Me.txtCmpRegNo.Name = "txtCmpRegNo"
        Me.txtCmpRegNo.Size = New System.Drawing.Size(248, 20)
        Me.txtCmpRegNo.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 219)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Registration No"
        '
        'txtBranchId
        '
        Me.txtBranchId.Location = New System.Drawing.Point(151, 294)
        Me.txtBranchId.MaxLength = 20
        Me.txtBranchId.Name = "txtBranchId"
        Me.txtBranchId.Size = New System.Drawing.Size(248, 20)
        Me.txtBranchId.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 297)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Branch ID"
        '
        'txtActualComName
        '
        Me.txtActualComName.Location = New System.Drawing.Point(151, 7)
        Me.txtActualComName.MaxLength = 100
        Me.txtActualComName.Name = "txtActualComName"
        Me.txtActualComName.Size = New System.Drawing.Size(248, 20)
        Me.txtActualComName.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Company Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pbFooterImg)
        Me.GroupBox2.Controls.Add(Me.txtFtWidth)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.btDelFtImg)
        Me.GroupBox2.Controls.Add(Me.btAddFtImg)
        Me.GroupBox2.Location = New System.Drawing.Point(252, 377)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 162)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Receipt Footer Image"
        '
        'pbFooterImg
        '
        Me.pbFooterImg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbFooterImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbFooterImg.Location = New System.Drawing.Point(9, 19)
        Me.pbFooterImg.Name = "pbFooterImg"
        Me.pbFooterImg.Size = New System.Drawing.Size(131, 137)
        Me.pbFooterImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbFooterImg.TabIndex = 21
        Me.pbFooterImg.TabStop = False
        '
        'txtFtWidth
        '
        Me.txtFtWidth.Location = New System.Drawing.Point(146, 102)
        Me.txtFtWidth.Name = "txtFtWidth"
        Me.txtFtWidth.Size = New System.Drawing.Size(67, 20)
        Me.txtFtWidth.TabIndex = 3
        Me.txtFtWidth.Text = "200"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(143, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Width"
        '
        'btDelFtImg
        '
        Me.btDelFtImg.Location = New System.Drawing.Point(146, 49)
        Me.btDelFtImg.Name = "btDelFtImg"
        Me.btDelFtImg.Size = New System.Drawing.Size(75, 23)
        Me.btDelFtImg.TabIndex = 1
        Me.btDelFtImg.Text = "Delete"
        Me.btDelFtImg.UseVisualStyleBackColor = True
        '
        'btAddFtImg
        '
        Me.btAddFtImg.Location = New System.Drawing.Point(146, 20)
        Me.btAddFtImg.Name = "btAddFtImg"
        Me.btAddFtImg.Size = New System.Drawing.Size(75, 23)
        Me.btAddFtImg.TabIndex = 0
        Me.btAddFtImg.Text = "Add"
        Me.btAddFtImg.UseVisualStyleBackColor = True
        '
        'txtSSTRegNo
        '
        Me.txtSSTRegNo.Location = New System.Drawing.Point(151, 242)
        Me.txtSSTRegNo.MaxLength = 20
        Me.txtSSTRegNo.Name = "txtSSTRegNo"
        Me.txtSSTRegNo.Size = New System.Drawing.Size(248, 20)
        Me.txtSSTRegNo.TabIndex = 11
        '
        'lbSSTRegNo
        '
        Me.lbSSTRegNo.AutoSize = True
        Me.lbSSTRegNo.Location = New System.Drawing.Point(20, 245)
        Me.lbSSTRegNo.Name = "lbSSTRegNo"
        Me.lbSSTRegNo.Size = New System.Drawing.Size(104, 13)
        Me.lbSSTRegNo.TabIndex = 10
        Me.lbSSTRegNo.Text = "SST Registration No"
        '
        'txtEOrderMchtCode
        '
        Me.txtEOrderMchtCode.Location = New System.Drawing.Point(151, 320)
        Me.txtEOrderMchtCode.MaxLength = 20
        Me.txtEOrderMchtCode.Name = "txtEOrderMchtCode"
        Me.txtEOrderMchtCode.Size = New System.Drawing.Size(248, 20)
        Me.txtEOrderMchtCode.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 323)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "E Order Marchant Code"
        '
        'txtSmsKeyCode
        '
        Me.txtSmsKeyCode.Location = New System.Drawing.Point(151, 346)
        Me.txtSmsKeyCode.MaxLength = 20
        Me.txtSmsKeyCode.Name = "txtSmsKeyCode"
        Me.txtSmsKeyCode.Size = New System.Drawing.Size(248, 20)
        Me.txtSmsKeyCode.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 349)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "SMS Key Code"
        '
        'dlgCompInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 581)
        Me.Controls.Add(Me.txtSmsKeyCode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtEOrderMchtCode)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtSSTRegNo)
        Me.Controls.Add(Me.lbSSTRegNo)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtActualComName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtBranchId)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtCmpRegNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btRegCode)
        Me.Controls.Add(Me.txtFullAddr)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtMerchantId)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtBchCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCompInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Company"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pbLogoPOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.pbFooterImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents pbLogoPOS As System.Windows.Forms.PictureBox
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents txtFullAddr As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPicWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btRegCode As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBchCode As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMerchantId As System.Windows.Forms.TextBox
    Friend WithEvents txtCmpRegNo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBranchId As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtActualComName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pbFooterImg As System.Windows.Forms.PictureBox
    Friend WithEvents txtFtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btDelFtImg As System.Windows.Forms.Button
    Friend WithEvents btAddFtImg As System.Windows.Forms.Button
    Friend WithEvents txtSSTRegNo As System.Windows.Forms.TextBox
    Friend WithEvents lbSSTRegNo As System.Windows.Forms.Label
    Friend WithEvents txtEOrderMchtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSmsKeyCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
