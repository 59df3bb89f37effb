Partial Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'ckMustSendKitchen
        '
        Me.ckMustSendKitchen.Size = New System.Drawing.Size(270, 17)
        Me.ckMustSendKitchen.TabIndex = 4
        Me.ckMustSendKitchen.Text = "Always send to Dept when exit or press table button"
        Me.ckMustSendKitchen.UseVisualStyleBackColor = True
        '
        'ckPrintOutDeleteItemAfterSendAudit
        '
        Me.ckPrintOutDeleteItemAfterSendAudit.AutoSize = True
        Me.ckPrintOutDeleteItemAfterSendAudit.Location = New System.Drawing.Point(34, 95)
        Me.ckPrintOutDeleteItemAfterSendAudit.Name = "ckPrintOutDeleteItemAfterSendAudit"
        Me.ckPrintOutDeleteItemAfterSendAudit.Size = New System.Drawing.Size(283, 17)
        Me.ckPrintOutDeleteItemAfterSendAudit.TabIndex = 3
        Me.ckPrintOutDeleteItemAfterSendAudit.Text = "Dept. Print Out Delete Item After Send Audit for remark"
        Me.ckPrintOutDeleteItemAfterSendAudit.UseVisualStyleBackColor = True
        '
        'ckHideAtt
        '
        Me.ckHideAtt.AutoSize = True
        Me.ckHideAtt.Location = New System.Drawing.Point(34, 257)
        Me.ckHideAtt.Name = "ckHideAtt"
        Me.ckHideAtt.Size = New System.Drawing.Size(97, 17)
        Me.ckHideAtt.TabIndex = 13
        Me.ckHideAtt.Text = "Hide Attandant"
        Me.ckHideAtt.UseVisualStyleBackColor = True
        '
        'ckItemRowOneLine
        '
        Me.ckItemRowOneLine.AutoSize = True
        Me.ckItemRowOneLine.Location = New System.Drawing.Point(34, 280)
        Me.ckItemRowOneLine.Name = "ckItemRowOneLine"
        Me.ckItemRowOneLine.Size = New System.Drawing.Size(117, 17)
        Me.ckItemRowOneLine.TabIndex = 13
        Me.ckItemRowOneLine.Text = "Item Row One Line"
        Me.ckItemRowOneLine.UseVisualStyleBackColor = True
        '
        'ckItemRowNoLine
        '
        Me.ckItemRowNoLine.AutoSize = True
        Me.ckItemRowNoLine.Location = New System.Drawing.Point(34, 233)
        Me.ckItemRowNoLine.Name = "ckItemRowNoLine"
        Me.ckItemRowNoLine.Size = New System.Drawing.Size(111, 17)
        Me.ckItemRowNoLine.TabIndex = 13
        Me.ckItemRowNoLine.Text = "Item Row No Line"
        Me.ckItemRowNoLine.UseVisualStyleBackColor = True
        '
        'ckPrintTotalAmount
        '
        Me.ckPrintTotalAmount.AutoSize = True
        Me.ckPrintTotalAmount.Location = New System.Drawing.Point(34, 210)
        Me.ckPrintTotalAmount.Name = "ckPrintTotalAmount"
        Me.ckPrintTotalAmount.Size = New System.Drawing.Size(119, 17)
        Me.ckPrintTotalAmount.TabIndex = 13
        Me.ckPrintTotalAmount.Text = "Show Total Amount"
        Me.ckPrintTotalAmount.UseVisualStyleBackColor = True
        '
        'ckPrintSendOnly
        '
        Me.ckPrintSendOnly.AutoSize = True
        Me.ckPrintSendOnly.Location = New System.Drawing.Point(31, 457)
        Me.ckPrintSendOnly.Name = "ckPrintSendOnly"
        Me.ckPrintSendOnly.Size = New System.Drawing.Size(299, 17)
        Me.ckPrintSendOnly.TabIndex = 13
        Me.ckPrintSendOnly.Text = "Dept. Print Send Only (Delete and Modify will not print out)"
        Me.ckPrintSendOnly.UseVisualStyleBackColor = True
        Me.ckPrintSendOnly.Visible = False
        '
        'tpTblCtrl
        '
        Me.tpTblCtrl.Controls.Add(Me.GroupBox4)
        Me.tpTblCtrl.Controls.Add(Me.cbTblSort)
        Me.tpTblCtrl.Controls.Add(Me.lblTblSort)
        Me.tpTblCtrl.Controls.Add(Me.ckMustEnterTblRefNo)
        Me.tpTblCtrl.Controls.Add(Me.ckTableShowTotal)
        Me.tpTblCtrl.Location = New System.Drawing.Point(4, 22)
        Me.tpTblCtrl.Name = "tpTblCtrl"
        Me.tpTblCtrl.Size = New System.Drawing.Size(761, 492)
        Me.tpTblCtrl.TabIndex = 23
        Me.tpTblCtrl.Text = "Table Control"
        Me.tpTblCtrl.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.updnTblFontSize)
        Me.GroupBox4.Controls.Add(Me.Label74)
        Me.GroupBox4.Controls.Add(Me.Label76)
        Me.GroupBox4.Controls.Add(Me.Label75)
        Me.GroupBox4.Controls.Add(Me.btTblDispAdd)
        Me.GroupBox4.Controls.Add(Me.btTblDispDel)
        Me.GroupBox4.Controls.Add(Me.lstTblHide)
        Me.GroupBox4.Controls.Add(Me.lstTblShow)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(347, 234)
        Me.GroupBox4.TabIndex = 63
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Table Display Info"
        '
        'updnTblFontSize
        '
        Me.updnTblFontSize.Location = New System.Drawing.Point(63, 23)
        Me.updnTblFontSize.Name = "updnTblFontSize"
        Me.updnTblFontSize.Size = New System.Drawing.Size(62, 20)
        Me.updnTblFontSize.TabIndex = 65
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(195, 60)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(80, 13)
        Me.Label74.TabIndex = 8
        Me.Label74.Text = "Hide On Button"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(6, 25)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(51, 13)
        Me.Label76.TabIndex = 64
        Me.Label76.Text = "Font Size"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(6, 60)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(85, 13)
        Me.Label75.TabIndex = 6
        Me.Label75.Text = "Show On Button"
        '
        'btTblDispAdd
        '
        Me.btTblDispAdd.Location = New System.Drawing.Point(154, 91)
        Me.btTblDispAdd.Name = "btTblDispAdd"
        Me.btTblDispAdd.Size = New System.Drawing.Size(38, 23)
        Me.btTblDispAdd.TabIndex = 11
        Me.btTblDispAdd.Text = "<"
        Me.btTblDispAdd.UseVisualStyleBackColor = True
        '
        'btTblDispDel
        '
        Me.btTblDispDel.Location = New System.Drawing.Point(154, 120)
        Me.btTblDispDel.Name = "btTblDispDel"
        Me.btTblDispDel.Size = New System.Drawing.Size(38, 23)
        Me.btTblDispDel.TabIndex = 10
        Me.btTblDispDel.Text = ">"
        Me.btTblDispDel.UseVisualStyleBackColor = True
        '
        'lstTblHide
        '
        Me.lstTblHide.FormattingEnabled = True
        Me.lstTblHide.Location = New System.Drawing.Point(198, 79)
        Me.lstTblHide.Name = "lstTblHide"
        Me.lstTblHide.Size = New System.Drawing.Size(139, 134)
        Me.lstTblHide.TabIndex = 9
        '
        'lstTblShow
        '
        Me.lstTblShow.FormattingEnabled = True
        Me.lstTblShow.Location = New System.Drawing.Point(9, 79)
        Me.lstTblShow.Name = "lstTblShow"
        Me.lstTblShow.Size = New System.Drawing.Size(139, 134)
        Me.lstTblShow.TabIndex = 7
        '
        'cbTblSort
        '
        Me.cbTblSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTblSort.FormattingEnabled = True
        Me.cbTblSort.Location = New System.Drawing.Point(450, 21)
        Me.cbTblSort.Name = "cbTblSort"
        Me.cbTblSort.Size = New System.Drawing.Size(173, 21)
        Me.cbTblSort.TabIndex = 62
        '
        'lblTblSort
        '
        Me.lblTblSort.Location = New System.Drawing.Point(365, 24)
        Me.lblTblSort.Name = "lblTblSort"
        Me.lblTblSort.Size = New System.Drawing.Size(79, 13)
        Me.lblTblSort.TabIndex = 61
        Me.lblTblSort.Text = "Table Sorting"
        Me.lblTblSort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckMustEnterTblRefNo
        '
        Me.ckMustEnterTblRefNo.AutoSize = True
        Me.ckMustEnterTblRefNo.Location = New System.Drawing.Point(450, 55)
        Me.ckMustEnterTblRefNo.Name = "ckMustEnterTblRefNo"
        Me.ckMustEnterTblRefNo.Size = New System.Drawing.Size(144, 17)
        Me.ckMustEnterTblRefNo.TabIndex = 60
        Me.ckMustEnterTblRefNo.Text = "Must Enter Table Ref No"
        Me.ckMustEnterTblRefNo.UseVisualStyleBackColor = True
        '
        'ckTableShowTotal
        '
        Me.ckTableShowTotal.AutoSize = True
        Me.ckTableShowTotal.Location = New System.Drawing.Point(15, 456)
        Me.ckTableShowTotal.Name = "ckTableShowTotal"
        Me.ckTableShowTotal.Size = New System.Drawing.Size(110, 17)
        Me.ckTableShowTotal.TabIndex = 59
        Me.ckTableShowTotal.Text = "Table Show Total"
        Me.ckTableShowTotal.UseVisualStyleBackColor = True
        '
        'tpCashier
        '
        Me.tpCashier.Controls.Add(Me.ckAllowChrPendingClose)
        Me.tpCashier.Controls.Add(Me.ckMustOpenCash)
        Me.tpCashier.Controls.Add(Me.ckDisplayTotalCashSales)
        Me.tpCashier.Location = New System.Drawing.Point(4, 22)
        Me.tpCashier.Name = "tpCashier"
        Me.tpCashier.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCashier.Size = New System.Drawing.Size(761, 492)
        Me.tpCashier.TabIndex = 21
        Me.tpCashier.Text = "Cashier"
        Me.tpCashier.UseVisualStyleBackColor = True
        '
        'ckAllowChrPendingClose
        '
        Me.ckAllowChrPendingClose.AutoSize = True
        Me.ckAllowChrPendingClose.Location = New System.Drawing.Point(20, 41)
        Me.ckAllowChrPendingClose.Name = "ckAllowChrPendingClose"
        Me.ckAllowChrPendingClose.Size = New System.Drawing.Size(213, 17)
        Me.ckAllowChrPendingClose.TabIndex = 48
        Me.ckAllowChrPendingClose.Text = "Allow Second Cashier (Change Cashier)"
        Me.ckAllowChrPendingClose.UseVisualStyleBackColor = True
        '
        'ckMustOpenCash
        '
        Me.ckMustOpenCash.AutoSize = True
        Me.ckMustOpenCash.Location = New System.Drawing.Point(20, 18)
        Me.ckMustOpenCash.Name = "ckMustOpenCash"
        Me.ckMustOpenCash.Size = New System.Drawing.Size(105, 17)
        Me.ckMustOpenCash.TabIndex = 38
        Me.ckMustOpenCash.Text = "Must Open Cash"
        Me.ckMustOpenCash.UseVisualStyleBackColor = True
        '
        'ckDisplayTotalCashSales
        '
        Me.ckDisplayTotalCashSales.AutoSize = True
        Me.ckDisplayTotalCashSales.Location = New System.Drawing.Point(20, 64)
        Me.ckDisplayTotalCashSales.Name = "ckDisplayTotalCashSales"
        Me.ckDisplayTotalCashSales.Size = New System.Drawing.Size(229, 17)
        Me.ckDisplayTotalCashSales.TabIndex = 11
        Me.ckDisplayTotalCashSales.Text = "Display Total Cash Sales in Closing Cashier"
        Me.ckDisplayTotalCashSales.UseVisualStyleBackColor = True
        '
        'tbEmail
        '
        Me.tbEmail.Controls.Add(Me.btRetreveMachineName)
        Me.tbEmail.Controls.Add(Me.Label21)
        Me.tbEmail.Controls.Add(Me.Label26)
        Me.tbEmail.Controls.Add(Me.Label23)
        Me.tbEmail.Controls.Add(Me.Label22)
        Me.tbEmail.Controls.Add(Me.Label20)
        Me.tbEmail.Controls.Add(Me.Label25)
        Me.tbEmail.Controls.Add(Me.Label24)
        Me.tbEmail.Controls.Add(Me.Label19)
        Me.tbEmail.Controls.Add(Me.txtEmailMachine)
        Me.tbEmail.Controls.Add(Me.txtEmailVerPassword)
        Me.tbEmail.Controls.Add(Me.txtEmailPassword)
        Me.tbEmail.Controls.Add(Me.txtEmailUserName)
        Me.tbEmail.Controls.Add(Me.txtSMTPServer)
        Me.tbEmail.Controls.Add(Me.txtSMTPPort)
        Me.tbEmail.Controls.Add(Me.txtPOP3Port)
        Me.tbEmail.Controls.Add(Me.txtPOP3Server)
        Me.tbEmail.Location = New System.Drawing.Point(4, 22)
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.tbEmail.Size = New System.Drawing.Size(761, 492)
        Me.tbEmail.TabIndex = 7
        Me.tbEmail.Text = "E-mail"
        Me.tbEmail.UseVisualStyleBackColor = True
        '
        'btRetreveMachineName
        '
        Me.btRetreveMachineName.Location = New System.Drawing.Point(338, 44)
        Me.btRetreveMachineName.Name = "btRetreveMachineName"
        Me.btRetreveMachineName.Size = New System.Drawing.Size(75, 23)
        Me.btRetreveMachineName.TabIndex = 2
        Me.btRetreveMachineName.Text = "Retreve"
        Me.btRetreveMachineName.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(19, 47)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(126, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Cmputer to Handle E-mail"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(19, 257)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(82, 13)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = "Verify Password"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(19, 229)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(53, 13)
        Me.Label23.TabIndex = 13
        Me.Label23.Text = "Password"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(19, 203)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(60, 13)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "User Name"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(19, 130)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(71, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "SMTP Server"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(19, 156)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(59, 13)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "SMTP Port"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(19, 96)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(57, 13)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "POP3 Port"
        Me.Label24.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(19, 70)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(69, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "POP3 Server"
        Me.Label19.Visible = False
        '
        'txtEmailMachine
        '
        Me.txtEmailMachine.Location = New System.Drawing.Point(159, 44)
        Me.txtEmailMachine.Name = "txtEmailMachine"
        Me.txtEmailMachine.Size = New System.Drawing.Size(172, 20)
        Me.txtEmailMachine.TabIndex = 1
        '
        'txtEmailVerPassword
        '
        Me.txtEmailVerPassword.Location = New System.Drawing.Point(159, 254)
        Me.txtEmailVerPassword.Name = "txtEmailVerPassword"
        Me.txtEmailVerPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailVerPassword.Size = New System.Drawing.Size(172, 20)
        Me.txtEmailVerPassword.TabIndex = 16
        '
        'txtEmailPassword
        '
        Me.txtEmailPassword.Location = New System.Drawing.Point(159, 228)
        Me.txtEmailPassword.Name = "txtEmailPassword"
        Me.txtEmailPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailPassword.Size = New System.Drawing.Size(172, 20)
        Me.txtEmailPassword.TabIndex = 14
        '
        'txtEmailUserName
        '
        Me.txtEmailUserName.Location = New System.Drawing.Point(159, 202)
        Me.txtEmailUserName.Name = "txtEmailUserName"
        Me.txtEmailUserName.Size = New System.Drawing.Size(172, 20)
        Me.txtEmailUserName.TabIndex = 12
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.Location = New System.Drawing.Point(159, 128)
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.Size = New System.Drawing.Size(172, 20)
        Me.txtSMTPServer.TabIndex = 8
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.Location = New System.Drawing.Point(159, 154)
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New System.Drawing.Size(172, 20)
        Me.txtSMTPPort.TabIndex = 10
        '
        'txtPOP3Port
        '
        Me.txtPOP3Port.Location = New System.Drawing.Point(159, 95)
        Me.txtPOP3Port.Name = "txtPOP3Port"
        Me.txtPOP3Port.Size = New System.Drawing.Size(172, 20)
        Me.txtPOP3Port.TabIndex = 6
        Me.txtPOP3Port.Visible = False
        '
        'txtPOP3Server
        '
        Me.txtPOP3Server.Location = New System.Drawing.Point(159, 69)
        Me.txtPOP3Server.Name = "txtPOP3Server"
        Me.txtPOP3Server.Size = New System.Drawing.Size(172, 20)
        Me.txtPOP3Server.TabIndex = 4
        Me.txtPOP3Server.Visible = False
        '
        'tbLoyalty
        '
        Me.tbLoyalty.Controls.Add(Me.ckLoyaltyAllowWebRegister)
        Me.tbLoyalty.Controls.Add(Me.ckLoyaltyAllowSMS)
        Me.tbLoyalty.Controls.Add(Me.ckLoyaltyActive)
        Me.tbLoyalty.Controls.Add(Me.txtLoyaltyConvRate)
        Me.tbLoyalty.Controls.Add(Me.txtLoyaltyMerchantCode)
        Me.tbLoyalty.Controls.Add(Me.Label28)
        Me.tbLoyalty.Controls.Add(Me.Label27)
        Me.tbLoyalty.Location = New System.Drawing.Point(4, 22)
        Me.tbLoyalty.Name = "tbLoyalty"
        Me.tbLoyalty.Padding = New System.Windows.Forms.Padding(3)
        Me.tbLoyalty.Size = New System.Drawing.Size(761, 492)
        Me.tbLoyalty.TabIndex = 9
        Me.tbLoyalty.Text = "Loyalty"
        Me.tbLoyalty.UseVisualStyleBackColor = True
        '
        'ckLoyaltyAllowWebRegister
        '
        Me.ckLoyaltyAllowWebRegister.AutoSize = True
        Me.ckLoyaltyAllowWebRegister.Location = New System.Drawing.Point(98, 154)
        Me.ckLoyaltyAllowWebRegister.Name = "ckLoyaltyAllowWebRegister"
        Me.ckLoyaltyAllowWebRegister.Size = New System.Drawing.Size(356, 17)
        Me.ckLoyaltyAllowWebRegister.TabIndex = 5
        Me.ckLoyaltyAllowWebRegister.Text = "Allow Web Register (Need Internet, if SMS will chanrge by merchant)))"
        Me.ckLoyaltyAllowWebRegister.UseVisualStyleBackColor = True
        '
        'ckLoyaltyAllowSMS
        '
        Me.ckLoyaltyAllowSMS.AutoSize = True
        Me.ckLoyaltyAllowSMS.Location = New System.Drawing.Point(127, 177)
        Me.ckLoyaltyAllowSMS.Name = "ckLoyaltyAllowSMS"
        Me.ckLoyaltyAllowSMS.Size = New System.Drawing.Size(320, 17)
        Me.ckLoyaltyAllowSMS.TabIndex = 6
        Me.ckLoyaltyAllowSMS.Text = "Allow SMS  (Need Internet, All SMS will chanrge by merchant))"
        Me.ckLoyaltyAllowSMS.UseVisualStyleBackColor = True
        Me.ckLoyaltyAllowSMS.Visible = False
        '
        'ckLoyaltyActive
        '
        Me.ckLoyaltyActive.AutoSize = True
        Me.ckLoyaltyActive.Location = New System.Drawing.Point(70, 132)
        Me.ckLoyaltyActive.Name = "ckLoyaltyActive"
        Me.ckLoyaltyActive.Size = New System.Drawing.Size(56, 17)
        Me.ckLoyaltyActive.TabIndex = 4
        Me.ckLoyaltyActive.Text = "Active"
        Me.ckLoyaltyActive.UseVisualStyleBackColor = True
        '
        'txtLoyaltyConvRate
        '
        Me.txtLoyaltyConvRate.Location = New System.Drawing.Point(174, 76)
        Me.txtLoyaltyConvRate.Name = "txtLoyaltyConvRate"
        Me.txtLoyaltyConvRate.Size = New System.Drawing.Size(146, 20)
        Me.txtLoyaltyConvRate.TabIndex = 3
        '
        'txtLoyaltyMerchantCode
        '
        Me.txtLoyaltyMerchantCode.Location = New System.Drawing.Point(174, 50)
        Me.txtLoyaltyMerchantCode.Name = "txtLoyaltyMerchantCode"
        Me.txtLoyaltyMerchantCode.Size = New System.Drawing.Size(146, 20)
        Me.txtLoyaltyMerchantCode.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(87, 80)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(70, 13)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Convert Rate"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(77, 54)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Merchant Code"
        '
        'tbPCKtn
        '
        Me.tbPCKtn.Controls.Add(Me.ckPCKtnShowDept)
        Me.tbPCKtn.Controls.Add(Me.ckPCKtnShowWeight)
        Me.tbPCKtn.Controls.Add(Me.btPCKtnDel)
        Me.tbPCKtn.Controls.Add(Me.Label30)
        Me.tbPCKtn.Controls.Add(Me.dgPCKtnPnt)
        Me.tbPCKtn.Location = New System.Drawing.Point(4, 22)
        Me.tbPCKtn.Name = "tbPCKtn"
        Me.tbPCKtn.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPCKtn.Size = New System.Drawing.Size(761, 492)
        Me.tbPCKtn.TabIndex = 10
        Me.tbPCKtn.Text = "PC Dept."
        Me.tbPCKtn.UseVisualStyleBackColor = True
        '
        'ckPCKtnShowDept
        '
        Me.ckPCKtnShowDept.AutoSize = True
        Me.ckPCKtnShowDept.Location = New System.Drawing.Point(7, 273)
        Me.ckPCKtnShowDept.Name = "ckPCKtnShowDept"
        Me.ckPCKtnShowDept.Size = New System.Drawing.Size(79, 17)
        Me.ckPCKtnShowDept.TabIndex = 3
        Me.ckPCKtnShowDept.Text = "Show Dept"
        Me.ckPCKtnShowDept.UseVisualStyleBackColor = True
        '
        'ckPCKtnShowWeight
        '
        Me.ckPCKtnShowWeight.AutoSize = True
        Me.ckPCKtnShowWeight.Location = New System.Drawing.Point(7, 296)
        Me.ckPCKtnShowWeight.Name = "ckPCKtnShowWeight"
        Me.ckPCKtnShowWeight.Size = New System.Drawing.Size(90, 17)
        Me.ckPCKtnShowWeight.TabIndex = 4
        Me.ckPCKtnShowWeight.Text = "Show Weight"
        Me.ckPCKtnShowWeight.UseVisualStyleBackColor = True
        '
        'btPCKtnDel
        '
        Me.btPCKtnDel.Location = New System.Drawing.Point(7, 233)
        Me.btPCKtnDel.Name = "btPCKtnDel"
        Me.btPCKtnDel.Size = New System.Drawing.Size(75, 23)
        Me.btPCKtnDel.TabIndex = 2
        Me.btPCKtnDel.Text = "Delete"
        Me.btPCKtnDel.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(9, 5)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(113, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Computer Dept. printer"
        '
        'dgPCKtnPnt
        '
        Me.dgPCKtnPnt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgPCKtnPnt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgPCKtnPnt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgPCKtnPnt.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgPCKtnPnt.Location = New System.Drawing.Point(7, 23)
        Me.dgPCKtnPnt.Name = "dgPCKtnPnt"
        Me.dgPCKtnPnt.Size = New System.Drawing.Size(748, 204)
        Me.dgPCKtnPnt.TabIndex = 1
        '
        'tpCstPoint
        '
        Me.tpCstPoint.Controls.Add(Me.GroupBox3)
        Me.tpCstPoint.Controls.Add(Me.Label66)
        Me.tpCstPoint.Controls.Add(Me.GroupBox2)
        Me.tpCstPoint.Controls.Add(Me.cbCustPointType)
        Me.tpCstPoint.Controls.Add(Me.lbCustPointType)
        Me.tpCstPoint.Controls.Add(Me.lbRedeemGivenPoint2)
        Me.tpCstPoint.Controls.Add(Me.lbRedeemGivenPoint1)
        Me.tpCstPoint.Controls.Add(Me.ckRedeemGivenPoint)
        Me.tpCstPoint.Controls.Add(Me.txtDailyAmt)
        Me.tpCstPoint.Controls.Add(Me.lbDailyAmt)
        Me.tpCstPoint.Controls.Add(Me.txtMinRedeemPoint)
        Me.tpCstPoint.Controls.Add(Me.Label60)
        Me.tpCstPoint.Controls.Add(Me.txtCstRedeemRate)
        Me.tpCstPoint.Controls.Add(Me.Label56)
        Me.tpCstPoint.Location = New System.Drawing.Point(4, 22)
        Me.tpCstPoint.Name = "tpCstPoint"
        Me.tpCstPoint.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCstPoint.Size = New System.Drawing.Size(761, 492)
        Me.tpCstPoint.TabIndex = 18
        Me.tpCstPoint.Text = "Customer Point"
        Me.tpCstPoint.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbTypePointPricePercent)
        Me.GroupBox3.Controls.Add(Me.lbPoint)
        Me.GroupBox3.Controls.Add(Me.txtPointPrice)
        Me.GroupBox3.Location = New System.Drawing.Point(363, 250)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(303, 122)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Item Default Setting"
        '
        'cbTypePointPricePercent
        '
        Me.cbTypePointPricePercent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypePointPricePercent.FormattingEnabled = True
        Me.cbTypePointPricePercent.Items.AddRange(New Object() {"%", "RM"})
        Me.cbTypePointPricePercent.Location = New System.Drawing.Point(236, 25)
        Me.cbTypePointPricePercent.Name = "cbTypePointPricePercent"
        Me.cbTypePointPricePercent.Size = New System.Drawing.Size(49, 21)
        Me.cbTypePointPricePercent.TabIndex = 2
        '
        'lbPoint
        '
        Me.lbPoint.Location = New System.Drawing.Point(16, 29)
        Me.lbPoint.Name = "lbPoint"
        Me.lbPoint.Size = New System.Drawing.Size(110, 16)
        Me.lbPoint.TabIndex = 0
        Me.lbPoint.Text = "Loyalty Point"
        '
        'txtPointPrice
        '
        Me.txtPointPrice.Location = New System.Drawing.Point(132, 26)
        Me.txtPointPrice.MaxLength = 10
        Me.txtPointPrice.Name = "txtPointPrice"
        Me.txtPointPrice.Size = New System.Drawing.Size(98, 20)
        Me.txtPointPrice.TabIndex = 1
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.ForeColor = System.Drawing.Color.Green
        Me.Label66.Location = New System.Drawing.Point(42, 90)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(259, 26)
        Me.Label66.TabIndex = 6
        Me.Label66.Text = "Calculation : Point * Redeem Rate = Redeem Amount" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E" & _
            "xample     : 150point * 0.01 = 1.5"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtPointEarnWording)
        Me.GroupBox2.Controls.Add(Me.lbPointBalanceWording)
        Me.GroupBox2.Controls.Add(Me.txtPointRedeemWording)
        Me.GroupBox2.Controls.Add(Me.lbPointRedeemWording)
        Me.GroupBox2.Controls.Add(Me.txtPointBalanceWording)
        Me.GroupBox2.Controls.Add(Me.lbPointEarnWording)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 250)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(322, 122)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Receipt Format"
        '
        'txtPointEarnWording
        '
        Me.txtPointEarnWording.Location = New System.Drawing.Point(145, 25)
        Me.txtPointEarnWording.MaxLength = 30
        Me.txtPointEarnWording.Name = "txtPointEarnWording"
        Me.txtPointEarnWording.Size = New System.Drawing.Size(160, 20)
        Me.txtPointEarnWording.TabIndex = 1
        '
        'lbPointBalanceWording
        '
        Me.lbPointBalanceWording.Location = New System.Drawing.Point(18, 80)
        Me.lbPointBalanceWording.Name = "lbPointBalanceWording"
        Me.lbPointBalanceWording.Size = New System.Drawing.Size(121, 16)
        Me.lbPointBalanceWording.TabIndex = 4
        Me.lbPointBalanceWording.Text = "Point Balance Wording"
        Me.lbPointBalanceWording.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPointRedeemWording
        '
        Me.txtPointRedeemWording.Location = New System.Drawing.Point(145, 51)
        Me.txtPointRedeemWording.MaxLength = 30
        Me.txtPointRedeemWording.Name = "txtPointRedeemWording"
        Me.txtPointRedeemWording.Size = New System.Drawing.Size(160, 20)
        Me.txtPointRedeemWording.TabIndex = 3
        '
        'lbPointRedeemWording
        '
        Me.lbPointRedeemWording.Location = New System.Drawing.Point(18, 54)
        Me.lbPointRedeemWording.Name = "lbPointRedeemWording"
        Me.lbPointRedeemWording.Size = New System.Drawing.Size(121, 16)
        Me.lbPointRedeemWording.TabIndex = 2
        Me.lbPointRedeemWording.Text = "Point Redeem Wording"
        Me.lbPointRedeemWording.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPointBalanceWording
        '
        Me.txtPointBalanceWording.Location = New System.Drawing.Point(145, 77)
        Me.txtPointBalanceWording.MaxLength = 30
        Me.txtPointBalanceWording.Name = "txtPointBalanceWording"
        Me.txtPointBalanceWording.Size = New System.Drawing.Size(160, 20)
        Me.txtPointBalanceWording.TabIndex = 5
        '
        'lbPointEarnWording
        '
        Me.lbPointEarnWording.Location = New System.Drawing.Point(18, 28)
        Me.lbPointEarnWording.Name = "lbPointEarnWording"
        Me.lbPointEarnWording.Size = New System.Drawing.Size(121, 16)
        Me.lbPointEarnWording.TabIndex = 0
        Me.lbPointEarnWording.Text = "Point Earn Wording"
        Me.lbPointEarnWording.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbCustPointType
        '
        Me.cbCustPointType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCustPointType.FormattingEnabled = True
        Me.cbCustPointType.Location = New System.Drawing.Point(190, 29)
        Me.cbCustPointType.Name = "cbCustPointType"
        Me.cbCustPointType.Size = New System.Drawing.Size(137, 21)
        Me.cbCustPointType.TabIndex = 1
        '
        'lbCustPointType
        '
        Me.lbCustPointType.Location = New System.Drawing.Point(26, 32)
        Me.lbCustPointType.Name = "lbCustPointType"
        Me.lbCustPointType.Size = New System.Drawing.Size(158, 13)
        Me.lbCustPointType.TabIndex = 0
        Me.lbCustPointType.Text = "Customer Point Type"
        Me.lbCustPointType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbRedeemGivenPoint2
        '
        Me.lbRedeemGivenPoint2.AutoSize = True
        Me.lbRedeemGivenPoint2.Location = New System.Drawing.Point(46, 207)
        Me.lbRedeemGivenPoint2.Name = "lbRedeemGivenPoint2"
        Me.lbRedeemGivenPoint2.Size = New System.Drawing.Size(305, 13)
        Me.lbRedeemGivenPoint2.TabIndex = 11
        Me.lbRedeemGivenPoint2.Text = "Warning : VOID the previous receipt, point will not be deducted"
        '
        'lbRedeemGivenPoint1
        '
        Me.lbRedeemGivenPoint1.AutoSize = True
        Me.lbRedeemGivenPoint1.Location = New System.Drawing.Point(46, 192)
        Me.lbRedeemGivenPoint1.Name = "lbRedeemGivenPoint1"
        Me.lbRedeemGivenPoint1.Size = New System.Drawing.Size(207, 13)
        Me.lbRedeemGivenPoint1.TabIndex = 10
        Me.lbRedeemGivenPoint1.Text = "Remark : Multi payment will no give points."
        '
        'ckRedeemGivenPoint
        '
        Me.ckRedeemGivenPoint.AutoSize = True
        Me.ckRedeemGivenPoint.Location = New System.Drawing.Point(29, 172)
        Me.ckRedeemGivenPoint.Name = "ckRedeemGivenPoint"
        Me.ckRedeemGivenPoint.Size = New System.Drawing.Size(132, 17)
        Me.ckRedeemGivenPoint.TabIndex = 9
        Me.ckRedeemGivenPoint.Text = "Redeem will give point"
        Me.ckRedeemGivenPoint.UseVisualStyleBackColor = True
        '
        'txtDailyAmt
        '
        Me.txtDailyAmt.Location = New System.Drawing.Point(538, 29)
        Me.txtDailyAmt.MaxLength = 12
        Me.txtDailyAmt.Name = "txtDailyAmt"
        Me.txtDailyAmt.Size = New System.Drawing.Size(110, 20)
        Me.txtDailyAmt.TabIndex = 3
        Me.txtDailyAmt.Visible = False
        '
        'lbDailyAmt
        '
        Me.lbDailyAmt.Location = New System.Drawing.Point(369, 32)
        Me.lbDailyAmt.Name = "lbDailyAmt"
        Me.lbDailyAmt.Size = New System.Drawing.Size(164, 16)
        Me.lbDailyAmt.TabIndex = 2
        Me.lbDailyAmt.Text = "Daily Give Amount (RM)"
        Me.lbDailyAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbDailyAmt.Visible = False
        '
        'txtMinRedeemPoint
        '
        Me.txtMinRedeemPoint.Location = New System.Drawing.Point(190, 131)
        Me.txtMinRedeemPoint.MaxLength = 12
        Me.txtMinRedeemPoint.Name = "txtMinRedeemPoint"
        Me.txtMinRedeemPoint.Size = New System.Drawing.Size(137, 20)
        Me.txtMinRedeemPoint.TabIndex = 8
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(21, 134)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(164, 16)
        Me.Label60.TabIndex = 7
        Me.Label60.Text = "Minimun Redeem Point"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCstRedeemRate
        '
        Me.txtCstRedeemRate.Location = New System.Drawing.Point(190, 67)
        Me.txtCstRedeemRate.MaxLength = 12
        Me.txtCstRedeemRate.Name = "txtCstRedeemRate"
        Me.txtCstRedeemRate.Size = New System.Drawing.Size(137, 20)
        Me.txtCstRedeemRate.TabIndex = 5
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(21, 70)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(164, 16)
        Me.Label56.TabIndex = 4
        Me.Label56.Text = "Customer Point Redeem Rate"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpWhatsApp
        '
        Me.tpWhatsApp.Controls.Add(Me.ckWhatsAppChrClose)
        Me.tpWhatsApp.Controls.Add(Me.ckWhatsAppEOD)
        Me.tpWhatsApp.Controls.Add(Me.ckWhatsAppTrans)
        Me.tpWhatsApp.Controls.Add(Me.ckWhatsAppActive)
        Me.tpWhatsApp.Controls.Add(Me.Label32)
        Me.tpWhatsApp.Controls.Add(Me.txtWhatsAppPhoneNumber)
        Me.tpWhatsApp.Location = New System.Drawing.Point(4, 22)
        Me.tpWhatsApp.Name = "tpWhatsApp"
        Me.tpWhatsApp.Padding = New System.Windows.Forms.Padding(3)
        Me.tpWhatsApp.Size = New System.Drawing.Size(761, 492)
        Me.tpWhatsApp.TabIndex = 11
        Me.tpWhatsApp.Text = "WhatsApp"
        Me.tpWhatsApp.UseVisualStyleBackColor = True
        '
        'ckWhatsAppChrClose
        '
        Me.ckWhatsAppChrClose.AutoSize = True
        Me.ckWhatsAppChrClose.Location = New System.Drawing.Point(185, 115)
        Me.ckWhatsAppChrClose.Name = "ckWhatsAppChrClose"
        Me.ckWhatsAppChrClose.Size = New System.Drawing.Size(90, 17)
        Me.ckWhatsAppChrClose.TabIndex = 4
        Me.ckWhatsAppChrClose.Text = "Cashier Close"
        Me.ckWhatsAppChrClose.UseVisualStyleBackColor = True
        '
        'ckWhatsAppEOD
        '
        Me.ckWhatsAppEOD.AutoSize = True
        Me.ckWhatsAppEOD.Location = New System.Drawing.Point(185, 138)
        Me.ckWhatsAppEOD.Name = "ckWhatsAppEOD"
        Me.ckWhatsAppEOD.Size = New System.Drawing.Size(49, 17)
        Me.ckWhatsAppEOD.TabIndex = 5
        Me.ckWhatsAppEOD.Text = "EOD"
        Me.ckWhatsAppEOD.UseVisualStyleBackColor = True
        '
        'ckWhatsAppTrans
        '
        Me.ckWhatsAppTrans.AutoSize = True
        Me.ckWhatsAppTrans.Location = New System.Drawing.Point(185, 93)
        Me.ckWhatsAppTrans.Name = "ckWhatsAppTrans"
        Me.ckWhatsAppTrans.Size = New System.Drawing.Size(108, 17)
        Me.ckWhatsAppTrans.TabIndex = 3
        Me.ckWhatsAppTrans.Text = "Every transaction"
        Me.ckWhatsAppTrans.UseVisualStyleBackColor = True
        '
        'ckWhatsAppActive
        '
        Me.ckWhatsAppActive.AutoSize = True
        Me.ckWhatsAppActive.Location = New System.Drawing.Point(185, 69)
        Me.ckWhatsAppActive.Name = "ckWhatsAppActive"
        Me.ckWhatsAppActive.Size = New System.Drawing.Size(56, 17)
        Me.ckWhatsAppActive.TabIndex = 2
        Me.ckWhatsAppActive.Text = "Active"
        Me.ckWhatsAppActive.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(22, 39)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(147, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "To WhatsApp Phone Number"
        '
        'txtWhatsAppPhoneNumber
        '
        Me.txtWhatsAppPhoneNumber.Location = New System.Drawing.Point(185, 36)
        Me.txtWhatsAppPhoneNumber.MaxLength = 200
        Me.txtWhatsAppPhoneNumber.Name = "txtWhatsAppPhoneNumber"
        Me.txtWhatsAppPhoneNumber.Size = New System.Drawing.Size(414, 20)
        Me.txtWhatsAppPhoneNumber.TabIndex = 1
        '
        'tpWeighingScale
        '
        Me.tpWeighingScale.Controls.Add(Me.Panel1)
        Me.tpWeighingScale.Controls.Add(Me.ckScaleActive)
        Me.tpWeighingScale.Location = New System.Drawing.Point(4, 22)
        Me.tpWeighingScale.Name = "tpWeighingScale"
        Me.tpWeighingScale.Padding = New System.Windows.Forms.Padding(3)
        Me.tpWeighingScale.Size = New System.Drawing.Size(761, 492)
        Me.tpWeighingScale.TabIndex = 12
        Me.tpWeighingScale.Text = "Weighing Scale"
        Me.tpWeighingScale.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtScaleFlagDigit)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.txtScaleQtyDecimal)
        Me.Panel1.Controls.Add(Me.txtScaleItemCodeStart)
        Me.Panel1.Controls.Add(Me.txtScaleQtyLen)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.txtScaleQtyStart)
        Me.Panel1.Controls.Add(Me.txtScaleItemCodeLen)
        Me.Panel1.Controls.Add(Me.txtScalePriceDecimal)
        Me.Panel1.Controls.Add(Me.txtScalePriceStart)
        Me.Panel1.Controls.Add(Me.txtScalePriceLen)
        Me.Panel1.Location = New System.Drawing.Point(52, 54)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(246, 151)
        Me.Panel1.TabIndex = 1
        '
        'txtScaleFlagDigit
        '
        Me.txtScaleFlagDigit.Location = New System.Drawing.Point(78, 3)
        Me.txtScaleFlagDigit.MaxLength = 4
        Me.txtScaleFlagDigit.Name = "txtScaleFlagDigit"
        Me.txtScaleFlagDigit.Size = New System.Drawing.Size(40, 20)
        Me.txtScaleFlagDigit.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(180, 46)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(45, 13)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = "Decimal"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(7, 7)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(51, 13)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Flag Digit"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(124, 46)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(40, 13)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "Lenght"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(7, 67)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(55, 13)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "Item Code"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(54, 46)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(67, 13)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Start: 0 base"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(7, 93)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(31, 13)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Price"
        '
        'txtScaleQtyDecimal
        '
        Me.txtScaleQtyDecimal.Location = New System.Drawing.Point(185, 119)
        Me.txtScaleQtyDecimal.Name = "txtScaleQtyDecimal"
        Me.txtScaleQtyDecimal.Size = New System.Drawing.Size(41, 20)
        Me.txtScaleQtyDecimal.TabIndex = 15
        '
        'txtScaleItemCodeStart
        '
        Me.txtScaleItemCodeStart.Location = New System.Drawing.Point(77, 65)
        Me.txtScaleItemCodeStart.Name = "txtScaleItemCodeStart"
        Me.txtScaleItemCodeStart.Size = New System.Drawing.Size(41, 20)
        Me.txtScaleItemCodeStart.TabIndex = 6
        '
        'txtScaleQtyLen
        '
        Me.txtScaleQtyLen.Location = New System.Drawing.Point(127, 117)
        Me.txtScaleQtyLen.Name = "txtScaleQtyLen"
        Me.txtScaleQtyLen.Size = New System.Drawing.Size(41, 20)
        Me.txtScaleQtyLen.TabIndex = 14
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(7, 119)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(46, 13)
        Me.Label36.TabIndex = 12
        Me.Label36.Text = "Quantity"
        '
        'txtScaleQtyStart
        '
        Me.txtScaleQtyStart.Location = New System.Drawing.Point(77, 117)
        Me.txtScaleQtyStart.Name = "txtScaleQtyStart"
        Me.txtScaleQtyStart.Size = New System.Drawing.Size(41, 20)
        Me.txtScaleQtyStart.TabIndex = 13
        '
        'txtScaleItemCodeLen
        '
        Me.txtScaleItemCodeLen.Location = New System.Drawing.Point(127, 65)
        Me.txtScaleItemCodeLen.Name = "txtScaleItemCodeLen"
        Me.txtScaleItemCodeLen.Size = New System.Drawing.Size(41, 20)
        Me.txtScaleItemCodeLen.TabIndex = 7
        '
        'txtScalePriceDecimal
        '
        Me.txtScalePriceDecimal.Location = New System.Drawing.Point(185, 93)
        Me.txtScalePriceDecimal.Name = "txtScalePriceDecimal"
        Me.txtScalePriceDecimal.Size = New System.Drawing.Size(41, 20)
        Me.txtScalePriceDecimal.TabIndex = 11
        '
        'txtScalePriceStart
        '
        Me.txtScalePriceStart.Location = New System.Drawing.Point(77, 91)
        Me.txtScalePriceStart.Name = "txtScalePriceStart"
        Me.txtScalePriceStart.Size = New System.Drawing.Size(41, 20)
        Me.txtScalePriceStart.TabIndex = 9
        '
        'txtScalePriceLen
        '
        Me.txtScalePriceLen.Location = New System.Drawing.Point(127, 91)
        Me.txtScalePriceLen.Name = "txtScalePriceLen"
        Me.txtScalePriceLen.Size = New System.Drawing.Size(41, 20)
        Me.txtScalePriceLen.TabIndex = 10
        '
        'ckScaleActive
        '
        Me.ckScaleActive.AutoSize = True
        Me.ckScaleActive.Location = New System.Drawing.Point(38, 31)
        Me.ckScaleActive.Name = "ckScaleActive"
        Me.ckScaleActive.Size = New System.Drawing.Size(59, 17)
        Me.ckScaleActive.TabIndex = 0
        Me.ckScaleActive.Text = "Enable"
        Me.ckScaleActive.UseVisualStyleBackColor = True
        '
        'tpDocPrefix
        '
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixKnockOff)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixKnockOff)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixCN)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixCN)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixInvoice)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixInvoice)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixStoAdj)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixBchRcvBch)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixBchIssBch)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixBchRcvHQ)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixBchIssHQ)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixStoAdj)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixBchRcvBch)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixBchIssBch)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixBchRcvHQ)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixBchIssHQ)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixExpenses)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixExpenses)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixRefundDpst)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixRefundDpst)
        Me.tpDocPrefix.Controls.Add(Me.lbDocPrefixDpst)
        Me.tpDocPrefix.Controls.Add(Me.Label43)
        Me.tpDocPrefix.Controls.Add(Me.Label42)
        Me.tpDocPrefix.Controls.Add(Me.Label41)
        Me.tpDocPrefix.Controls.Add(Me.Label40)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixDeposit)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixSprCN)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixSprDO)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixReturnSales)
        Me.tpDocPrefix.Controls.Add(Me.txtDocPrefixRcp)
        Me.tpDocPrefix.Location = New System.Drawing.Point(4, 22)
        Me.tpDocPrefix.Name = "tpDocPrefix"
        Me.tpDocPrefix.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocPrefix.Size = New System.Drawing.Size(761, 492)
        Me.tpDocPrefix.TabIndex = 13
        Me.tpDocPrefix.Text = "Document Prefix"
        Me.tpDocPrefix.UseVisualStyleBackColor = True
        '
        'lbDocPrefixKnockOff
        '
        Me.lbDocPrefixKnockOff.AutoSize = True
    End Sub
End Class
