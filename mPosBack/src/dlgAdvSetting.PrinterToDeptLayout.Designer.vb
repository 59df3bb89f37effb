Partial Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label46.Location = New System.Drawing.Point(6, 225)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(126, 13)
        Me.Label46.TabIndex = 15
        Me.Label46.Text = "Non Tax Code"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label46.Visible = False
        Me.Label45.Location = New System.Drawing.Point(4, 198)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(126, 13)
        Me.Label45.TabIndex = 13
        Me.Label45.Text = "Tax Code"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label45.Visible = False
        Me.Label31.Location = New System.Drawing.Point(4, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(126, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Gov Tax Display"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label14.Location = New System.Drawing.Point(4, 94)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(126, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Service Chg Display"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbPrinter
        '
        Me.tbPrinter.Controls.Add(Me.btPntDel)
        Me.tbPrinter.Controls.Add(Me.Label5)
        Me.tbPrinter.Controls.Add(Me.dgRcpPnt)
        Me.tbPrinter.Location = New System.Drawing.Point(4, 22)
        Me.tbPrinter.Name = "tbPrinter"
        Me.tbPrinter.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPrinter.Size = New System.Drawing.Size(761, 492)
        Me.tbPrinter.TabIndex = 1
        Me.tbPrinter.Text = "Printer"
        Me.tbPrinter.UseVisualStyleBackColor = True
        '
        'btPntDel
        '
        Me.btPntDel.Location = New System.Drawing.Point(6, 297)
        Me.btPntDel.Name = "btPntDel"
        Me.btPntDel.Size = New System.Drawing.Size(75, 23)
        Me.btPntDel.TabIndex = 2
        Me.btPntDel.Text = "Delete"
        Me.btPntDel.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Receipt printer"
        '
        'dgRcpPnt
        '
        Me.dgRcpPnt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgRcpPnt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgRcpPnt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgRcpPnt.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgRcpPnt.Location = New System.Drawing.Point(6, 24)
        Me.dgRcpPnt.Name = "dgRcpPnt"
        Me.dgRcpPnt.Size = New System.Drawing.Size(749, 267)
        Me.dgRcpPnt.TabIndex = 1
        '
        'tbDrawer
        '
        Me.tbDrawer.Controls.Add(Me.btDrwDel)
        Me.tbDrawer.Controls.Add(Me.Label6)
        Me.tbDrawer.Controls.Add(Me.dgDrw)
        Me.tbDrawer.Location = New System.Drawing.Point(4, 22)
        Me.tbDrawer.Name = "tbDrawer"
        Me.tbDrawer.Padding = New System.Windows.Forms.Padding(3)
        Me.tbDrawer.Size = New System.Drawing.Size(761, 492)
        Me.tbDrawer.TabIndex = 3
        Me.tbDrawer.Text = "Drawer"
        Me.tbDrawer.UseVisualStyleBackColor = True
        '
        'btDrwDel
        '
        Me.btDrwDel.Location = New System.Drawing.Point(6, 296)
        Me.btDrwDel.Name = "btDrwDel"
        Me.btDrwDel.Size = New System.Drawing.Size(75, 23)
        Me.btDrwDel.TabIndex = 2
        Me.btDrwDel.Text = "Delete"
        Me.btDrwDel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Drawer setting"
        '
        'dgDrw
        '
        Me.dgDrw.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgDrw.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgDrw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgDrw.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgDrw.Location = New System.Drawing.Point(6, 24)
        Me.dgDrw.Name = "dgDrw"
        Me.dgDrw.Size = New System.Drawing.Size(749, 266)
        Me.dgDrw.TabIndex = 1
        '
        'tbMenuBtn
        '
        Me.tbMenuBtn.Controls.Add(Me.ckCombineUICategory)
        Me.tbMenuBtn.Controls.Add(Me.ckPCMenuGotoRootAfterOrder)
        Me.tbMenuBtn.Controls.Add(Me.updnPropFontSize)
        Me.tbMenuBtn.Controls.Add(Me.updnMnFontSize)
        Me.tbMenuBtn.Controls.Add(Me.updnRowHeight)
        Me.tbMenuBtn.Controls.Add(Me.Label13)
        Me.tbMenuBtn.Controls.Add(Me.updnMnColNum)
        Me.tbMenuBtn.Controls.Add(Me.Label12)
        Me.tbMenuBtn.Controls.Add(Me.updnCatColNum)
        Me.tbMenuBtn.Controls.Add(Me.Label11)
        Me.tbMenuBtn.Controls.Add(Me.updnCatRowNum)
        Me.tbMenuBtn.Controls.Add(Me.Label9)
        Me.tbMenuBtn.Controls.Add(Me.Label4)
        Me.tbMenuBtn.Controls.Add(Me.Label8)
        Me.tbMenuBtn.Controls.Add(Me.ckMobileMenuGotoRootAfterOrder)
        Me.tbMenuBtn.Controls.Add(Me.ckSwapMenu)
        Me.tbMenuBtn.Location = New System.Drawing.Point(4, 22)
        Me.tbMenuBtn.Name = "tbMenuBtn"
        Me.tbMenuBtn.Padding = New System.Windows.Forms.Padding(3)
        Me.tbMenuBtn.Size = New System.Drawing.Size(761, 492)
        Me.tbMenuBtn.TabIndex = 2
        Me.tbMenuBtn.Text = "Menu Button"
        Me.tbMenuBtn.UseVisualStyleBackColor = True
        '
        'ckCombineUICategory
        '
        Me.ckCombineUICategory.AutoSize = True
        Me.ckCombineUICategory.Location = New System.Drawing.Point(106, 269)
        Me.ckCombineUICategory.Name = "ckCombineUICategory"
        Me.ckCombineUICategory.Size = New System.Drawing.Size(126, 17)
        Me.ckCombineUICategory.TabIndex = 15
        Me.ckCombineUICategory.Text = "Combine UI Category"
        Me.ckCombineUICategory.UseVisualStyleBackColor = True
        '
        'ckPCMenuGotoRootAfterOrder
        '
        Me.ckPCMenuGotoRootAfterOrder.AutoSize = True
        Me.ckPCMenuGotoRootAfterOrder.Location = New System.Drawing.Point(106, 246)
        Me.ckPCMenuGotoRootAfterOrder.Name = "ckPCMenuGotoRootAfterOrder"
        Me.ckPCMenuGotoRootAfterOrder.Size = New System.Drawing.Size(179, 17)
        Me.ckPCMenuGotoRootAfterOrder.TabIndex = 14
        Me.ckPCMenuGotoRootAfterOrder.Text = "PC Menu Goto Root After Order "
        Me.ckPCMenuGotoRootAfterOrder.UseVisualStyleBackColor = True
        '
        'updnPropFontSize
        '
        Me.updnPropFontSize.Location = New System.Drawing.Point(162, 163)
        Me.updnPropFontSize.Name = "updnPropFontSize"
        Me.updnPropFontSize.Size = New System.Drawing.Size(72, 20)
        Me.updnPropFontSize.TabIndex = 11
        '
        'updnMnFontSize
        '
        Me.updnMnFontSize.Location = New System.Drawing.Point(162, 137)
        Me.updnMnFontSize.Name = "updnMnFontSize"
        Me.updnMnFontSize.Size = New System.Drawing.Size(72, 20)
        Me.updnMnFontSize.TabIndex = 9
        '
        'updnRowHeight
        '
        Me.updnRowHeight.Location = New System.Drawing.Point(162, 111)
        Me.updnRowHeight.Name = "updnRowHeight"
        Me.updnRowHeight.Size = New System.Drawing.Size(72, 20)
        Me.updnRowHeight.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 166)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(142, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Property Font Size"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnMnColNum
        '
        Me.updnMnColNum.Location = New System.Drawing.Point(162, 85)
        Me.updnMnColNum.Name = "updnMnColNum"
        Me.updnMnColNum.Size = New System.Drawing.Size(72, 20)
        Me.updnMnColNum.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 140)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(142, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Menu Font Size"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnCatColNum
        '
        Me.updnCatColNum.Location = New System.Drawing.Point(162, 59)
        Me.updnCatColNum.Name = "updnCatColNum"
        Me.updnCatColNum.Size = New System.Drawing.Size(72, 20)
        Me.updnCatColNum.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 114)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(142, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Height of Row"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'updnCatRowNum
        '
        Me.updnCatRowNum.Location = New System.Drawing.Point(162, 33)
        Me.updnCatRowNum.Name = "updnCatRowNum"
        Me.updnCatRowNum.Size = New System.Drawing.Size(72, 20)
        Me.updnCatRowNum.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(142, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Item Num of Column"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Category Num of Row"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(142, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Category Num of Column"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckMobileMenuGotoRootAfterOrder
        '
        Me.ckMobileMenuGotoRootAfterOrder.AutoSize = True
        Me.ckMobileMenuGotoRootAfterOrder.Location = New System.Drawing.Point(106, 223)
        Me.ckMobileMenuGotoRootAfterOrder.Name = "ckMobileMenuGotoRootAfterOrder"
        Me.ckMobileMenuGotoRootAfterOrder.Size = New System.Drawing.Size(196, 17)
        Me.ckMobileMenuGotoRootAfterOrder.TabIndex = 13
        Me.ckMobileMenuGotoRootAfterOrder.Text = "Mobile Menu Goto Root After Order "
        Me.ckMobileMenuGotoRootAfterOrder.UseVisualStyleBackColor = True
        '
        'ckSwapMenu
        '
        Me.ckSwapMenu.AutoSize = True
        Me.ckSwapMenu.Location = New System.Drawing.Point(106, 199)
        Me.ckSwapMenu.Name = "ckSwapMenu"
        Me.ckSwapMenu.Size = New System.Drawing.Size(130, 17)
        Me.ckSwapMenu.TabIndex = 12
        Me.ckSwapMenu.Text = "Menu Swap Selection"
        Me.ckSwapMenu.UseVisualStyleBackColor = True
        '
        'tbReport
        '
        Me.tbReport.Controls.Add(Me.ckTimeAttShowAllDate)
        Me.tbReport.Controls.Add(Me.Label54)
        Me.tbReport.Controls.Add(Me.cbRptEOD)
        Me.tbReport.Controls.Add(Me.txtReportMaxRoll)
        Me.tbReport.Controls.Add(Me.Label52)
        Me.tbReport.Controls.Add(Me.Label15)
        Me.tbReport.Controls.Add(Me.cbRptCloseCash)
        Me.tbReport.Location = New System.Drawing.Point(4, 22)
        Me.tbReport.Name = "tbReport"
        Me.tbReport.Padding = New System.Windows.Forms.Padding(3)
        Me.tbReport.Size = New System.Drawing.Size(761, 492)
        Me.tbReport.TabIndex = 4
        Me.tbReport.Text = "Report"
        Me.tbReport.UseVisualStyleBackColor = True
        '
        'ckTimeAttShowAllDate
        '
        Me.ckTimeAttShowAllDate.AutoSize = True
        Me.ckTimeAttShowAllDate.Location = New System.Drawing.Point(418, 26)
        Me.ckTimeAttShowAllDate.Name = "ckTimeAttShowAllDate"
        Me.ckTimeAttShowAllDate.Size = New System.Drawing.Size(212, 17)
        Me.ckTimeAttShowAllDate.TabIndex = 8
        Me.ckTimeAttShowAllDate.Text = "Time Attendance Report Show All Date"
        Me.ckTimeAttShowAllDate.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(66, 65)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(65, 13)
        Me.Label54.TabIndex = 2
        Me.Label54.Text = "EOD Report"
        '
        'cbRptEOD
        '
        Me.cbRptEOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRptEOD.FormattingEnabled = True
        Me.cbRptEOD.Location = New System.Drawing.Point(137, 62)
        Me.cbRptEOD.Name = "cbRptEOD"
        Me.cbRptEOD.Size = New System.Drawing.Size(141, 21)
        Me.cbRptEOD.TabIndex = 3
        '
        'txtReportMaxRoll
        '
        Me.txtReportMaxRoll.Location = New System.Drawing.Point(137, 100)
        Me.txtReportMaxRoll.MaxLength = 12
        Me.txtReportMaxRoll.Name = "txtReportMaxRoll"
        Me.txtReportMaxRoll.Size = New System.Drawing.Size(141, 20)
        Me.txtReportMaxRoll.TabIndex = 7
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(5, 102)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(126, 13)
        Me.Label52.TabIndex = 6
        Me.Label52.Text = "Report Max Rows"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(36, 28)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Close Cash Report"
        '
        'cbRptCloseCash
        '
        Me.cbRptCloseCash.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRptCloseCash.FormattingEnabled = True
        Me.cbRptCloseCash.Location = New System.Drawing.Point(137, 24)
        Me.cbRptCloseCash.Name = "cbRptCloseCash"
        Me.cbRptCloseCash.Size = New System.Drawing.Size(141, 21)
        Me.cbRptCloseCash.TabIndex = 1
        '
        'tbReceipt
        '
        Me.tbReceipt.Controls.Add(Me.cbRcpPaperType)
        Me.tbReceipt.Controls.Add(Me.Label49)
        Me.tbReceipt.Controls.Add(Me.cbPntRcp)
        Me.tbReceipt.Controls.Add(Me.lbPntRcp)
        Me.tbReceipt.Controls.Add(Me.ckOrderListShowLineAmt)
        Me.tbReceipt.Controls.Add(Me.cbQueueNoType)
        Me.tbReceipt.Controls.Add(Me.lbQueueNoType)
        Me.tbReceipt.Controls.Add(Me.ckShowZeroAmtPropOnRcp)
        Me.tbReceipt.Controls.Add(Me.ckShowTakeAwayOnRcp)
        Me.tbReceipt.Controls.Add(Me.ckPrintDuplicateRcp)
        Me.tbReceipt.Controls.Add(Me.cbOrderListType)
        Me.tbReceipt.Controls.Add(Me.Label59)
        Me.tbReceipt.Controls.Add(Me.ckShowICNoOnRcp)
        Me.tbReceipt.Controls.Add(Me.ckRcpItemCombine)
        Me.tbReceipt.Controls.Add(Me.ckRcpItemHideIfLineAmtZero)
        Me.tbReceipt.Controls.Add(Me.cbRcpRefundType)
        Me.tbReceipt.Controls.Add(Me.lbRcpRefundType)
        Me.tbReceipt.Controls.Add(Me.cbPropListType)
        Me.tbReceipt.Controls.Add(Me.Label55)
        Me.tbReceipt.Controls.Add(Me.ckShowPropOnOrderList)
        Me.tbReceipt.Controls.Add(Me.ckShowPaxOnRcp)
        Me.tbReceipt.Controls.Add(Me.ckShowWeightOnReceipt)
        Me.tbReceipt.Controls.Add(Me.ckDuplicateCopyOnRcp)
        Me.tbReceipt.Controls.Add(Me.cbTrnDtlDesp2)
        Me.tbReceipt.Controls.Add(Me.lbTrnDtlDesp2)
        Me.tbReceipt.Controls.Add(Me.cbReceiptFormat)
        Me.tbReceipt.Controls.Add(Me.lbReceiptFormat)
        Me.tbReceipt.Controls.Add(Me.txtRcpAddrFontSize)
        Me.tbReceipt.Controls.Add(Me.ckPrintTableReceipt)
        Me.tbReceipt.Controls.Add(Me.btRcpRoundingType)
        Me.tbReceipt.Controls.Add(Me.ckPrintOutVoidAudit)
        Me.tbReceipt.Controls.Add(Me.cbRcpStyle)
        Me.tbReceipt.Controls.Add(Me.cbRoundAmtType)
        Me.tbReceipt.Controls.Add(Me.txtEndOfReceipt)
        Me.tbReceipt.Controls.Add(Me.Label29)
        Me.tbReceipt.Controls.Add(Me.Label17)
        Me.tbReceipt.Controls.Add(Me.Label18)
        Me.tbReceipt.Controls.Add(Me.Label16)
        Me.tbReceipt.Location = New System.Drawing.Point(4, 22)
        Me.tbReceipt.Name = "tbReceipt"
        Me.tbReceipt.Padding = New System.Windows.Forms.Padding(3)
        Me.tbReceipt.Size = New System.Drawing.Size(761, 492)
        Me.tbReceipt.TabIndex = 5
        Me.tbReceipt.Text = "Receipt"
        Me.tbReceipt.UseVisualStyleBackColor = True
        '
        'cbRcpPaperType
        '
        Me.cbRcpPaperType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRcpPaperType.FormattingEnabled = True
        Me.cbRcpPaperType.Location = New System.Drawing.Point(178, 6)
        Me.cbRcpPaperType.Name = "cbRcpPaperType"
        Me.cbRcpPaperType.Size = New System.Drawing.Size(156, 21)
        Me.cbRcpPaperType.TabIndex = 37
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(46, 10)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(126, 13)
        Me.Label49.TabIndex = 36
        Me.Label49.Text = "Receipt Paper Type"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbPntRcp
        '
        Me.cbPntRcp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPntRcp.FormattingEnabled = True
        Me.cbPntRcp.Location = New System.Drawing.Point(178, 33)
        Me.cbPntRcp.Name = "cbPntRcp"
        Me.cbPntRcp.Size = New System.Drawing.Size(156, 21)
        Me.cbPntRcp.TabIndex = 35
        '
        'lbPntRcp
        '
        Me.lbPntRcp.Location = New System.Drawing.Point(46, 36)
        Me.lbPntRcp.Name = "lbPntRcp"
        Me.lbPntRcp.Size = New System.Drawing.Size(126, 13)
        Me.lbPntRcp.TabIndex = 34
        Me.lbPntRcp.Text = "Print Receipt"
        Me.lbPntRcp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckOrderListShowLineAmt
        '
        Me.ckOrderListShowLineAmt.AutoSize = True
        Me.ckOrderListShowLineAmt.Location = New System.Drawing.Point(194, 380)
        Me.ckOrderListShowLineAmt.Name = "ckOrderListShowLineAmt"
        Me.ckOrderListShowLineAmt.Size = New System.Drawing.Size(180, 17)
        Me.ckOrderListShowLineAmt.TabIndex = 33
        Me.ckOrderListShowLineAmt.Text = "Show Line Amount On Order List"
        Me.ckOrderListShowLineAmt.UseVisualStyleBackColor = True
        '
        'cbQueueNoType
        '
        Me.cbQueueNoType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQueueNoType.FormattingEnabled = True
        Me.cbQueueNoType.Location = New System.Drawing.Point(178, 278)
        Me.cbQueueNoType.Name = "cbQueueNoType"
        Me.cbQueueNoType.Size = New System.Drawing.Size(157, 21)
        Me.cbQueueNoType.TabIndex = 17
        '
        'lbQueueNoType
        '
        Me.lbQueueNoType.Location = New System.Drawing.Point(45, 280)
        Me.lbQueueNoType.Name = "lbQueueNoType"
        Me.lbQueueNoType.Size = New System.Drawing.Size(126, 13)
        Me.lbQueueNoType.TabIndex = 16
        Me.lbQueueNoType.Text = "Queue No Type"
        Me.lbQueueNoType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckShowZeroAmtPropOnRcp
        '
        Me.ckShowZeroAmtPropOnRcp.AutoSize = True
        Me.ckShowZeroAmtPropOnRcp.Location = New System.Drawing.Point(387, 357)
        Me.ckShowZeroAmtPropOnRcp.Name = "ckShowZeroAmtPropOnRcp"
        Me.ckShowZeroAmtPropOnRcp.Size = New System.Drawing.Size(224, 17)
        Me.ckShowZeroAmtPropOnRcp.TabIndex = 24
        Me.ckShowZeroAmtPropOnRcp.Text = "Show Zero Amount Properties On Receipt"
        Me.ckShowZeroAmtPropOnRcp.UseVisualStyleBackColor = True
        '
        'ckShowTakeAwayOnRcp
        '
        Me.ckShowTakeAwayOnRcp.AutoSize = True
        Me.ckShowTakeAwayOnRcp.Location = New System.Drawing.Point(387, 334)
        Me.ckShowTakeAwayOnRcp.Name = "ckShowTakeAwayOnRcp"
        Me.ckShowTakeAwayOnRcp.Size = New System.Drawing.Size(167, 17)
        Me.ckShowTakeAwayOnRcp.TabIndex = 23
        Me.ckShowTakeAwayOnRcp.Text = "Show Take Away On Receipt"
        Me.ckShowTakeAwayOnRcp.UseVisualStyleBackColor = True
        '
        'ckPrintDuplicateRcp
        '
        Me.ckPrintDuplicateRcp.AutoSize = True
        Me.ckPrintDuplicateRcp.Location = New System.Drawing.Point(387, 173)
        Me.ckPrintDuplicateRcp.Name = "ckPrintDuplicateRcp"
        Me.ckPrintDuplicateRcp.Size = New System.Drawing.Size(135, 17)
        Me.ckPrintDuplicateRcp.TabIndex = 22
        Me.ckPrintDuplicateRcp.Text = "Print Duplicate Receipt"
        Me.ckPrintDuplicateRcp.UseVisualStyleBackColor = True
        '
        'cbOrderListType
        '
        Me.cbOrderListType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOrderListType.FormattingEnabled = True
        Me.cbOrderListType.Location = New System.Drawing.Point(178, 305)
        Me.cbOrderListType.Name = "cbOrderListType"
        Me.cbOrderListType.Size = New System.Drawing.Size(157, 21)
        Me.cbOrderListType.TabIndex = 0
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(51, 309)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(121, 18)
        Me.Label59.TabIndex = 32
        Me.Label59.Text = "Order List Type"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckShowICNoOnRcp
        '
        Me.ckShowICNoOnRcp.AutoSize = True
        Me.ckShowICNoOnRcp.Location = New System.Drawing.Point(387, 311)
        Me.ckShowICNoOnRcp.Name = "ckShowICNoOnRcp"
        Me.ckShowICNoOnRcp.Size = New System.Drawing.Size(140, 17)
        Me.ckShowICNoOnRcp.TabIndex = 21
        Me.ckShowICNoOnRcp.Text = "Show IC No On Receipt"
        Me.ckShowICNoOnRcp.UseVisualStyleBackColor = True
        '
        'ckRcpItemCombine
        '
        Me.ckRcpItemCombine.AutoSize = True
        Me.ckRcpItemCombine.Location = New System.Drawing.Point(387, 219)
        Me.ckRcpItemCombine.Name = "ckRcpItemCombine"
        Me.ckRcpItemCombine.Size = New System.Drawing.Size(130, 17)
        Me.ckRcpItemCombine.TabIndex = 15
        Me.ckRcpItemCombine.Text = "Receipt Item Combine"
        Me.ckRcpItemCombine.UseVisualStyleBackColor = True
        '
        'ckRcpItemHideIfLineAmtZero
        '
        Me.ckRcpItemHideIfLineAmtZero.AutoSize = True
        Me.ckRcpItemHideIfLineAmtZero.Location = New System.Drawing.Point(387, 196)
        Me.ckRcpItemHideIfLineAmtZero.Name = "ckRcpItemHideIfLineAmtZero"
        Me.ckRcpItemHideIfLineAmtZero.Size = New System.Drawing.Size(167, 17)
        Me.ckRcpItemHideIfLineAmtZero.TabIndex = 14
        Me.ckRcpItemHideIfLineAmtZero.Text = "Hide Item If Line Amount Zero"
        Me.ckRcpItemHideIfLineAmtZero.UseVisualStyleBackColor = True
        '
        'cbRcpRefundType
        '
        Me.cbRcpRefundType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRcpRefundType.FormattingEnabled = True
        Me.cbRcpRefundType.Location = New System.Drawing.Point(178, 251)
        Me.cbRcpRefundType.Name = "cbRcpRefundType"
        Me.cbRcpRefundType.Size = New System.Drawing.Size(157, 21)
        Me.cbRcpRefundType.TabIndex = 31
        '
        'lbRcpRefundType
        '
        Me.lbRcpRefundType.Location = New System.Drawing.Point(10, 255)
        Me.lbRcpRefundType.Name = "lbRcpRefundType"
        Me.lbRcpRefundType.Size = New System.Drawing.Size(162, 18)
        Me.lbRcpRefundType.TabIndex = 30
        Me.lbRcpRefundType.Text = "Receipt Refund Payment Type"
        Me.lbRcpRefundType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbPropListType
        '
        Me.cbPropListType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPropListType.FormattingEnabled = True
        Me.cbPropListType.Location = New System.Drawing.Point(178, 225)
        Me.cbPropListType.Name = "cbPropListType"
        Me.cbPropListType.Size = New System.Drawing.Size(157, 21)
        Me.cbPropListType.TabIndex = 29
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(46, 229)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(126, 13)
        Me.Label55.TabIndex = 28
        Me.Label55.Text = "Properties List Type"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckShowPropOnOrderList
        '
        Me.ckShowPropOnOrderList.AutoSize = True
        Me.ckShowPropOnOrderList.Location = New System.Drawing.Point(194, 357)
        Me.ckShowPropOnOrderList.Name = "ckShowPropOnOrderList"
        Me.ckShowPropOnOrderList.Size = New System.Drawing.Size(168, 17)
        Me.ckShowPropOnOrderList.TabIndex = 13
        Me.ckShowPropOnOrderList.Text = "Show Properties On Order List"
        Me.ckShowPropOnOrderList.UseVisualStyleBackColor = True
        '
        'ckShowPaxOnRcp
        '
        Me.ckShowPaxOnRcp.AutoSize = True
        Me.ckShowPaxOnRcp.Location = New System.Drawing.Point(387, 288)
        Me.ckShowPaxOnRcp.Name = "ckShowPaxOnRcp"
        Me.ckShowPaxOnRcp.Size = New System.Drawing.Size(131, 17)
        Me.ckShowPaxOnRcp.TabIndex = 20
        Me.ckShowPaxOnRcp.Text = "Show Pax On Receipt"
        Me.ckShowPaxOnRcp.UseVisualStyleBackColor = True
        '
        'ckShowWeightOnReceipt
        '
        Me.ckShowWeightOnReceipt.AutoSize = True
        Me.ckShowWeightOnReceipt.Location = New System.Drawing.Point(387, 265)
        Me.ckShowWeightOnReceipt.Name = "ckShowWeightOnReceipt"
        Me.ckShowWeightOnReceipt.Size = New System.Drawing.Size(147, 17)
        Me.ckShowWeightOnReceipt.TabIndex = 19
        Me.ckShowWeightOnReceipt.Text = "Show Weight On Receipt"
        Me.ckShowWeightOnReceipt.UseVisualStyleBackColor = True
        '
        'ckDuplicateCopyOnRcp
        '
        Me.ckDuplicateCopyOnRcp.AutoSize = True
        Me.ckDuplicateCopyOnRcp.Location = New System.Drawing.Point(387, 242)
        Me.ckDuplicateCopyOnRcp.Name = "ckDuplicateCopyOnRcp"
        Me.ckDuplicateCopyOnRcp.Size = New System.Drawing.Size(185, 17)
        Me.ckDuplicateCopyOnRcp.TabIndex = 18
        Me.ckDuplicateCopyOnRcp.Text = "Show Duplicate Copy On Receipt"
        Me.ckDuplicateCopyOnRcp.UseVisualStyleBackColor = True
        '
        'cbTrnDtlDesp2
        '
        Me.cbTrnDtlDesp2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTrnDtlDesp2.FormattingEnabled = True
        Me.cbTrnDtlDesp2.Location = New System.Drawing.Point(178, 173)
        Me.cbTrnDtlDesp2.Name = "cbTrnDtlDesp2"
        Me.cbTrnDtlDesp2.Size = New System.Drawing.Size(156, 21)
        Me.cbTrnDtlDesp2.TabIndex = 8
        '
        'lbTrnDtlDesp2
        '
        Me.lbTrnDtlDesp2.Location = New System.Drawing.Point(45, 175)
        Me.lbTrnDtlDesp2.Name = "lbTrnDtlDesp2"
        Me.lbTrnDtlDesp2.Size = New System.Drawing.Size(126, 13)
        Me.lbTrnDtlDesp2.TabIndex = 7
        Me.lbTrnDtlDesp2.Text = "Trans Detail Format"
        Me.lbTrnDtlDesp2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbReceiptFormat
        '
        Me.cbReceiptFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbReceiptFormat.FormattingEnabled = True
        Me.cbReceiptFormat.Location = New System.Drawing.Point(178, 145)
        Me.cbReceiptFormat.Name = "cbReceiptFormat"
        Me.cbReceiptFormat.Size = New System.Drawing.Size(156, 21)
        Me.cbReceiptFormat.TabIndex = 6
        '
        'lbReceiptFormat
        '
        Me.lbReceiptFormat.Location = New System.Drawing.Point(45, 148)
        Me.lbReceiptFormat.Name = "lbReceiptFormat"
        Me.lbReceiptFormat.Size = New System.Drawing.Size(126, 13)
        Me.lbReceiptFormat.TabIndex = 5
        Me.lbReceiptFormat.Text = "Receipt Format"
        Me.lbReceiptFormat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRcpAddrFontSize
        '
        Me.txtRcpAddrFontSize.Location = New System.Drawing.Point(199, 199)
        Me.txtRcpAddrFontSize.Name = "txtRcpAddrFontSize"
        Me.txtRcpAddrFontSize.Size = New System.Drawing.Size(64, 20)
        Me.txtRcpAddrFontSize.TabIndex = 10
        '
        'ckPrintTableReceipt
        '
        Me.ckPrintTableReceipt.AutoSize = True
        Me.ckPrintTableReceipt.Location = New System.Drawing.Point(178, 334)
        Me.ckPrintTableReceipt.Name = "ckPrintTableReceipt"
        Me.ckPrintTableReceipt.Size = New System.Drawing.Size(140, 17)
        Me.ckPrintTableReceipt.TabIndex = 12
        Me.ckPrintTableReceipt.Text = "Print Order List for Table"
        Me.ckPrintTableReceipt.UseVisualStyleBackColor = True
        '
        'btRcpRoundingType
        '
        Me.btRcpRoundingType.Location = New System.Drawing.Point(341, 401)
        Me.btRcpRoundingType.Name = "btRcpRoundingType"
        Me.btRcpRoundingType.Size = New System.Drawing.Size(206, 23)
        Me.btRcpRoundingType.TabIndex = 27
        Me.btRcpRoundingType.Text = "View Rounding Type Information"
        Me.btRcpRoundingType.UseVisualStyleBackColor = True
        '
        'ckPrintOutVoidAudit
        '
        Me.ckPrintOutVoidAudit.AutoSize = True
        Me.ckPrintOutVoidAudit.Location = New System.Drawing.Point(387, 150)
        Me.ckPrintOutVoidAudit.Name = "ckPrintOutVoidAudit"
        Me.ckPrintOutVoidAudit.Size = New System.Drawing.Size(113, 17)
        Me.ckPrintOutVoidAudit.TabIndex = 11
        Me.ckPrintOutVoidAudit.Text = "Printout Void Audit"
        Me.ckPrintOutVoidAudit.UseVisualStyleBackColor = True
        '
        'cbRcpStyle
        '
        Me.cbRcpStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRcpStyle.FormattingEnabled = True
        Me.cbRcpStyle.Items.AddRange(New Object() {"Normal", "Small", "Large", "Text"})
        Me.cbRcpStyle.Location = New System.Drawing.Point(178, 117)
        Me.cbRcpStyle.Name = "cbRcpStyle"
        Me.cbRcpStyle.Size = New System.Drawing.Size(286, 21)
        Me.cbRcpStyle.TabIndex = 4
        '
        'cbRoundAmtType
        '
        Me.cbRoundAmtType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRoundAmtType.FormattingEnabled = True
        Me.cbRoundAmtType.Location = New System.Drawing.Point(178, 403)
        Me.cbRoundAmtType.Name = "cbRoundAmtType"
        Me.cbRoundAmtType.Size = New System.Drawing.Size(156, 21)
        Me.cbRoundAmtType.TabIndex = 26
        '
        'txtEndOfReceipt
        '
        Me.txtEndOfReceipt.Location = New System.Drawing.Point(178, 60)
        Me.txtEndOfReceipt.MaxLength = 1000
        Me.txtEndOfReceipt.Multiline = True
        Me.txtEndOfReceipt.Name = "txtEndOfReceipt"
        Me.txtEndOfReceipt.Size = New System.Drawing.Size(286, 52)
        Me.txtEndOfReceipt.TabIndex = 2
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(45, 121)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(126, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Report style"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(45, 404)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(126, 13)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "Rounding Amount Type"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(43, 202)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 13)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Receipt Address Font Size:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(45, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(126, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "End of Receipt"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbDept
        '
        Me.tbDept.Controls.Add(Me.gbxKtnList)
        Me.tbDept.Controls.Add(Me.cbKitchenHeaderStyle)
        Me.tbDept.Controls.Add(Me.lbKitchenHeaderStyle)
        Me.tbDept.Controls.Add(Me.ckSendToDeptAfterPayment)
        Me.tbDept.Controls.Add(Me.ckTakeAwayNoSplit)
        Me.tbDept.Controls.Add(Me.ckPrintMoveTable)
        Me.tbDept.Controls.Add(Me.ckPrintModifyItem)
        Me.tbDept.Controls.Add(Me.ckPrintDeleteItem)
        Me.tbDept.Controls.Add(Me.cbKitchenPriceStyle)
        Me.tbDept.Controls.Add(Me.Label57)
        Me.tbDept.Controls.Add(Me.cbKitchenStyle)
        Me.tbDept.Controls.Add(Me.Label53)
        Me.tbDept.Controls.Add(Me.txtHeaderProp)
        Me.tbDept.Controls.Add(Me.lbHeaderProp)
        Me.tbDept.Controls.Add(Me.ckKtnPntKtnName)
        Me.tbDept.Controls.Add(Me.ckKtnPntPax)
        Me.tbDept.Controls.Add(Me.ckMustSendKitchen)
        Me.tbDept.Controls.Add(Me.ckPrintOutDeleteItemAfterSendAudit)
        Me.tbDept.Controls.Add(Me.ckHideAtt)
        Me.tbDept.Controls.Add(Me.ckItemRowOneLine)
        Me.tbDept.Controls.Add(Me.ckItemRowNoLine)
        Me.tbDept.Controls.Add(Me.ckPrintTotalAmount)
        Me.tbDept.Controls.Add(Me.ckPrintSendOnly)
        Me.tbDept.Location = New System.Drawing.Point(4, 22)
        Me.tbDept.Name = "tbDept"
        Me.tbDept.Padding = New System.Windows.Forms.Padding(3)
        Me.tbDept.Size = New System.Drawing.Size(761, 492)
        Me.tbDept.TabIndex = 6
        Me.tbDept.Text = "Department"
        Me.tbDept.UseVisualStyleBackColor = True
        '
        'gbxKtnList
        '
        Me.gbxKtnList.Controls.Add(Me.updnKtnListFontSize)
        Me.gbxKtnList.Controls.Add(Me.lbKtnListFontSizePoint)
        Me.gbxKtnList.Controls.Add(Me.cbKtnListNameType)
        Me.gbxKtnList.Controls.Add(Me.lbKtnListNameType)
        Me.gbxKtnList.Controls.Add(Me.ckKtnListShowProp)
        Me.gbxKtnList.Controls.Add(Me.txtKtnListDeptName)
        Me.gbxKtnList.Controls.Add(Me.lbKtnListDeptName)
        Me.gbxKtnList.Controls.Add(Me.txtKtnListPntName)
        Me.gbxKtnList.Controls.Add(Me.lbKtnListPntName)
        Me.gbxKtnList.Location = New System.Drawing.Point(377, 54)
        Me.gbxKtnList.Name = "gbxKtnList"
        Me.gbxKtnList.Size = New System.Drawing.Size(366, 145)
        Me.gbxKtnList.TabIndex = 18
        Me.gbxKtnList.TabStop = False
        Me.gbxKtnList.Text = "Kitchen List Setting"
        '
        'updnKtnListFontSize
        '
        Me.updnKtnListFontSize.Location = New System.Drawing.Point(101, 98)
        Me.updnKtnListFontSize.Name = "updnKtnListFontSize"
        Me.updnKtnListFontSize.Size = New System.Drawing.Size(72, 20)
        Me.updnKtnListFontSize.TabIndex = 36
        '
        'lbKtnListFontSizePoint
        '
        Me.lbKtnListFontSizePoint.Location = New System.Drawing.Point(5, 100)
        Me.lbKtnListFontSizePoint.Name = "lbKtnListFontSizePoint"
        Me.lbKtnListFontSizePoint.Size = New System.Drawing.Size(90, 13)
        Me.lbKtnListFontSizePoint.TabIndex = 35
        Me.lbKtnListFontSizePoint.Text = "Font Size Point"
        Me.lbKtnListFontSizePoint.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbKtnListNameType
        '
        Me.cbKtnListNameType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKtnListNameType.FormattingEnabled = True
        Me.cbKtnListNameType.Location = New System.Drawing.Point(101, 71)
        Me.cbKtnListNameType.Name = "cbKtnListNameType"
        Me.cbKtnListNameType.Size = New System.Drawing.Size(172, 21)
        Me.cbKtnListNameType.TabIndex = 33
        '
        'lbKtnListNameType
        '
        Me.lbKtnListNameType.Location = New System.Drawing.Point(22, 74)
        Me.lbKtnListNameType.Name = "lbKtnListNameType"
        Me.lbKtnListNameType.Size = New System.Drawing.Size(73, 13)
        Me.lbKtnListNameType.TabIndex = 34
        Me.lbKtnListNameType.Text = "Name Type"
        Me.lbKtnListNameType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckKtnListShowProp
        '
        Me.ckKtnListShowProp.AutoSize = True
        Me.ckKtnListShowProp.Location = New System.Drawing.Point(101, 124)
        Me.ckKtnListShowProp.Name = "ckKtnListShowProp"
        Me.ckKtnListShowProp.Size = New System.Drawing.Size(103, 17)
        Me.ckKtnListShowProp.TabIndex = 14
        Me.ckKtnListShowProp.Text = "Show Properties"
        Me.ckKtnListShowProp.UseVisualStyleBackColor = True
        '
        'txtKtnListDeptName
        '
        Me.txtKtnListDeptName.Location = New System.Drawing.Point(101, 45)
        Me.txtKtnListDeptName.Name = "txtKtnListDeptName"
        Me.txtKtnListDeptName.Size = New System.Drawing.Size(252, 20)
        Me.txtKtnListDeptName.TabIndex = 12
        '
        'lbKtnListDeptName
        '
        Me.lbKtnListDeptName.Location = New System.Drawing.Point(22, 48)
        Me.lbKtnListDeptName.Name = "lbKtnListDeptName"
        Me.lbKtnListDeptName.Size = New System.Drawing.Size(73, 13)
        Me.lbKtnListDeptName.TabIndex = 11
        Me.lbKtnListDeptName.Text = "Department"
        Me.lbKtnListDeptName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKtnListPntName
        '
        Me.txtKtnListPntName.Location = New System.Drawing.Point(101, 19)
        Me.txtKtnListPntName.Name = "txtKtnListPntName"
        Me.txtKtnListPntName.Size = New System.Drawing.Size(252, 20)
        Me.txtKtnListPntName.TabIndex = 10
        '
        'lbKtnListPntName
        '
        Me.lbKtnListPntName.Location = New System.Drawing.Point(22, 22)
        Me.lbKtnListPntName.Name = "lbKtnListPntName"
        Me.lbKtnListPntName.Size = New System.Drawing.Size(73, 13)
        Me.lbKtnListPntName.TabIndex = 9
        Me.lbKtnListPntName.Text = "Printer Name"
        Me.lbKtnListPntName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbKitchenHeaderStyle
        '
        Me.cbKitchenHeaderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKitchenHeaderStyle.FormattingEnabled = True
        Me.cbKitchenHeaderStyle.Location = New System.Drawing.Point(160, 381)
        Me.cbKitchenHeaderStyle.Name = "cbKitchenHeaderStyle"
        Me.cbKitchenHeaderStyle.Size = New System.Drawing.Size(157, 21)
        Me.cbKitchenHeaderStyle.TabIndex = 17
        '
        'lbKitchenHeaderStyle
        '
        Me.lbKitchenHeaderStyle.Location = New System.Drawing.Point(28, 384)
        Me.lbKitchenHeaderStyle.Name = "lbKitchenHeaderStyle"
        Me.lbKitchenHeaderStyle.Size = New System.Drawing.Size(126, 13)
        Me.lbKitchenHeaderStyle.TabIndex = 16
        Me.lbKitchenHeaderStyle.Text = "Kitchen Header Style"
        Me.lbKitchenHeaderStyle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckSendToDeptAfterPayment
        '
        Me.ckSendToDeptAfterPayment.AutoSize = True
        Me.ckSendToDeptAfterPayment.Location = New System.Drawing.Point(34, 141)
        Me.ckSendToDeptAfterPayment.Name = "ckSendToDeptAfterPayment"
        Me.ckSendToDeptAfterPayment.Size = New System.Drawing.Size(226, 17)
        Me.ckSendToDeptAfterPayment.TabIndex = 15
        Me.ckSendToDeptAfterPayment.Text = "Send To Dept After Payment Is Completed"
        Me.ckSendToDeptAfterPayment.UseVisualStyleBackColor = True
        '
        'ckTakeAwayNoSplit
        '
        Me.ckTakeAwayNoSplit.AutoSize = True
        Me.ckTakeAwayNoSplit.Location = New System.Drawing.Point(34, 303)
        Me.ckTakeAwayNoSplit.Name = "ckTakeAwayNoSplit"
        Me.ckTakeAwayNoSplit.Size = New System.Drawing.Size(174, 17)
        Me.ckTakeAwayNoSplit.TabIndex = 14
        Me.ckTakeAwayNoSplit.Text = "Take away no split item printing"
        Me.ckTakeAwayNoSplit.UseVisualStyleBackColor = True
        '
        'ckPrintMoveTable
        '
        Me.ckPrintMoveTable.AutoSize = True
        Me.ckPrintMoveTable.Location = New System.Drawing.Point(34, 72)
        Me.ckPrintMoveTable.Name = "ckPrintMoveTable"
        Me.ckPrintMoveTable.Size = New System.Drawing.Size(136, 17)
        Me.ckPrintMoveTable.TabIndex = 2
        Me.ckPrintMoveTable.Text = "Dept. Print Move Table"
        Me.ckPrintMoveTable.UseVisualStyleBackColor = True
        '
        'ckPrintModifyItem
        '
        Me.ckPrintModifyItem.AutoSize = True
        Me.ckPrintModifyItem.Location = New System.Drawing.Point(34, 26)
        Me.ckPrintModifyItem.Name = "ckPrintModifyItem"
        Me.ckPrintModifyItem.Size = New System.Drawing.Size(133, 17)
        Me.ckPrintModifyItem.TabIndex = 0
        Me.ckPrintModifyItem.Text = "Dept. Print Modify Item"
        Me.ckPrintModifyItem.UseVisualStyleBackColor = True
        '
        'ckPrintDeleteItem
        '
        Me.ckPrintDeleteItem.AutoSize = True
        Me.ckPrintDeleteItem.Location = New System.Drawing.Point(34, 49)
        Me.ckPrintDeleteItem.Name = "ckPrintDeleteItem"
        Me.ckPrintDeleteItem.Size = New System.Drawing.Size(133, 17)
        Me.ckPrintDeleteItem.TabIndex = 1
        Me.ckPrintDeleteItem.Text = "Dept. Print Delete Item"
        Me.ckPrintDeleteItem.UseVisualStyleBackColor = True
        '
        'cbKitchenPriceStyle
        '
        Me.cbKitchenPriceStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKitchenPriceStyle.FormattingEnabled = True
        Me.cbKitchenPriceStyle.Location = New System.Drawing.Point(160, 354)
        Me.cbKitchenPriceStyle.Name = "cbKitchenPriceStyle"
        Me.cbKitchenPriceStyle.Size = New System.Drawing.Size(157, 21)
        Me.cbKitchenPriceStyle.TabIndex = 12
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(28, 358)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(126, 13)
        Me.Label57.TabIndex = 11
        Me.Label57.Text = "Kitchen Price Style"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbKitchenStyle
        '
        Me.cbKitchenStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbKitchenStyle.FormattingEnabled = True
        Me.cbKitchenStyle.Location = New System.Drawing.Point(160, 326)
        Me.cbKitchenStyle.Name = "cbKitchenStyle"
        Me.cbKitchenStyle.Size = New System.Drawing.Size(157, 21)
        Me.cbKitchenStyle.TabIndex = 10
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(28, 329)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(126, 13)
        Me.Label53.TabIndex = 9
        Me.Label53.Text = "Kitchen Print Style"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHeaderProp
        '
        Me.txtHeaderProp.Location = New System.Drawing.Point(506, 24)
        Me.txtHeaderProp.MaxLength = 12
        Me.txtHeaderProp.Name = "txtHeaderProp"
        Me.txtHeaderProp.Size = New System.Drawing.Size(110, 20)
        Me.txtHeaderProp.TabIndex = 8
        Me.txtHeaderProp.Visible = False
        '
        'lbHeaderProp
        '
        Me.lbHeaderProp.Location = New System.Drawing.Point(374, 28)
        Me.lbHeaderProp.Name = "lbHeaderProp"
        Me.lbHeaderProp.Size = New System.Drawing.Size(126, 13)
        Me.lbHeaderProp.TabIndex = 7
        Me.lbHeaderProp.Text = "Table Property Symbol"
        Me.lbHeaderProp.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbHeaderProp.Visible = False
        '
        'ckKtnPntKtnName
        '
        Me.ckKtnPntKtnName.AutoSize = True
        Me.ckKtnPntKtnName.Location = New System.Drawing.Point(34, 187)
        Me.ckKtnPntKtnName.Name = "ckKtnPntKtnName"
        Me.ckKtnPntKtnName.Size = New System.Drawing.Size(136, 17)
        Me.ckKtnPntKtnName.TabIndex = 6
        Me.ckKtnPntKtnName.Text = "Print Department Name"
        Me.ckKtnPntKtnName.UseVisualStyleBackColor = True
        '
        'ckKtnPntPax
        '
        Me.ckKtnPntPax.AutoSize = True
        Me.ckKtnPntPax.Location = New System.Drawing.Point(34, 164)
        Me.ckKtnPntPax.Name = "ckKtnPntPax"
        Me.ckKtnPntPax.Size = New System.Drawing.Size(86, 17)
        Me.ckKtnPntPax.TabIndex = 5
        Me.ckKtnPntPax.Text = "Print out Pax"
        Me.ckKtnPntPax.UseVisualStyleBackColor = True
        '
        'ckMustSendKitchen
        '
        Me.ckMustSendKitchen.AutoSize = True
        Me.ckMustSendKitchen.Location = New System.Drawing.Point(34, 118)
        Me.ckMustSendKitchen.Name = "ckMustSendKitchen"
    End Sub
End Class
