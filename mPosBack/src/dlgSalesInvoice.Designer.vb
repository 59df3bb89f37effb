Partial Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.btItmDelete = New System.Windows.Forms.Button()
        Me.btItmAdd = New System.Windows.Forms.Button()
        Me.dpInvDate = New System.Windows.Forms.DateTimePicker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.txtTotalAmt = New System.Windows.Forms.TextBox()
        Me.txtRefNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btVoid = New System.Windows.Forms.Button()
        Me.lbVoid = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRefid = New System.Windows.Forms.TextBox()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.txtRounding = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.sluCst = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.sluSprView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtTtlQty = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btSaveTemp = New System.Windows.Forms.Button()
        Me.btVoidNew = New System.Windows.Forms.Button()
        Me.txtVoidRef = New DevExpress.XtraEditors.TextEdit()
        Me.lblVoidRef = New System.Windows.Forms.Label()
        Me.lbGSTAmt = New System.Windows.Forms.Label()
        Me.txtGSTAmt = New System.Windows.Forms.TextBox()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.CtrlItemScan1 = New mPosBack.ctrlItemScan()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluCst.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(636, 530)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 37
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
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.Location = New System.Drawing.Point(57, 452)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(409, 69)
        Me.txtMemo.TabIndex = 24
        '
        'btItmDelete
        '
        Me.btItmDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btItmDelete.Location = New System.Drawing.Point(708, 135)
        Me.btItmDelete.Name = "btItmDelete"
        Me.btItmDelete.Size = New System.Drawing.Size(75, 23)
        Me.btItmDelete.TabIndex = 21
        Me.btItmDelete.Text = "Delete"
        Me.btItmDelete.UseVisualStyleBackColor = True
        '
        'btItmAdd
        '
        Me.btItmAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btItmAdd.Location = New System.Drawing.Point(624, 135)
        Me.btItmAdd.Name = "btItmAdd"
        Me.btItmAdd.Size = New System.Drawing.Size(75, 23)
        Me.btItmAdd.TabIndex = 20
        Me.btItmAdd.Text = "Add"
        Me.btItmAdd.UseVisualStyleBackColor = True
        '
        'dpInvDate
        '
        Me.dpInvDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpInvDate.Location = New System.Drawing.Point(667, 77)
        Me.dpInvDate.Name = "dpInvDate"
        Me.dpInvDate.Size = New System.Drawing.Size(116, 20)
        Me.dpInvDate.TabIndex = 9
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(11, 164)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(772, 281)
        Me.dgLV.TabIndex = 22
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmt.Location = New System.Drawing.Point(667, 499)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        Me.txtTotalAmt.Size = New System.Drawing.Size(116, 22)
        Me.txtTotalAmt.TabIndex = 32
        Me.txtTotalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRefNo
        '
        Me.txtRefNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefNo.Location = New System.Drawing.Point(667, 103)
        Me.txtRefNo.MaxLength = 20
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(116, 20)
        Me.txtRefNo.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 455)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Memo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(619, 502)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 16)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Total:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(629, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(615, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Ref No."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Customer"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btVoid
        '
        Me.btVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btVoid.Location = New System.Drawing.Point(11, 533)
        Me.btVoid.Name = "btVoid"
        Me.btVoid.Size = New System.Drawing.Size(75, 23)
        Me.btVoid.TabIndex = 33
        Me.btVoid.Text = "Void"
        Me.btVoid.UseVisualStyleBackColor = True
        '
        'lbVoid
        '
        Me.lbVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbVoid.AutoSize = True
        Me.lbVoid.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVoid.ForeColor = System.Drawing.Color.Red
        Me.lbVoid.Location = New System.Drawing.Point(411, 40)
        Me.lbVoid.Name = "lbVoid"
        Me.lbVoid.Size = New System.Drawing.Size(139, 54)
        Me.lbVoid.TabIndex = 3
        Me.lbVoid.Text = "VOID"
        Me.lbVoid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(597, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Invoice No."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRefid
        '
        Me.txtRefid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRefid.Location = New System.Drawing.Point(667, 51)
        Me.txtRefid.Name = "txtRefid"
        Me.txtRefid.ReadOnly = True
        Me.txtRefid.Size = New System.Drawing.Size(116, 20)
        Me.txtRefid.TabIndex = 7
        '
        'btPrint
        '
        Me.btPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrint.Location = New System.Drawing.Point(538, 533)
        Me.btPrint.Name = "btPrint"
        Me.btPrint.Size = New System.Drawing.Size(92, 23)
        Me.btPrint.TabIndex = 36
        Me.btPrint.Text = "Print"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'txtRounding
        '
        Me.txtRounding.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRounding.Location = New System.Drawing.Point(667, 475)
        Me.txtRounding.Name = "txtRounding"
        Me.txtRounding.ReadOnly = True
        Me.txtRounding.Size = New System.Drawing.Size(116, 22)
        Me.txtRounding.TabIndex = 30
        Me.txtRounding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(589, 478)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Rounding::"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sluCst
        '
        Me.sluCst.Location = New System.Drawing.Point(78, 49)
        Me.sluCst.Name = "sluCst"
        Me.sluCst.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluCst.Properties.View = Me.sluSprView
        Me.sluCst.Size = New System.Drawing.Size(300, 20)
        Me.sluCst.TabIndex = 2
        '
        'sluSprView
        '
        Me.sluSprView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluSprView.Name = "sluSprView"
        Me.sluSprView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluSprView.OptionsView.ShowGroupPanel = False
        '
        'txtTtlQty
        '
        Me.txtTtlQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTtlQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTtlQty.Location = New System.Drawing.Point(518, 451)
        Me.txtTtlQty.Name = "txtTtlQty"
        Me.txtTtlQty.ReadOnly = True
        Me.txtTtlQty.Size = New System.Drawing.Size(54, 22)
        Me.txtTtlQty.TabIndex = 26
        Me.txtTtlQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(480, 454)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 16)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Qty:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btSaveTemp
        '
        Me.btSaveTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSaveTemp.Location = New System.Drawing.Point(440, 533)
        Me.btSaveTemp.Name = "btSaveTemp"
        Me.btSaveTemp.Size = New System.Drawing.Size(92, 23)
        Me.btSaveTemp.TabIndex = 35
        Me.btSaveTemp.Text = "Save Templete"
        Me.btSaveTemp.UseVisualStyleBackColor = True
        '
        'btVoidNew
        '
        Me.btVoidNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btVoidNew.Location = New System.Drawing.Point(92, 533)
        Me.btVoidNew.Name = "btVoidNew"
        Me.btVoidNew.Size = New System.Drawing.Size(75, 23)
        Me.btVoidNew.TabIndex = 34
        Me.btVoidNew.Text = "Void && New"
        Me.btVoidNew.UseVisualStyleBackColor = True
        '
        'txtVoidRef
        '
        Me.txtVoidRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVoidRef.Location = New System.Drawing.Point(471, 98)
        Me.txtVoidRef.Name = "txtVoidRef"
        Me.txtVoidRef.Properties.ReadOnly = True
        Me.txtVoidRef.Size = New System.Drawing.Size(87, 20)
        Me.txtVoidRef.TabIndex = 5
        Me.txtVoidRef.Visible = False
        '
        'lblVoidRef
        '
        Me.lblVoidRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVoidRef.AutoSize = True
        Me.lblVoidRef.Location = New System.Drawing.Point(399, 101)
        Me.lblVoidRef.Name = "lblVoidRef"
        Me.lblVoidRef.Size = New System.Drawing.Size(68, 13)
        Me.lblVoidRef.TabIndex = 4
        Me.lblVoidRef.Text = "Void Ref No."
        Me.lblVoidRef.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVoidRef.Visible = False
        '
        'lbGSTAmt
        '
        Me.lbGSTAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbGSTAmt.AutoSize = True
        Me.lbGSTAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbGSTAmt.Location = New System.Drawing.Point(622, 453)
        Me.lbGSTAmt.Name = "lbGSTAmt"
        Me.lbGSTAmt.Size = New System.Drawing.Size(34, 16)
        Me.lbGSTAmt.TabIndex = 27
        Me.lbGSTAmt.Text = "Tax:"
        Me.lbGSTAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGSTAmt
        '
        Me.txtGSTAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGSTAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGSTAmt.Location = New System.Drawing.Point(667, 451)
        Me.txtGSTAmt.Name = "txtGSTAmt"
        Me.txtGSTAmt.ReadOnly = True
        Me.txtGSTAmt.Size = New System.Drawing.Size(116, 22)
        Me.txtGSTAmt.TabIndex = 28
        Me.txtGSTAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.Blue
        Me.PanelControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelControl1.Appearance.BorderColor = System.Drawing.Color.Black
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseBorderColor = True
        Me.PanelControl1.Controls.Add(Me.lbTitle)
        Me.PanelControl1.Location = New System.Drawing.Point(0, 1)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(793, 38)
        Me.PanelControl1.TabIndex = 0
        '
        'lbTitle
        '
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.ForeColor = System.Drawing.Color.White
        Me.lbTitle.Location = New System.Drawing.Point(7, 8)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(574, 23)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtrlItemScan1
        '
        Me.CtrlItemScan1.Location = New System.Drawing.Point(1, 116)
        Me.CtrlItemScan1.Name = "CtrlItemScan1"
        Me.CtrlItemScan1.SetFormType = mPosBack.ctrlItemScan.enumFormType.Non
        Me.CtrlItemScan1.Size = New System.Drawing.Size(618, 46)
        Me.CtrlItemScan1.TabIndex = 38
        '
        'dlgSalesInvoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 571)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.txtVoidRef)
        Me.Controls.Add(Me.lblVoidRef)
        Me.Controls.Add(Me.btVoidNew)
        Me.Controls.Add(Me.btSaveTemp)
        Me.Controls.Add(Me.txtTtlQty)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.sluCst)
        Me.Controls.Add(Me.btPrint)
        Me.Controls.Add(Me.btVoid)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.btItmDelete)
        Me.Controls.Add(Me.btItmAdd)
        Me.Controls.Add(Me.dpInvDate)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.txtGSTAmt)
        Me.Controls.Add(Me.txtRounding)
        Me.Controls.Add(Me.txtTotalAmt)
        Me.Controls.Add(Me.txtRefid)
        Me.Controls.Add(Me.txtRefNo)
        Me.Controls.Add(Me.lbGSTAmt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbVoid)
        Me.Controls.Add(Me.CtrlItemScan1)
        Me.MinimizeBox = False
        Me.Name = "dlgSalesInvoice"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Good Receive Info"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluCst.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluSprView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVoidRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
