Partial Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.lbDocPrefixKnockOff.Location = New System.Drawing.Point(24, 269)
        Me.lbDocPrefixKnockOff.Name = "lbDocPrefixKnockOff"
        Me.lbDocPrefixKnockOff.Size = New System.Drawing.Size(73, 13)
        Me.lbDocPrefixKnockOff.TabIndex = 16
        Me.lbDocPrefixKnockOff.Text = "Knock Off Inv"
        '
        'txtDocPrefixKnockOff
        '
        Me.txtDocPrefixKnockOff.Location = New System.Drawing.Point(122, 266)
        Me.txtDocPrefixKnockOff.MaxLength = 7
        Me.txtDocPrefixKnockOff.Name = "txtDocPrefixKnockOff"
        Me.txtDocPrefixKnockOff.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixKnockOff.TabIndex = 17
        '
        'lbDocPrefixCN
        '
        Me.lbDocPrefixCN.AutoSize = True
        Me.lbDocPrefixCN.Location = New System.Drawing.Point(24, 243)
        Me.lbDocPrefixCN.Name = "lbDocPrefixCN"
        Me.lbDocPrefixCN.Size = New System.Drawing.Size(22, 13)
        Me.lbDocPrefixCN.TabIndex = 14
        Me.lbDocPrefixCN.Text = "CN"
        '
        'txtDocPrefixCN
        '
        Me.txtDocPrefixCN.Location = New System.Drawing.Point(122, 240)
        Me.txtDocPrefixCN.MaxLength = 7
        Me.txtDocPrefixCN.Name = "txtDocPrefixCN"
        Me.txtDocPrefixCN.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixCN.TabIndex = 15
        '
        'lbDocPrefixInvoice
        '
        Me.lbDocPrefixInvoice.AutoSize = True
        Me.lbDocPrefixInvoice.Location = New System.Drawing.Point(24, 217)
        Me.lbDocPrefixInvoice.Name = "lbDocPrefixInvoice"
        Me.lbDocPrefixInvoice.Size = New System.Drawing.Size(42, 13)
        Me.lbDocPrefixInvoice.TabIndex = 12
        Me.lbDocPrefixInvoice.Text = "Invoice"
        '
        'txtDocPrefixInvoice
        '
        Me.txtDocPrefixInvoice.Location = New System.Drawing.Point(122, 214)
        Me.txtDocPrefixInvoice.MaxLength = 7
        Me.txtDocPrefixInvoice.Name = "txtDocPrefixInvoice"
        Me.txtDocPrefixInvoice.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixInvoice.TabIndex = 13
        '
        'lbDocPrefixStoAdj
        '
        Me.lbDocPrefixStoAdj.AutoSize = True
        Me.lbDocPrefixStoAdj.Location = New System.Drawing.Point(243, 61)
        Me.lbDocPrefixStoAdj.Name = "lbDocPrefixStoAdj"
        Me.lbDocPrefixStoAdj.Size = New System.Drawing.Size(90, 13)
        Me.lbDocPrefixStoAdj.TabIndex = 18
        Me.lbDocPrefixStoAdj.Text = "Stock Adjustment"
        '
        'lbDocPrefixBchRcvBch
        '
        Me.lbDocPrefixBchRcvBch.AutoSize = True
        Me.lbDocPrefixBchRcvBch.Location = New System.Drawing.Point(243, 191)
        Me.lbDocPrefixBchRcvBch.Name = "lbDocPrefixBchRcvBch"
        Me.lbDocPrefixBchRcvBch.Size = New System.Drawing.Size(174, 13)
        Me.lbDocPrefixBchRcvBch.TabIndex = 28
        Me.lbDocPrefixBchRcvBch.Text = "Branches Transfer-Receive-Branch"
        '
        'lbDocPrefixBchIssBch
        '
        Me.lbDocPrefixBchIssBch.AutoSize = True
        Me.lbDocPrefixBchIssBch.Location = New System.Drawing.Point(243, 165)
        Me.lbDocPrefixBchIssBch.Name = "lbDocPrefixBchIssBch"
        Me.lbDocPrefixBchIssBch.Size = New System.Drawing.Size(159, 13)
        Me.lbDocPrefixBchIssBch.TabIndex = 26
        Me.lbDocPrefixBchIssBch.Text = "Branches Transfer-Issue-Branch"
        '
        'lbDocPrefixBchRcvHQ
        '
        Me.lbDocPrefixBchRcvHQ.AutoSize = True
        Me.lbDocPrefixBchRcvHQ.Location = New System.Drawing.Point(243, 139)
        Me.lbDocPrefixBchRcvHQ.Name = "lbDocPrefixBchRcvHQ"
        Me.lbDocPrefixBchRcvHQ.Size = New System.Drawing.Size(156, 13)
        Me.lbDocPrefixBchRcvHQ.TabIndex = 24
        Me.lbDocPrefixBchRcvHQ.Text = "Branches Transfer-Receive-HQ"
        '
        'lbDocPrefixBchIssHQ
        '
        Me.lbDocPrefixBchIssHQ.AutoSize = True
        Me.lbDocPrefixBchIssHQ.Location = New System.Drawing.Point(243, 113)
        Me.lbDocPrefixBchIssHQ.Name = "lbDocPrefixBchIssHQ"
        Me.lbDocPrefixBchIssHQ.Size = New System.Drawing.Size(141, 13)
        Me.lbDocPrefixBchIssHQ.TabIndex = 22
        Me.lbDocPrefixBchIssHQ.Text = "Branches Transfer-Issue-HQ"
        '
        'txtDocPrefixStoAdj
        '
        Me.txtDocPrefixStoAdj.Location = New System.Drawing.Point(426, 58)
        Me.txtDocPrefixStoAdj.MaxLength = 7
        Me.txtDocPrefixStoAdj.Name = "txtDocPrefixStoAdj"
        Me.txtDocPrefixStoAdj.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixStoAdj.TabIndex = 19
        '
        'txtDocPrefixBchRcvBch
        '
        Me.txtDocPrefixBchRcvBch.Location = New System.Drawing.Point(426, 188)
        Me.txtDocPrefixBchRcvBch.MaxLength = 7
        Me.txtDocPrefixBchRcvBch.Name = "txtDocPrefixBchRcvBch"
        Me.txtDocPrefixBchRcvBch.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixBchRcvBch.TabIndex = 29
        '
        'txtDocPrefixBchIssBch
        '
        Me.txtDocPrefixBchIssBch.Location = New System.Drawing.Point(426, 162)
        Me.txtDocPrefixBchIssBch.MaxLength = 7
        Me.txtDocPrefixBchIssBch.Name = "txtDocPrefixBchIssBch"
        Me.txtDocPrefixBchIssBch.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixBchIssBch.TabIndex = 27
        '
        'txtDocPrefixBchRcvHQ
        '
        Me.txtDocPrefixBchRcvHQ.Location = New System.Drawing.Point(426, 136)
        Me.txtDocPrefixBchRcvHQ.MaxLength = 7
        Me.txtDocPrefixBchRcvHQ.Name = "txtDocPrefixBchRcvHQ"
        Me.txtDocPrefixBchRcvHQ.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixBchRcvHQ.TabIndex = 25
        '
        'txtDocPrefixBchIssHQ
        '
        Me.txtDocPrefixBchIssHQ.Location = New System.Drawing.Point(426, 110)
        Me.txtDocPrefixBchIssHQ.MaxLength = 7
        Me.txtDocPrefixBchIssHQ.Name = "txtDocPrefixBchIssHQ"
        Me.txtDocPrefixBchIssHQ.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixBchIssHQ.TabIndex = 23
        '
        'lbDocPrefixExpenses
        '
        Me.lbDocPrefixExpenses.AutoSize = True
        Me.lbDocPrefixExpenses.Location = New System.Drawing.Point(243, 87)
        Me.lbDocPrefixExpenses.Name = "lbDocPrefixExpenses"
        Me.lbDocPrefixExpenses.Size = New System.Drawing.Size(53, 13)
        Me.lbDocPrefixExpenses.TabIndex = 20
        Me.lbDocPrefixExpenses.Text = "Expenses"
        '
        'txtDocPrefixExpenses
        '
        Me.txtDocPrefixExpenses.Location = New System.Drawing.Point(426, 84)
        Me.txtDocPrefixExpenses.MaxLength = 7
        Me.txtDocPrefixExpenses.Name = "txtDocPrefixExpenses"
        Me.txtDocPrefixExpenses.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixExpenses.TabIndex = 21
        '
        'lbDocPrefixRefundDpst
        '
        Me.lbDocPrefixRefundDpst.AutoSize = True
        Me.lbDocPrefixRefundDpst.Location = New System.Drawing.Point(24, 191)
        Me.lbDocPrefixRefundDpst.Name = "lbDocPrefixRefundDpst"
        Me.lbDocPrefixRefundDpst.Size = New System.Drawing.Size(81, 13)
        Me.lbDocPrefixRefundDpst.TabIndex = 10
        Me.lbDocPrefixRefundDpst.Text = "Refund Deposit"
        '
        'txtDocPrefixRefundDpst
        '
        Me.txtDocPrefixRefundDpst.Location = New System.Drawing.Point(122, 188)
        Me.txtDocPrefixRefundDpst.MaxLength = 7
        Me.txtDocPrefixRefundDpst.Name = "txtDocPrefixRefundDpst"
        Me.txtDocPrefixRefundDpst.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixRefundDpst.TabIndex = 11
        '
        'lbDocPrefixDpst
        '
        Me.lbDocPrefixDpst.AutoSize = True
        Me.lbDocPrefixDpst.Location = New System.Drawing.Point(24, 165)
        Me.lbDocPrefixDpst.Name = "lbDocPrefixDpst"
        Me.lbDocPrefixDpst.Size = New System.Drawing.Size(43, 13)
        Me.lbDocPrefixDpst.TabIndex = 8
        Me.lbDocPrefixDpst.Text = "Deposit"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(24, 139)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 13)
        Me.Label43.TabIndex = 6
        Me.Label43.Text = "Supplier Return"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(24, 113)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(88, 13)
        Me.Label42.TabIndex = 4
        Me.Label42.Text = "Supplier Receive"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(24, 87)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(68, 13)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "Return Sales"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(24, 61)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(44, 13)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Receipt"
        '
        'txtDocPrefixDeposit
        '
        Me.txtDocPrefixDeposit.Location = New System.Drawing.Point(122, 162)
        Me.txtDocPrefixDeposit.MaxLength = 7
        Me.txtDocPrefixDeposit.Name = "txtDocPrefixDeposit"
        Me.txtDocPrefixDeposit.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixDeposit.TabIndex = 9
        '
        'txtDocPrefixSprCN
        '
        Me.txtDocPrefixSprCN.Location = New System.Drawing.Point(122, 136)
        Me.txtDocPrefixSprCN.MaxLength = 7
        Me.txtDocPrefixSprCN.Name = "txtDocPrefixSprCN"
        Me.txtDocPrefixSprCN.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixSprCN.TabIndex = 7
        '
        'txtDocPrefixSprDO
        '
        Me.txtDocPrefixSprDO.Location = New System.Drawing.Point(122, 110)
        Me.txtDocPrefixSprDO.MaxLength = 7
        Me.txtDocPrefixSprDO.Name = "txtDocPrefixSprDO"
        Me.txtDocPrefixSprDO.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixSprDO.TabIndex = 5
        '
        'txtDocPrefixReturnSales
        '
        Me.txtDocPrefixReturnSales.Location = New System.Drawing.Point(122, 84)
        Me.txtDocPrefixReturnSales.MaxLength = 7
        Me.txtDocPrefixReturnSales.Name = "txtDocPrefixReturnSales"
        Me.txtDocPrefixReturnSales.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixReturnSales.TabIndex = 3
        '
        'txtDocPrefixRcp
        '
        Me.txtDocPrefixRcp.Location = New System.Drawing.Point(122, 58)
        Me.txtDocPrefixRcp.MaxLength = 7
        Me.txtDocPrefixRcp.Name = "txtDocPrefixRcp"
        Me.txtDocPrefixRcp.Size = New System.Drawing.Size(79, 20)
        Me.txtDocPrefixRcp.TabIndex = 1
        '
        'tpTimeAtt
        '
        Me.tpTimeAtt.Controls.Add(Me.Label48)
        Me.tpTimeAtt.Controls.Add(Me.Label47)
        Me.tpTimeAtt.Controls.Add(Me.dpTimeOut)
        Me.tpTimeAtt.Controls.Add(Me.dpTimeIn)
        Me.tpTimeAtt.Location = New System.Drawing.Point(4, 22)
        Me.tpTimeAtt.Name = "tpTimeAtt"
        Me.tpTimeAtt.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTimeAtt.Size = New System.Drawing.Size(761, 492)
        Me.tpTimeAtt.TabIndex = 14
        Me.tpTimeAtt.Text = "Time Attendance"
        Me.tpTimeAtt.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(40, 72)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(50, 13)
        Me.Label48.TabIndex = 2
        Me.Label48.Text = "Time Out"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(40, 37)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(45, 13)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "Time In "
        '
        'dpTimeOut
        '
        Me.dpTimeOut.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpTimeOut.Location = New System.Drawing.Point(105, 69)
        Me.dpTimeOut.Name = "dpTimeOut"
        Me.dpTimeOut.ShowUpDown = True
        Me.dpTimeOut.Size = New System.Drawing.Size(110, 20)
        Me.dpTimeOut.TabIndex = 3
        '
        'dpTimeIn
        '
        Me.dpTimeIn.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dpTimeIn.Location = New System.Drawing.Point(105, 34)
        Me.dpTimeIn.Name = "dpTimeIn"
        Me.dpTimeIn.ShowUpDown = True
        Me.dpTimeIn.Size = New System.Drawing.Size(110, 20)
        Me.dpTimeIn.TabIndex = 1
        '
        'tpMultiPricing
        '
        Me.tpMultiPricing.Controls.Add(Me.lbPriceGroup5)
        Me.tpMultiPricing.Controls.Add(Me.lbPriceGroup4)
        Me.tpMultiPricing.Controls.Add(Me.lbPriceGroup3)
        Me.tpMultiPricing.Controls.Add(Me.lbPriceGroup2)
        Me.tpMultiPricing.Controls.Add(Me.lbPriceGroup1)
        Me.tpMultiPricing.Controls.Add(Me.txtPriceGroup5)
        Me.tpMultiPricing.Controls.Add(Me.txtPriceGroup4)
        Me.tpMultiPricing.Controls.Add(Me.txtPriceGroup3)
        Me.tpMultiPricing.Controls.Add(Me.txtPriceGroup2)
        Me.tpMultiPricing.Controls.Add(Me.txtPriceGroup1)
        Me.tpMultiPricing.Location = New System.Drawing.Point(4, 22)
        Me.tpMultiPricing.Name = "tpMultiPricing"
        Me.tpMultiPricing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMultiPricing.Size = New System.Drawing.Size(761, 492)
        Me.tpMultiPricing.TabIndex = 16
        Me.tpMultiPricing.Text = "Multi Pricing"
        Me.tpMultiPricing.UseVisualStyleBackColor = True
        '
        'lbPriceGroup5
        '
        Me.lbPriceGroup5.Location = New System.Drawing.Point(21, 133)
        Me.lbPriceGroup5.Name = "lbPriceGroup5"
        Me.lbPriceGroup5.Size = New System.Drawing.Size(126, 13)
        Me.lbPriceGroup5.TabIndex = 8
        Me.lbPriceGroup5.Text = "Price Group Name 4"
        Me.lbPriceGroup5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbPriceGroup4
        '
        Me.lbPriceGroup4.Location = New System.Drawing.Point(21, 107)
        Me.lbPriceGroup4.Name = "lbPriceGroup4"
        Me.lbPriceGroup4.Size = New System.Drawing.Size(126, 13)
        Me.lbPriceGroup4.TabIndex = 6
        Me.lbPriceGroup4.Text = "Price Group Name 3"
        Me.lbPriceGroup4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbPriceGroup3
        '
        Me.lbPriceGroup3.Location = New System.Drawing.Point(21, 81)
        Me.lbPriceGroup3.Name = "lbPriceGroup3"
        Me.lbPriceGroup3.Size = New System.Drawing.Size(126, 13)
        Me.lbPriceGroup3.TabIndex = 4
        Me.lbPriceGroup3.Text = "Price Group Name 2"
        Me.lbPriceGroup3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbPriceGroup2
        '
        Me.lbPriceGroup2.Location = New System.Drawing.Point(21, 55)
        Me.lbPriceGroup2.Name = "lbPriceGroup2"
        Me.lbPriceGroup2.Size = New System.Drawing.Size(126, 13)
        Me.lbPriceGroup2.TabIndex = 2
        Me.lbPriceGroup2.Text = "Price Group Name 1"
        Me.lbPriceGroup2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbPriceGroup1
        '
        Me.lbPriceGroup1.Location = New System.Drawing.Point(12, 29)
        Me.lbPriceGroup1.Name = "lbPriceGroup1"
        Me.lbPriceGroup1.Size = New System.Drawing.Size(126, 13)
        Me.lbPriceGroup1.TabIndex = 0
        Me.lbPriceGroup1.Text = "Price Group Name"
        Me.lbPriceGroup1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPriceGroup5
        '
        Me.txtPriceGroup5.Location = New System.Drawing.Point(153, 130)
        Me.txtPriceGroup5.Name = "txtPriceGroup5"
        Me.txtPriceGroup5.Size = New System.Drawing.Size(110, 20)
        Me.txtPriceGroup5.TabIndex = 9
        '
        'txtPriceGroup4
        '
        Me.txtPriceGroup4.Location = New System.Drawing.Point(153, 104)
        Me.txtPriceGroup4.Name = "txtPriceGroup4"
        Me.txtPriceGroup4.Size = New System.Drawing.Size(110, 20)
        Me.txtPriceGroup4.TabIndex = 7
        '
        'txtPriceGroup3
        '
        Me.txtPriceGroup3.Location = New System.Drawing.Point(153, 78)
        Me.txtPriceGroup3.Name = "txtPriceGroup3"
        Me.txtPriceGroup3.Size = New System.Drawing.Size(110, 20)
        Me.txtPriceGroup3.TabIndex = 5
        '
        'txtPriceGroup2
        '
        Me.txtPriceGroup2.Location = New System.Drawing.Point(153, 52)
        Me.txtPriceGroup2.Name = "txtPriceGroup2"
        Me.txtPriceGroup2.Size = New System.Drawing.Size(110, 20)
        Me.txtPriceGroup2.TabIndex = 3
        '
        'txtPriceGroup1
        '
        Me.txtPriceGroup1.Location = New System.Drawing.Point(153, 26)
        Me.txtPriceGroup1.Name = "txtPriceGroup1"
        Me.txtPriceGroup1.Size = New System.Drawing.Size(110, 20)
        Me.txtPriceGroup1.TabIndex = 1
        Me.txtPriceGroup1.Text = "Default"
        '
        'tpStkDpst
        '
        Me.tpStkDpst.Controls.Add(Me.updnStkDpstDayOfExp)
        Me.tpStkDpst.Controls.Add(Me.Label69)
        Me.tpStkDpst.Location = New System.Drawing.Point(4, 22)
        Me.tpStkDpst.Name = "tpStkDpst"
        Me.tpStkDpst.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStkDpst.Size = New System.Drawing.Size(761, 492)
        Me.tpStkDpst.TabIndex = 20
        Me.tpStkDpst.Text = "Stock Deposit"
        Me.tpStkDpst.UseVisualStyleBackColor = True
        '
        'updnStkDpstDayOfExp
        '
        Me.updnStkDpstDayOfExp.Location = New System.Drawing.Point(151, 27)
        Me.updnStkDpstDayOfExp.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.updnStkDpstDayOfExp.Name = "updnStkDpstDayOfExp"
        Me.updnStkDpstDayOfExp.Size = New System.Drawing.Size(72, 20)
        Me.updnStkDpstDayOfExp.TabIndex = 37
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(19, 29)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(126, 13)
        Me.Label69.TabIndex = 2
        Me.Label69.Text = "Default Day Of Expired"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpDpstTopup
        '
        Me.tpDpstTopup.Controls.Add(Me.Label73)
        Me.tpDpstTopup.Controls.Add(Me.cbTopupPymMth)
        Me.tpDpstTopup.Controls.Add(Me.Label72)
        Me.tpDpstTopup.Controls.Add(Me.Label71)
        Me.tpDpstTopup.Controls.Add(Me.txtTopupFreePercent)
        Me.tpDpstTopup.Controls.Add(Me.Label70)
        Me.tpDpstTopup.Controls.Add(Me.txtTopupMinAmt)
        Me.tpDpstTopup.Location = New System.Drawing.Point(4, 22)
        Me.tpDpstTopup.Name = "tpDpstTopup"
        Me.tpDpstTopup.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDpstTopup.Size = New System.Drawing.Size(761, 492)
        Me.tpDpstTopup.TabIndex = 22
        Me.tpDpstTopup.Text = "Deposit Top Up"
        Me.tpDpstTopup.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(22, 20)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(116, 13)
        Me.Label73.TabIndex = 8
        Me.Label73.Text = "Payment Verify Method"
        '
        'cbTopupPymMth
        '
        Me.cbTopupPymMth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTopupPymMth.FormattingEnabled = True
        Me.cbTopupPymMth.Location = New System.Drawing.Point(147, 17)
        Me.cbTopupPymMth.Name = "cbTopupPymMth"
        Me.cbTopupPymMth.Size = New System.Drawing.Size(121, 21)
        Me.cbTopupPymMth.TabIndex = 7
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(360, 64)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(58, 13)
        Me.Label72.TabIndex = 6
        Me.Label72.Text = "% earnings"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(232, 64)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(60, 13)
        Me.Label71.TabIndex = 4
        Me.Label71.Text = "to get extra"
        '
        'txtTopupFreePercent
        '
        Me.txtTopupFreePercent.Location = New System.Drawing.Point(298, 61)
        Me.txtTopupFreePercent.Name = "txtTopupFreePercent"
        Me.txtTopupFreePercent.Size = New System.Drawing.Size(56, 20)
        Me.txtTopupFreePercent.TabIndex = 5
        Me.txtTopupFreePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(22, 64)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(119, 13)
        Me.Label70.TabIndex = 2
        Me.Label70.Text = "Minimum top up amount"
        '
        'txtTopupMinAmt
        '
        Me.txtTopupMinAmt.Location = New System.Drawing.Point(147, 61)
        Me.txtTopupMinAmt.Name = "txtTopupMinAmt"
        Me.txtTopupMinAmt.Size = New System.Drawing.Size(79, 20)
        Me.txtTopupMinAmt.TabIndex = 3
        Me.txtTopupMinAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpHidden
        '
        Me.tpHidden.Controls.Add(Me.cbMultiCashierType)
        Me.tpHidden.Controls.Add(Me.lbMultiCashierType)
        Me.tpHidden.Controls.Add(Me.ckTimeAttPromptInputBox)
        Me.tpHidden.Controls.Add(Me.cbCostType)
        Me.tpHidden.Controls.Add(Me.Label44)
        Me.tpHidden.Controls.Add(Me.ckAllowRepayment)
        Me.tpHidden.Controls.Add(Me.ckUseGST)
        Me.tpHidden.Controls.Add(Me.ckMultiCashier)
        Me.tpHidden.Controls.Add(Me.ckGSTInclusive)
        Me.tpHidden.Location = New System.Drawing.Point(4, 22)
        Me.tpHidden.Name = "tpHidden"
        Me.tpHidden.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHidden.Size = New System.Drawing.Size(761, 492)
        Me.tpHidden.TabIndex = 15
        Me.tpHidden.Text = "Hidden Setting"
        Me.tpHidden.UseVisualStyleBackColor = True
        '
        'cbMultiCashierType
        '
        Me.cbMultiCashierType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMultiCashierType.FormattingEnabled = True
        Me.cbMultiCashierType.Location = New System.Drawing.Point(60, 53)
        Me.cbMultiCashierType.Name = "cbMultiCashierType"
        Me.cbMultiCashierType.Size = New System.Drawing.Size(141, 21)
        Me.cbMultiCashierType.TabIndex = 2
        '
        'lbMultiCashierType
        '
        Me.lbMultiCashierType.Location = New System.Drawing.Point(57, 37)
        Me.lbMultiCashierType.Name = "lbMultiCashierType"
        Me.lbMultiCashierType.Size = New System.Drawing.Size(126, 13)
        Me.lbMultiCashierType.TabIndex = 1
        Me.lbMultiCashierType.Text = "Multi Cashier Type"
        Me.lbMultiCashierType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ckTimeAttPromptInputBox
        '
        Me.ckTimeAttPromptInputBox.AutoSize = True
        Me.ckTimeAttPromptInputBox.Location = New System.Drawing.Point(41, 177)
        Me.ckTimeAttPromptInputBox.Name = "ckTimeAttPromptInputBox"
        Me.ckTimeAttPromptInputBox.Size = New System.Drawing.Size(149, 17)
        Me.ckTimeAttPromptInputBox.TabIndex = 9
        Me.ckTimeAttPromptInputBox.Text = "Time Att Prompt Input Box"
        Me.ckTimeAttPromptInputBox.UseVisualStyleBackColor = True
        '
        'cbCostType
        '
        Me.cbCostType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCostType.FormattingEnabled = True
        Me.cbCostType.Location = New System.Drawing.Point(447, 15)
        Me.cbCostType.Name = "cbCostType"
        Me.cbCostType.Size = New System.Drawing.Size(141, 21)
        Me.cbCostType.TabIndex = 4
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(315, 18)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(126, 13)
        Me.Label44.TabIndex = 3
        Me.Label44.Text = "Calculate Cost Type"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckAllowRepayment
        '
        Me.ckAllowRepayment.AutoSize = True
        Me.ckAllowRepayment.Location = New System.Drawing.Point(41, 155)
        Me.ckAllowRepayment.Name = "ckAllowRepayment"
        Me.ckAllowRepayment.Size = New System.Drawing.Size(108, 17)
        Me.ckAllowRepayment.TabIndex = 8
        Me.ckAllowRepayment.Text = "Allow Repayment"
        Me.ckAllowRepayment.UseVisualStyleBackColor = True
        '
        'ckUseGST
        '
        Me.ckUseGST.AutoSize = True
        Me.ckUseGST.Location = New System.Drawing.Point(142, 108)
        Me.ckUseGST.Name = "ckUseGST"
        Me.ckUseGST.Size = New System.Drawing.Size(70, 17)
        Me.ckUseGST.TabIndex = 6
        Me.ckUseGST.Text = "Use GST"
        Me.ckUseGST.UseVisualStyleBackColor = True
        '
        'ckMultiCashier
        '
        Me.ckMultiCashier.AutoSize = True
        Me.ckMultiCashier.Location = New System.Drawing.Point(41, 17)
        Me.ckMultiCashier.Name = "ckMultiCashier"
        Me.ckMultiCashier.Size = New System.Drawing.Size(108, 17)
        Me.ckMultiCashier.TabIndex = 0
        Me.ckMultiCashier.Text = "Use Multi Cashier"
        Me.ckMultiCashier.UseVisualStyleBackColor = True
        '
        'ckGSTInclusive
        '
        Me.ckGSTInclusive.AutoSize = True
        Me.ckGSTInclusive.Location = New System.Drawing.Point(41, 108)
        Me.ckGSTInclusive.Name = "ckGSTInclusive"
        Me.ckGSTInclusive.Size = New System.Drawing.Size(93, 17)
        Me.ckGSTInclusive.TabIndex = 5
        Me.ckGSTInclusive.Text = "GST Inclusive"
        Me.ckGSTInclusive.UseVisualStyleBackColor = True
        '
        'tpRtlBtn
        '
        Me.tpRtlBtn.Controls.Add(Me.Label51)
        Me.tpRtlBtn.Controls.Add(Me.Label50)
        Me.tpRtlBtn.Controls.Add(Me.btDel)
        Me.tpRtlBtn.Controls.Add(Me.btAdd)
        Me.tpRtlBtn.Controls.Add(Me.lstBtnSel)
        Me.tpRtlBtn.Controls.Add(Me.lstBtnList)
        Me.tpRtlBtn.Location = New System.Drawing.Point(4, 22)
        Me.tpRtlBtn.Name = "tpRtlBtn"
        Me.tpRtlBtn.Padding = New System.Windows.Forms.Padding(3)
        Me.tpRtlBtn.Size = New System.Drawing.Size(761, 492)
        Me.tpRtlBtn.TabIndex = 17
        Me.tpRtlBtn.Text = "Retail Button"
        Me.tpRtlBtn.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(285, 33)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(94, 13)
        Me.Label51.TabIndex = 2
        Me.Label51.Text = "Button Show In UI"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(50, 33)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(89, 13)
        Me.Label50.TabIndex = 0
        Me.Label50.Text = "Button Hide In UI"
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(244, 165)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(38, 23)
        Me.btDel.TabIndex = 5
        Me.btDel.Text = "<"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(244, 121)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(38, 23)
        Me.btAdd.TabIndex = 4
        Me.btAdd.Text = ">"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'lstBtnSel
        '
        Me.lstBtnSel.FormattingEnabled = True
        Me.lstBtnSel.Location = New System.Drawing.Point(288, 54)
        Me.lstBtnSel.Name = "lstBtnSel"
        Me.lstBtnSel.Size = New System.Drawing.Size(186, 238)
        Me.lstBtnSel.TabIndex = 3
        '
        'lstBtnList
        '
        Me.lstBtnList.FormattingEnabled = True
        Me.lstBtnList.Location = New System.Drawing.Point(53, 52)
        Me.lstBtnList.Name = "lstBtnList"
        Me.lstBtnList.Size = New System.Drawing.Size(186, 238)
        Me.lstBtnList.TabIndex = 1
        '
        'tpPostchat
        '
        Me.tpPostchat.Controls.Add(Me.gbxPostchatRcp)
        Me.tpPostchat.Controls.Add(Me.GroupBox1)
        Me.tpPostchat.Location = New System.Drawing.Point(4, 22)
        Me.tpPostchat.Name = "tpPostchat"
        Me.tpPostchat.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPostchat.Size = New System.Drawing.Size(761, 492)
        Me.tpPostchat.TabIndex = 19
        Me.tpPostchat.Text = "Postchat"
        Me.tpPostchat.UseVisualStyleBackColor = True
        '
        'gbxPostchatRcp
        '
        Me.gbxPostchatRcp.Controls.Add(Me.Label63)
        Me.gbxPostchatRcp.Controls.Add(Me.txtSenderTokenRcp)
        Me.gbxPostchatRcp.Controls.Add(Me.Label65)
        Me.gbxPostchatRcp.Controls.Add(Me.txtChatAccTokenRcp)
        Me.gbxPostchatRcp.Location = New System.Drawing.Point(280, 15)
        Me.gbxPostchatRcp.Name = "gbxPostchatRcp"
        Me.gbxPostchatRcp.Size = New System.Drawing.Size(209, 108)
        Me.gbxPostchatRcp.TabIndex = 1
        Me.gbxPostchatRcp.TabStop = False
        Me.gbxPostchatRcp.Text = "Receipt"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(6, 35)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(81, 13)
        Me.Label63.TabIndex = 0
        Me.Label63.Text = "Account Token"
        '
        'txtSenderTokenRcp
        '
        Me.txtSenderTokenRcp.Location = New System.Drawing.Point(93, 58)
        Me.txtSenderTokenRcp.Name = "txtSenderTokenRcp"
        Me.txtSenderTokenRcp.Size = New System.Drawing.Size(100, 20)
        Me.txtSenderTokenRcp.TabIndex = 3
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(6, 61)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(75, 13)
        Me.Label65.TabIndex = 2
        Me.Label65.Text = "Sender Token"
        '
        'txtChatAccTokenRcp
        '
        Me.txtChatAccTokenRcp.Location = New System.Drawing.Point(93, 32)
        Me.txtChatAccTokenRcp.Name = "txtChatAccTokenRcp"
        Me.txtChatAccTokenRcp.Size = New System.Drawing.Size(100, 20)
        Me.txtChatAccTokenRcp.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label67)
        Me.GroupBox1.Controls.Add(Me.Label61)
        Me.GroupBox1.Controls.Add(Me.cbRptEODPostchat)
        Me.GroupBox1.Controls.Add(Me.txtSenderTokenEOD)
        Me.GroupBox1.Controls.Add(Me.Label68)
        Me.GroupBox1.Controls.Add(Me.Label62)
        Me.GroupBox1.Controls.Add(Me.cbRptCloseCashPostchat)
        Me.GroupBox1.Controls.Add(Me.txtChatAccTokenEOD)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(259, 151)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "End of Day && Reporting"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(38, 117)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(65, 13)
        Me.Label67.TabIndex = 6
        Me.Label67.Text = "EOD Report"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(22, 35)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(81, 13)
        Me.Label61.TabIndex = 0
        Me.Label61.Text = "Account Token"
        '
        'cbRptEODPostchat
        '
        Me.cbRptEODPostchat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRptEODPostchat.FormattingEnabled = True
        Me.cbRptEODPostchat.Location = New System.Drawing.Point(109, 114)
        Me.cbRptEODPostchat.Name = "cbRptEODPostchat"
        Me.cbRptEODPostchat.Size = New System.Drawing.Size(141, 21)
        Me.cbRptEODPostchat.TabIndex = 7
        '
        'txtSenderTokenEOD
        '
        Me.txtSenderTokenEOD.Location = New System.Drawing.Point(109, 58)
        Me.txtSenderTokenEOD.Name = "txtSenderTokenEOD"
        Me.txtSenderTokenEOD.Size = New System.Drawing.Size(100, 20)
        Me.txtSenderTokenEOD.TabIndex = 3
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(8, 91)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(95, 13)
        Me.Label68.TabIndex = 4
        Me.Label68.Text = "Close Cash Report"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(22, 61)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(75, 13)
        Me.Label62.TabIndex = 2
        Me.Label62.Text = "Sender Token"
        '
        'cbRptCloseCashPostchat
        '
        Me.cbRptCloseCashPostchat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRptCloseCashPostchat.FormattingEnabled = True
        Me.cbRptCloseCashPostchat.Location = New System.Drawing.Point(109, 87)
        Me.cbRptCloseCashPostchat.Name = "cbRptCloseCashPostchat"
        Me.cbRptCloseCashPostchat.Size = New System.Drawing.Size(141, 21)
        Me.cbRptCloseCashPostchat.TabIndex = 5
        '
        'txtChatAccTokenEOD
        '
        Me.txtChatAccTokenEOD.Location = New System.Drawing.Point(109, 32)
        Me.txtChatAccTokenEOD.Name = "txtChatAccTokenEOD"
        Me.txtChatAccTokenEOD.Size = New System.Drawing.Size(100, 20)
        Me.txtChatAccTokenEOD.TabIndex = 1
        '
        'ckCanUseNewLineInItemName
        '
        Me.ckCanUseNewLineInItemName.AutoSize = True
        Me.ckCanUseNewLineInItemName.Location = New System.Drawing.Point(499, 348)
        Me.ckCanUseNewLineInItemName.Name = "ckCanUseNewLineInItemName"
        Me.ckCanUseNewLineInItemName.Size = New System.Drawing.Size(181, 17)
        Me.ckCanUseNewLineInItemName.TabIndex = 61
        Me.ckCanUseNewLineInItemName.Text = "Can Use New Line In Item Name"
        Me.ckCanUseNewLineInItemName.UseVisualStyleBackColor = True
        '
        'dlgAdvSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 571)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAdvSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advance Setting"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabMain.ResumeLayout(False)
        Me.tbGeneral.ResumeLayout(False)
        Me.tbGeneral.PerformLayout()
        Me.tbPrinter.ResumeLayout(False)
        Me.tbPrinter.PerformLayout()
        CType(Me.dgRcpPnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbDrawer.ResumeLayout(False)
        Me.tbDrawer.PerformLayout()
        CType(Me.dgDrw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMenuBtn.ResumeLayout(False)
        Me.tbMenuBtn.PerformLayout()
        CType(Me.updnPropFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnMnFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnMnColNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnCatColNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnCatRowNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbReport.ResumeLayout(False)
        Me.tbReport.PerformLayout()
        Me.tbReceipt.ResumeLayout(False)
        Me.tbReceipt.PerformLayout()
        Me.tbDept.ResumeLayout(False)
        Me.tbDept.PerformLayout()
        Me.gbxKtnList.ResumeLayout(False)
        Me.gbxKtnList.PerformLayout()
        CType(Me.updnKtnListFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTblCtrl.ResumeLayout(False)
        Me.tpTblCtrl.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.updnTblFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCashier.ResumeLayout(False)
        Me.tpCashier.PerformLayout()
        Me.tbEmail.ResumeLayout(False)
        Me.tbEmail.PerformLayout()
        Me.tbLoyalty.ResumeLayout(False)
        Me.tbLoyalty.PerformLayout()
        Me.tbPCKtn.ResumeLayout(False)
        Me.tbPCKtn.PerformLayout()
        CType(Me.dgPCKtnPnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCstPoint.ResumeLayout(False)
        Me.tpCstPoint.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpWhatsApp.ResumeLayout(False)
        Me.tpWhatsApp.PerformLayout()
        Me.tpWeighingScale.ResumeLayout(False)
        Me.tpWeighingScale.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtScaleQtyDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScaleItemCodeStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScaleQtyLen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScaleQtyStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScaleItemCodeLen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScalePriceDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScalePriceStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScalePriceLen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDocPrefix.ResumeLayout(False)
        Me.tpDocPrefix.PerformLayout()
        Me.tpTimeAtt.ResumeLayout(False)
        Me.tpTimeAtt.PerformLayout()
        Me.tpMultiPricing.ResumeLayout(False)
        Me.tpMultiPricing.PerformLayout()
        Me.tpStkDpst.ResumeLayout(False)
        CType(Me.updnStkDpstDayOfExp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDpstTopup.ResumeLayout(False)
        Me.tpDpstTopup.PerformLayout()
        Me.tpHidden.ResumeLayout(False)
        Me.tpHidden.PerformLayout()
        Me.tpRtlBtn.ResumeLayout(False)
        Me.tpRtlBtn.PerformLayout()
        Me.tpPostchat.ResumeLayout(False)
        Me.gbxPostchatRcp.ResumeLayout(False)
        Me.gbxPostchatRcp.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
