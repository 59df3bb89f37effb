Partial Class dlgMnCmbInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.dgLV1 = New System.Windows.Forms.DataGridView()
        Me.dgLV4 = New System.Windows.Forms.DataGridView()
        Me.dgLV7 = New System.Windows.Forms.DataGridView()
        Me.dgLV2 = New System.Windows.Forms.DataGridView()
        Me.dgLV5 = New System.Windows.Forms.DataGridView()
        Me.dgLV8 = New System.Windows.Forms.DataGridView()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgLV3 = New System.Windows.Forms.DataGridView()
        Me.dgLV6 = New System.Windows.Forms.DataGridView()
        Me.dgLV9 = New System.Windows.Forms.DataGridView()
        Me.btDel1 = New System.Windows.Forms.Button()
        Me.btAdd1 = New System.Windows.Forms.Button()
        Me.btAdd2 = New System.Windows.Forms.Button()
        Me.btDel2 = New System.Windows.Forms.Button()
        Me.btAdd3 = New System.Windows.Forms.Button()
        Me.btDel3 = New System.Windows.Forms.Button()
        Me.btAdd6 = New System.Windows.Forms.Button()
        Me.btDel6 = New System.Windows.Forms.Button()
        Me.btAdd5 = New System.Windows.Forms.Button()
        Me.btDel5 = New System.Windows.Forms.Button()
        Me.btAdd4 = New System.Windows.Forms.Button()
        Me.btDel4 = New System.Windows.Forms.Button()
        Me.btAdd9 = New System.Windows.Forms.Button()
        Me.btDel9 = New System.Windows.Forms.Button()
        Me.btAdd8 = New System.Windows.Forms.Button()
        Me.btDel8 = New System.Windows.Forms.Button()
        Me.btAdd7 = New System.Windows.Forms.Button()
        Me.btDel7 = New System.Windows.Forms.Button()
        Me.dgLV10 = New System.Windows.Forms.DataGridView()
        Me.btDel10 = New System.Windows.Forms.Button()
        Me.btAdd10 = New System.Windows.Forms.Button()
        Me.dgLV11 = New System.Windows.Forms.DataGridView()
        Me.btDel11 = New System.Windows.Forms.Button()
        Me.btAdd11 = New System.Windows.Forms.Button()
        Me.dgLV12 = New System.Windows.Forms.DataGridView()
        Me.btDel12 = New System.Windows.Forms.Button()
        Me.btAdd12 = New System.Windows.Forms.Button()
        Me.dgLV13 = New System.Windows.Forms.DataGridView()
        Me.dgLV14 = New System.Windows.Forms.DataGridView()
        Me.dgLV15 = New System.Windows.Forms.DataGridView()
        Me.btDel13 = New System.Windows.Forms.Button()
        Me.btDel14 = New System.Windows.Forms.Button()
        Me.btDel15 = New System.Windows.Forms.Button()
        Me.btAdd13 = New System.Windows.Forms.Button()
        Me.btAdd14 = New System.Windows.Forms.Button()
        Me.btAdd15 = New System.Windows.Forms.Button()
        Me.txtMin1 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem15 = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem14 = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem13 = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem12 = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem11 = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem10 = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem9 = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem8 = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem7 = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem6 = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem5 = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem4 = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem3 = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem2 = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.txtMaxPerItem1 = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.txtCmbDesp15 = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtCmbDesp14 = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtCmbDesp13 = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.txtCmbDesp12 = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtCmbDesp11 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtCmbDesp10 = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtCmbDesp9 = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.txtCmbDesp8 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.txtCmbDesp7 = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtCmbDesp6 = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtCmbDesp5 = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtCmbDesp4 = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtCmbDesp3 = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtCmbDesp2 = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtCmbDesp1 = New System.Windows.Forms.TextBox()
        Me.btImg15 = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtCmbName15 = New System.Windows.Forms.TextBox()
        Me.btImg14 = New System.Windows.Forms.Button()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtCmbName14 = New System.Windows.Forms.TextBox()
        Me.btImg13 = New System.Windows.Forms.Button()
        Me.txtCmbName13 = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtFreeQty15 = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtFreeQty14 = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtFreeQty13 = New System.Windows.Forms.TextBox()
        Me.btImg12 = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtCmbName12 = New System.Windows.Forms.TextBox()
        Me.btImg11 = New System.Windows.Forms.Button()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtCmbName11 = New System.Windows.Forms.TextBox()
        Me.btImg10 = New System.Windows.Forms.Button()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtCmbName10 = New System.Windows.Forms.TextBox()
        Me.btImg9 = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtCmbName9 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtFreeQty12 = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtFreeQty11 = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtFreeQty10 = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtFreeQty9 = New System.Windows.Forms.TextBox()
        Me.btImg8 = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtCmbName8 = New System.Windows.Forms.TextBox()
        Me.btImg7 = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtCmbName7 = New System.Windows.Forms.TextBox()
        Me.btImg6 = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtCmbName6 = New System.Windows.Forms.TextBox()
        Me.btImg5 = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtCmbName5 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtFreeQty8 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtFreeQty7 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtFreeQty6 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtFreeQty5 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtFreeQty4 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtFreeQty3 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtFreeQty2 = New System.Windows.Forms.TextBox()
        Me.btImg4 = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtCmbName4 = New System.Windows.Forms.TextBox()
        Me.btImg3 = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtCmbName3 = New System.Windows.Forms.TextBox()
        Me.btImg2 = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtCmbName2 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtFreeQty1 = New System.Windows.Forms.TextBox()
        Me.btImg1 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtCmbName1 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtMax15 = New System.Windows.Forms.TextBox()
        Me.txtMin15 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtMax14 = New System.Windows.Forms.TextBox()
        Me.txtMin14 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtMax13 = New System.Windows.Forms.TextBox()
        Me.txtMin13 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtMax12 = New System.Windows.Forms.TextBox()
        Me.txtMin12 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtMax11 = New System.Windows.Forms.TextBox()
        Me.txtMin11 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtMax10 = New System.Windows.Forms.TextBox()
        Me.txtMin10 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtMax9 = New System.Windows.Forms.TextBox()
        Me.txtMin9 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtMax8 = New System.Windows.Forms.TextBox()
        Me.txtMin8 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtMax7 = New System.Windows.Forms.TextBox()
        Me.txtMin7 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtMax6 = New System.Windows.Forms.TextBox()
        Me.txtMin6 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMax5 = New System.Windows.Forms.TextBox()
        Me.txtMin5 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtMax4 = New System.Windows.Forms.TextBox()
        Me.txtMin4 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMax3 = New System.Windows.Forms.TextBox()
        Me.txtMin3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMax2 = New System.Windows.Forms.TextBox()
        Me.txtMin2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMax1 = New System.Windows.Forms.TextBox()
        Me.ckAdvCmbItem = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(839, 617)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 3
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
        'dgLV1
        '
        Me.dgLV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV1.Location = New System.Drawing.Point(7, 160)
        Me.dgLV1.Name = "dgLV1"
        Me.dgLV1.Size = New System.Drawing.Size(240, 126)
        Me.dgLV1.TabIndex = 11
        '
        'dgLV4
        '
        Me.dgLV4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV4.Location = New System.Drawing.Point(739, 160)
        Me.dgLV4.Name = "dgLV4"
        Me.dgLV4.Size = New System.Drawing.Size(240, 126)
        Me.dgLV4.TabIndex = 53
        '
        'dgLV7
        '
        Me.dgLV7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV7.Location = New System.Drawing.Point(495, 482)
        Me.dgLV7.Name = "dgLV7"
        Me.dgLV7.Size = New System.Drawing.Size(240, 127)
        Me.dgLV7.TabIndex = 102
        '
        'dgLV2
        '
        Me.dgLV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV2.Location = New System.Drawing.Point(251, 160)
        Me.dgLV2.Name = "dgLV2"
        Me.dgLV2.Size = New System.Drawing.Size(240, 126)
        Me.dgLV2.TabIndex = 25
        '
        'dgLV5
        '
        Me.dgLV5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV5.Location = New System.Drawing.Point(7, 482)
        Me.dgLV5.Name = "dgLV5"
        Me.dgLV5.Size = New System.Drawing.Size(240, 126)
        Me.dgLV5.TabIndex = 67
        '
        'dgLV8
        '
        Me.dgLV8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV8.Location = New System.Drawing.Point(739, 482)
        Me.dgLV8.Name = "dgLV8"
        Me.dgLV8.Size = New System.Drawing.Size(240, 127)
        Me.dgLV8.TabIndex = 116
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(73, 7)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(281, 20)
        Me.txtName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'dgLV3
        '
        Me.dgLV3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV3.Location = New System.Drawing.Point(495, 160)
        Me.dgLV3.Name = "dgLV3"
        Me.dgLV3.Size = New System.Drawing.Size(240, 126)
        Me.dgLV3.TabIndex = 39
        '
        'dgLV6
        '
        Me.dgLV6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV6.Location = New System.Drawing.Point(251, 482)
        Me.dgLV6.Name = "dgLV6"
        Me.dgLV6.Size = New System.Drawing.Size(240, 126)
        Me.dgLV6.TabIndex = 81
        '
        'dgLV9
        '
        Me.dgLV9.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV9.Location = New System.Drawing.Point(7, 806)
        Me.dgLV9.Name = "dgLV9"
        Me.dgLV9.Size = New System.Drawing.Size(240, 126)
        Me.dgLV9.TabIndex = 130
        '
        'btDel1
        '
        Me.btDel1.Location = New System.Drawing.Point(172, 289)
        Me.btDel1.Name = "btDel1"
        Me.btDel1.Size = New System.Drawing.Size(75, 23)
        Me.btDel1.TabIndex = 13
        Me.btDel1.Text = "Delete"
        Me.btDel1.UseVisualStyleBackColor = True
        '
        'btAdd1
        '
        Me.btAdd1.Location = New System.Drawing.Point(91, 289)
        Me.btAdd1.Name = "btAdd1"
        Me.btAdd1.Size = New System.Drawing.Size(75, 23)
        Me.btAdd1.TabIndex = 12
        Me.btAdd1.Text = "Add"
        Me.btAdd1.UseVisualStyleBackColor = True
        '
        'btAdd2
        '
        Me.btAdd2.Location = New System.Drawing.Point(335, 290)
        Me.btAdd2.Name = "btAdd2"
        Me.btAdd2.Size = New System.Drawing.Size(75, 23)
        Me.btAdd2.TabIndex = 26
        Me.btAdd2.Text = "Add"
        Me.btAdd2.UseVisualStyleBackColor = True
        '
        'btDel2
        '
        Me.btDel2.Location = New System.Drawing.Point(416, 289)
        Me.btDel2.Name = "btDel2"
        Me.btDel2.Size = New System.Drawing.Size(75, 23)
        Me.btDel2.TabIndex = 27
        Me.btDel2.Text = "Delete"
        Me.btDel2.UseVisualStyleBackColor = True
        '
        'btAdd3
        '
        Me.btAdd3.Location = New System.Drawing.Point(579, 289)
        Me.btAdd3.Name = "btAdd3"
        Me.btAdd3.Size = New System.Drawing.Size(75, 23)
        Me.btAdd3.TabIndex = 40
        Me.btAdd3.Text = "Add"
        Me.btAdd3.UseVisualStyleBackColor = True
        '
        'btDel3
        '
        Me.btDel3.Location = New System.Drawing.Point(660, 289)
        Me.btDel3.Name = "btDel3"
        Me.btDel3.Size = New System.Drawing.Size(75, 23)
        Me.btDel3.TabIndex = 41
        Me.btDel3.Text = "Delete"
        Me.btDel3.UseVisualStyleBackColor = True
        '
        'btAdd6
        '
        Me.btAdd6.Location = New System.Drawing.Point(335, 612)
        Me.btAdd6.Name = "btAdd6"
        Me.btAdd6.Size = New System.Drawing.Size(75, 23)
        Me.btAdd6.TabIndex = 82
        Me.btAdd6.Text = "Add"
        Me.btAdd6.UseVisualStyleBackColor = True
        '
        'btDel6
        '
        Me.btDel6.Location = New System.Drawing.Point(416, 612)
        Me.btDel6.Name = "btDel6"
        Me.btDel6.Size = New System.Drawing.Size(75, 23)
        Me.btDel6.TabIndex = 83
        Me.btDel6.Text = "Delete"
        Me.btDel6.UseVisualStyleBackColor = True
        '
        'btAdd5
        '
        Me.btAdd5.Location = New System.Drawing.Point(91, 612)
        Me.btAdd5.Name = "btAdd5"
        Me.btAdd5.Size = New System.Drawing.Size(75, 23)
        Me.btAdd5.TabIndex = 68
        Me.btAdd5.Text = "Add"
        Me.btAdd5.UseVisualStyleBackColor = True
        '
        'btDel5
        '
        Me.btDel5.Location = New System.Drawing.Point(172, 612)
        Me.btDel5.Name = "btDel5"
        Me.btDel5.Size = New System.Drawing.Size(75, 23)
        Me.btDel5.TabIndex = 69
        Me.btDel5.Text = "Delete"
        Me.btDel5.UseVisualStyleBackColor = True
        '
        'btAdd4
        '
        Me.btAdd4.Location = New System.Drawing.Point(823, 289)
        Me.btAdd4.Name = "btAdd4"
        Me.btAdd4.Size = New System.Drawing.Size(75, 23)
        Me.btAdd4.TabIndex = 54
        Me.btAdd4.Text = "Add"
        Me.btAdd4.UseVisualStyleBackColor = True
        '
        'btDel4
        '
        Me.btDel4.Location = New System.Drawing.Point(904, 289)
        Me.btDel4.Name = "btDel4"
        Me.btDel4.Size = New System.Drawing.Size(75, 23)
        Me.btDel4.TabIndex = 55
        Me.btDel4.Text = "Delete"
        Me.btDel4.UseVisualStyleBackColor = True
        '
        'btAdd9
        '
        Me.btAdd9.Location = New System.Drawing.Point(91, 935)
        Me.btAdd9.Name = "btAdd9"
        Me.btAdd9.Size = New System.Drawing.Size(75, 23)
        Me.btAdd9.TabIndex = 131
        Me.btAdd9.Text = "Add"
        Me.btAdd9.UseVisualStyleBackColor = True
        '
        'btDel9
        '
        Me.btDel9.Location = New System.Drawing.Point(172, 935)
        Me.btDel9.Name = "btDel9"
        Me.btDel9.Size = New System.Drawing.Size(75, 23)
        Me.btDel9.TabIndex = 132
        Me.btDel9.Text = "Delete"
        Me.btDel9.UseVisualStyleBackColor = True
        '
        'btAdd8
        '
        Me.btAdd8.Location = New System.Drawing.Point(823, 612)
        Me.btAdd8.Name = "btAdd8"
        Me.btAdd8.Size = New System.Drawing.Size(75, 23)
        Me.btAdd8.TabIndex = 117
        Me.btAdd8.Text = "Add"
        Me.btAdd8.UseVisualStyleBackColor = True
        '
        'btDel8
        '
        Me.btDel8.Location = New System.Drawing.Point(904, 612)
        Me.btDel8.Name = "btDel8"
        Me.btDel8.Size = New System.Drawing.Size(75, 23)
        Me.btDel8.TabIndex = 118
        Me.btDel8.Text = "Delete"
        Me.btDel8.UseVisualStyleBackColor = True
        '
        'btAdd7
        '
        Me.btAdd7.Location = New System.Drawing.Point(579, 612)
        Me.btAdd7.Name = "btAdd7"
        Me.btAdd7.Size = New System.Drawing.Size(75, 23)
        Me.btAdd7.TabIndex = 103
        Me.btAdd7.Text = "Add"
        Me.btAdd7.UseVisualStyleBackColor = True
        '
        'btDel7
        '
        Me.btDel7.Location = New System.Drawing.Point(660, 612)
        Me.btDel7.Name = "btDel7"
        Me.btDel7.Size = New System.Drawing.Size(75, 23)
        Me.btDel7.TabIndex = 104
        Me.btDel7.Text = "Delete"
        Me.btDel7.UseVisualStyleBackColor = True
        '
        'dgLV10
        '
        Me.dgLV10.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV10.Location = New System.Drawing.Point(251, 806)
        Me.dgLV10.Name = "dgLV10"
        Me.dgLV10.Size = New System.Drawing.Size(240, 126)
        Me.dgLV10.TabIndex = 144
        '
        'btDel10
        '
        Me.btDel10.Location = New System.Drawing.Point(416, 935)
        Me.btDel10.Name = "btDel10"
        Me.btDel10.Size = New System.Drawing.Size(75, 23)
        Me.btDel10.TabIndex = 146
        Me.btDel10.Text = "Delete"
        Me.btDel10.UseVisualStyleBackColor = True
        '
        'btAdd10
        '
        Me.btAdd10.Location = New System.Drawing.Point(335, 935)
        Me.btAdd10.Name = "btAdd10"
        Me.btAdd10.Size = New System.Drawing.Size(75, 23)
        Me.btAdd10.TabIndex = 145
        Me.btAdd10.Text = "Add"
        Me.btAdd10.UseVisualStyleBackColor = True
        '
        'dgLV11
        '
        Me.dgLV11.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV11.Location = New System.Drawing.Point(495, 806)
        Me.dgLV11.Name = "dgLV11"
        Me.dgLV11.Size = New System.Drawing.Size(240, 126)
        Me.dgLV11.TabIndex = 158
        '
        'btDel11
        '
        Me.btDel11.Location = New System.Drawing.Point(660, 935)
        Me.btDel11.Name = "btDel11"
        Me.btDel11.Size = New System.Drawing.Size(75, 23)
        Me.btDel11.TabIndex = 160
        Me.btDel11.Text = "Delete"
        Me.btDel11.UseVisualStyleBackColor = True
        '
        'btAdd11
        '
        Me.btAdd11.Location = New System.Drawing.Point(579, 935)
        Me.btAdd11.Name = "btAdd11"
        Me.btAdd11.Size = New System.Drawing.Size(75, 23)
        Me.btAdd11.TabIndex = 159
        Me.btAdd11.Text = "Add"
        Me.btAdd11.UseVisualStyleBackColor = True
        '
        'dgLV12
        '
        Me.dgLV12.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV12.Location = New System.Drawing.Point(739, 806)
        Me.dgLV12.Name = "dgLV12"
        Me.dgLV12.Size = New System.Drawing.Size(240, 126)
        Me.dgLV12.TabIndex = 172
        '
        'btDel12
        '
        Me.btDel12.Location = New System.Drawing.Point(904, 935)
        Me.btDel12.Name = "btDel12"
        Me.btDel12.Size = New System.Drawing.Size(75, 23)
        Me.btDel12.TabIndex = 174
        Me.btDel12.Text = "Delete"
        Me.btDel12.UseVisualStyleBackColor = True
        '
        'btAdd12
        '
        Me.btAdd12.Location = New System.Drawing.Point(823, 935)
        Me.btAdd12.Name = "btAdd12"
        Me.btAdd12.Size = New System.Drawing.Size(75, 23)
        Me.btAdd12.TabIndex = 173
        Me.btAdd12.Text = "Add"
        Me.btAdd12.UseVisualStyleBackColor = True
        '
        'dgLV13
        '
        Me.dgLV13.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV13.Location = New System.Drawing.Point(7, 1128)
        Me.dgLV13.Name = "dgLV13"
        Me.dgLV13.Size = New System.Drawing.Size(240, 126)
        Me.dgLV13.TabIndex = 186
        '
        'dgLV14
        '
        Me.dgLV14.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV14.Location = New System.Drawing.Point(251, 1128)
        Me.dgLV14.Name = "dgLV14"
        Me.dgLV14.Size = New System.Drawing.Size(240, 126)
        Me.dgLV14.TabIndex = 201
        '
        'dgLV15
        '
        Me.dgLV15.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV15.Location = New System.Drawing.Point(495, 1128)
        Me.dgLV15.Name = "dgLV15"
        Me.dgLV15.Size = New System.Drawing.Size(240, 126)
        Me.dgLV15.TabIndex = 5
        '
        'btDel13
        '
        Me.btDel13.Location = New System.Drawing.Point(172, 1256)
        Me.btDel13.Name = "btDel13"
        Me.btDel13.Size = New System.Drawing.Size(75, 23)
        Me.btDel13.TabIndex = 188
        Me.btDel13.Text = "Delete"
        Me.btDel13.UseVisualStyleBackColor = True
        '
        'btDel14
        '
        Me.btDel14.Location = New System.Drawing.Point(425, 1256)
        Me.btDel14.Name = "btDel14"
        Me.btDel14.Size = New System.Drawing.Size(75, 23)
        Me.btDel14.TabIndex = 203
        Me.btDel14.Text = "Delete"
        Me.btDel14.UseVisualStyleBackColor = True
        '
        'btDel15
        '
        Me.btDel15.Location = New System.Drawing.Point(660, 1256)
        Me.btDel15.Name = "btDel15"
        Me.btDel15.Size = New System.Drawing.Size(75, 23)
        Me.btDel15.TabIndex = 7
        Me.btDel15.Text = "Delete"
        Me.btDel15.UseVisualStyleBackColor = True
        '
        'btAdd13
        '
        Me.btAdd13.Location = New System.Drawing.Point(91, 1256)
        Me.btAdd13.Name = "btAdd13"
        Me.btAdd13.Size = New System.Drawing.Size(75, 23)
        Me.btAdd13.TabIndex = 187
        Me.btAdd13.Text = "Add"
        Me.btAdd13.UseVisualStyleBackColor = True
        '
        'btAdd14
        '
        Me.btAdd14.Location = New System.Drawing.Point(344, 1256)
        Me.btAdd14.Name = "btAdd14"
        Me.btAdd14.Size = New System.Drawing.Size(75, 23)
        Me.btAdd14.TabIndex = 202
        Me.btAdd14.Text = "Add"
        Me.btAdd14.UseVisualStyleBackColor = True
        '
        'btAdd15
        '
        Me.btAdd15.Location = New System.Drawing.Point(579, 1256)
        Me.btAdd15.Name = "btAdd15"
        Me.btAdd15.Size = New System.Drawing.Size(75, 23)
        Me.btAdd15.TabIndex = 6
        Me.btAdd15.Text = "Add"
        Me.btAdd15.UseVisualStyleBackColor = True
        '
        'txtMin1
        '
        Me.txtMin1.Location = New System.Drawing.Point(147, 66)
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.Size = New System.Drawing.Size(100, 20)
        Me.txtMin1.TabIndex = 3
        Me.txtMin1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(0, 10)
        Me.Panel1.Controls.Add(Me.Label91)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem15)
        Me.Panel1.Controls.Add(Me.Label92)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem14)
        Me.Panel1.Controls.Add(Me.Label93)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem13)
        Me.Panel1.Controls.Add(Me.Label86)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem12)
        Me.Panel1.Controls.Add(Me.Label87)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem11)
        Me.Panel1.Controls.Add(Me.Label88)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem10)
        Me.Panel1.Controls.Add(Me.Label89)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem9)
        Me.Panel1.Controls.Add(Me.Label82)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem8)
        Me.Panel1.Controls.Add(Me.Label83)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem7)
        Me.Panel1.Controls.Add(Me.Label84)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem6)
        Me.Panel1.Controls.Add(Me.Label85)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem5)
        Me.Panel1.Controls.Add(Me.Label78)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem4)
        Me.Panel1.Controls.Add(Me.Label79)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem3)
        Me.Panel1.Controls.Add(Me.Label80)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem2)
        Me.Panel1.Controls.Add(Me.Label81)
        Me.Panel1.Controls.Add(Me.txtMaxPerItem1)
        Me.Panel1.Controls.Add(Me.Label74)
        Me.Panel1.Controls.Add(Me.Label75)
        Me.Panel1.Controls.Add(Me.txtCmbDesp15)
        Me.Panel1.Controls.Add(Me.Label76)
        Me.Panel1.Controls.Add(Me.txtCmbDesp14)
        Me.Panel1.Controls.Add(Me.Label77)
        Me.Panel1.Controls.Add(Me.txtCmbDesp13)
        Me.Panel1.Controls.Add(Me.Label70)
        Me.Panel1.Controls.Add(Me.txtCmbDesp12)
        Me.Panel1.Controls.Add(Me.Label71)
        Me.Panel1.Controls.Add(Me.txtCmbDesp11)
        Me.Panel1.Controls.Add(Me.Label72)
        Me.Panel1.Controls.Add(Me.txtCmbDesp10)
        Me.Panel1.Controls.Add(Me.Label73)
        Me.Panel1.Controls.Add(Me.txtCmbDesp9)
        Me.Panel1.Controls.Add(Me.Label66)
        Me.Panel1.Controls.Add(Me.txtCmbDesp8)
        Me.Panel1.Controls.Add(Me.Label67)
        Me.Panel1.Controls.Add(Me.txtCmbDesp7)
        Me.Panel1.Controls.Add(Me.Label68)
        Me.Panel1.Controls.Add(Me.txtCmbDesp6)
        Me.Panel1.Controls.Add(Me.Label69)
        Me.Panel1.Controls.Add(Me.txtCmbDesp5)
        Me.Panel1.Controls.Add(Me.Label62)
        Me.Panel1.Controls.Add(Me.txtCmbDesp4)
        Me.Panel1.Controls.Add(Me.Label63)
        Me.Panel1.Controls.Add(Me.txtCmbDesp3)
        Me.Panel1.Controls.Add(Me.Label64)
        Me.Panel1.Controls.Add(Me.txtCmbDesp2)
        Me.Panel1.Controls.Add(Me.Label65)
        Me.Panel1.Controls.Add(Me.txtCmbDesp1)
        Me.Panel1.Controls.Add(Me.btImg15)
        Me.Panel1.Controls.Add(Me.Label56)
        Me.Panel1.Controls.Add(Me.txtCmbName15)
        Me.Panel1.Controls.Add(Me.btImg14)
        Me.Panel1.Controls.Add(Me.Label60)
        Me.Panel1.Controls.Add(Me.txtCmbName14)
        Me.Panel1.Controls.Add(Me.btImg13)
        Me.Panel1.Controls.Add(Me.txtCmbName13)
        Me.Panel1.Controls.Add(Me.Label57)
        Me.Panel1.Controls.Add(Me.txtFreeQty15)
        Me.Panel1.Controls.Add(Me.Label58)
        Me.Panel1.Controls.Add(Me.txtFreeQty14)
        Me.Panel1.Controls.Add(Me.Label59)
        Me.Panel1.Controls.Add(Me.txtFreeQty13)
        Me.Panel1.Controls.Add(Me.btImg12)
        Me.Panel1.Controls.Add(Me.Label52)
        Me.Panel1.Controls.Add(Me.txtCmbName12)
        Me.Panel1.Controls.Add(Me.btImg11)
        Me.Panel1.Controls.Add(Me.Label53)
        Me.Panel1.Controls.Add(Me.txtCmbName11)
        Me.Panel1.Controls.Add(Me.btImg10)
        Me.Panel1.Controls.Add(Me.Label54)
        Me.Panel1.Controls.Add(Me.txtCmbName10)
        Me.Panel1.Controls.Add(Me.btImg9)
        Me.Panel1.Controls.Add(Me.Label55)
        Me.Panel1.Controls.Add(Me.txtCmbName9)
        Me.Panel1.Controls.Add(Me.Label48)
        Me.Panel1.Controls.Add(Me.txtFreeQty12)
        Me.Panel1.Controls.Add(Me.Label49)
        Me.Panel1.Controls.Add(Me.txtFreeQty11)
        Me.Panel1.Controls.Add(Me.Label50)
        Me.Panel1.Controls.Add(Me.txtFreeQty10)
        Me.Panel1.Controls.Add(Me.Label51)
        Me.Panel1.Controls.Add(Me.txtFreeQty9)
        Me.Panel1.Controls.Add(Me.btImg8)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.txtCmbName8)
        Me.Panel1.Controls.Add(Me.btImg7)
        Me.Panel1.Controls.Add(Me.Label45)
        Me.Panel1.Controls.Add(Me.txtCmbName7)
        Me.Panel1.Controls.Add(Me.btImg6)
        Me.Panel1.Controls.Add(Me.Label46)
        Me.Panel1.Controls.Add(Me.txtCmbName6)
        Me.Panel1.Controls.Add(Me.btImg5)
        Me.Panel1.Controls.Add(Me.Label47)
        Me.Panel1.Controls.Add(Me.txtCmbName5)
        Me.Panel1.Controls.Add(Me.Label40)
        Me.Panel1.Controls.Add(Me.txtFreeQty8)
        Me.Panel1.Controls.Add(Me.Label41)
        Me.Panel1.Controls.Add(Me.txtFreeQty7)
        Me.Panel1.Controls.Add(Me.Label42)
        Me.Panel1.Controls.Add(Me.txtFreeQty6)
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.txtFreeQty5)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.txtFreeQty4)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.txtFreeQty3)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.txtFreeQty2)
        Me.Panel1.Controls.Add(Me.btImg4)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.txtCmbName4)
        Me.Panel1.Controls.Add(Me.btImg3)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.txtCmbName3)
        Me.Panel1.Controls.Add(Me.btImg2)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.txtCmbName2)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.txtFreeQty1)
        Me.Panel1.Controls.Add(Me.btImg1)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.txtCmbName1)
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Controls.Add(Me.txtMax15)
        Me.Panel1.Controls.Add(Me.txtMin15)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.txtMax14)
        Me.Panel1.Controls.Add(Me.txtMin14)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.txtMax13)
        Me.Panel1.Controls.Add(Me.txtMin13)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.txtMax12)
        Me.Panel1.Controls.Add(Me.txtMin12)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.txtMax11)
        Me.Panel1.Controls.Add(Me.txtMin11)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.txtMax10)
        Me.Panel1.Controls.Add(Me.txtMin10)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.txtMax9)
        Me.Panel1.Controls.Add(Me.txtMin9)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.txtMax8)
        Me.Panel1.Controls.Add(Me.txtMin8)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.txtMax7)
        Me.Panel1.Controls.Add(Me.txtMin7)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.txtMax6)
        Me.Panel1.Controls.Add(Me.txtMin6)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtMax5)
        Me.Panel1.Controls.Add(Me.txtMin5)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtMax4)
        Me.Panel1.Controls.Add(Me.txtMin4)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtMax3)
        Me.Panel1.Controls.Add(Me.txtMin3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtMax2)
        Me.Panel1.Controls.Add(Me.txtMin2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtMax1)
        Me.Panel1.Controls.Add(Me.dgLV1)
        Me.Panel1.Controls.Add(Me.txtMin1)
        Me.Panel1.Controls.Add(Me.dgLV2)
        Me.Panel1.Controls.Add(Me.btAdd12)
        Me.Panel1.Controls.Add(Me.dgLV3)
        Me.Panel1.Controls.Add(Me.btAdd15)
        Me.Panel1.Controls.Add(Me.dgLV5)
        Me.Panel1.Controls.Add(Me.btAdd11)
        Me.Panel1.Controls.Add(Me.dgLV6)
        Me.Panel1.Controls.Add(Me.btAdd14)
        Me.Panel1.Controls.Add(Me.dgLV8)
        Me.Panel1.Controls.Add(Me.btAdd10)
        Me.Panel1.Controls.Add(Me.dgLV9)
        Me.Panel1.Controls.Add(Me.btAdd13)
        Me.Panel1.Controls.Add(Me.dgLV10)
        Me.Panel1.Controls.Add(Me.btAdd9)
        Me.Panel1.Controls.Add(Me.dgLV13)
        Me.Panel1.Controls.Add(Me.btDel12)
        Me.Panel1.Controls.Add(Me.dgLV11)
        Me.Panel1.Controls.Add(Me.btDel15)
        Me.Panel1.Controls.Add(Me.dgLV14)
        Me.Panel1.Controls.Add(Me.btDel11)
        Me.Panel1.Controls.Add(Me.dgLV15)
        Me.Panel1.Controls.Add(Me.btDel14)
        Me.Panel1.Controls.Add(Me.dgLV12)
        Me.Panel1.Controls.Add(Me.btDel10)
        Me.Panel1.Controls.Add(Me.dgLV4)
        Me.Panel1.Controls.Add(Me.btDel13)
        Me.Panel1.Controls.Add(Me.dgLV7)
        Me.Panel1.Controls.Add(Me.btDel9)
        Me.Panel1.Controls.Add(Me.btDel1)
        Me.Panel1.Controls.Add(Me.btAdd8)
        Me.Panel1.Controls.Add(Me.btAdd1)
        Me.Panel1.Controls.Add(Me.btDel8)
        Me.Panel1.Controls.Add(Me.btDel2)
        Me.Panel1.Controls.Add(Me.btAdd7)
        Me.Panel1.Controls.Add(Me.btAdd2)
        Me.Panel1.Controls.Add(Me.btDel7)
        Me.Panel1.Controls.Add(Me.btDel3)
        Me.Panel1.Controls.Add(Me.btAdd6)
        Me.Panel1.Controls.Add(Me.btAdd3)
        Me.Panel1.Controls.Add(Me.btDel6)
        Me.Panel1.Controls.Add(Me.btDel4)
        Me.Panel1.Controls.Add(Me.btAdd5)
        Me.Panel1.Controls.Add(Me.btAdd4)
        Me.Panel1.Controls.Add(Me.btDel5)
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1002, 578)
        Me.Panel1.TabIndex = 2
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(559, 993)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(69, 13)
        Me.Label91.TabIndex = 239
        Me.Label91.Text = "Max Per Item"
        '
        'txtMaxPerItem15
        '
        Me.txtMaxPerItem15.Location = New System.Drawing.Point(635, 990)
        Me.txtMaxPerItem15.Name = "txtMaxPerItem15"
        Me.txtMaxPerItem15.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem15.TabIndex = 240
        Me.txtMaxPerItem15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(315, 993)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(69, 13)
        Me.Label92.TabIndex = 237
        Me.Label92.Text = "Max Per Item"
        '
        'txtMaxPerItem14
        '
        Me.txtMaxPerItem14.Location = New System.Drawing.Point(391, 990)
        Me.txtMaxPerItem14.Name = "txtMaxPerItem14"
        Me.txtMaxPerItem14.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem14.TabIndex = 238
        Me.txtMaxPerItem14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(71, 993)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(69, 13)
        Me.Label93.TabIndex = 235
        Me.Label93.Text = "Max Per Item"
        '
        'txtMaxPerItem13
        '
        Me.txtMaxPerItem13.Location = New System.Drawing.Point(147, 990)
        Me.txtMaxPerItem13.Name = "txtMaxPerItem13"
        Me.txtMaxPerItem13.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem13.TabIndex = 236
        Me.txtMaxPerItem13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(803, 670)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(69, 13)
        Me.Label86.TabIndex = 233
        Me.Label86.Text = "Max Per Item"
        '
        'txtMaxPerItem12
        '
        Me.txtMaxPerItem12.Location = New System.Drawing.Point(879, 667)
        Me.txtMaxPerItem12.Name = "txtMaxPerItem12"
        Me.txtMaxPerItem12.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem12.TabIndex = 234
        Me.txtMaxPerItem12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(559, 670)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(69, 13)
        Me.Label87.TabIndex = 231
        Me.Label87.Text = "Max Per Item"
        '
        'txtMaxPerItem11
        '
        Me.txtMaxPerItem11.Location = New System.Drawing.Point(635, 667)
        Me.txtMaxPerItem11.Name = "txtMaxPerItem11"
        Me.txtMaxPerItem11.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem11.TabIndex = 232
        Me.txtMaxPerItem11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(315, 670)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(69, 13)
        Me.Label88.TabIndex = 229
        Me.Label88.Text = "Max Per Item"
        '
        'txtMaxPerItem10
        '
        Me.txtMaxPerItem10.Location = New System.Drawing.Point(391, 667)
        Me.txtMaxPerItem10.Name = "txtMaxPerItem10"
        Me.txtMaxPerItem10.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem10.TabIndex = 230
        Me.txtMaxPerItem10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(71, 670)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(69, 13)
        Me.Label89.TabIndex = 227
        Me.Label89.Text = "Max Per Item"
        '
        'txtMaxPerItem9
        '
        Me.txtMaxPerItem9.Location = New System.Drawing.Point(147, 667)
        Me.txtMaxPerItem9.Name = "txtMaxPerItem9"
        Me.txtMaxPerItem9.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem9.TabIndex = 228
        Me.txtMaxPerItem9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(803, 347)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(69, 13)
        Me.Label82.TabIndex = 225
        Me.Label82.Text = "Max Per Item"
        '
        'txtMaxPerItem8
        '
        Me.txtMaxPerItem8.Location = New System.Drawing.Point(879, 344)
        Me.txtMaxPerItem8.Name = "txtMaxPerItem8"
        Me.txtMaxPerItem8.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem8.TabIndex = 226
        Me.txtMaxPerItem8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(559, 347)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(69, 13)
        Me.Label83.TabIndex = 223
        Me.Label83.Text = "Max Per Item"
        '
        'txtMaxPerItem7
        '
        Me.txtMaxPerItem7.Location = New System.Drawing.Point(635, 344)
        Me.txtMaxPerItem7.Name = "txtMaxPerItem7"
        Me.txtMaxPerItem7.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem7.TabIndex = 224
        Me.txtMaxPerItem7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(315, 347)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(69, 13)
        Me.Label84.TabIndex = 221
        Me.Label84.Text = "Max Per Item"
        '
        'txtMaxPerItem6
        '
        Me.txtMaxPerItem6.Location = New System.Drawing.Point(391, 344)
        Me.txtMaxPerItem6.Name = "txtMaxPerItem6"
        Me.txtMaxPerItem6.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem6.TabIndex = 222
        Me.txtMaxPerItem6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(71, 347)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(69, 13)
        Me.Label85.TabIndex = 219
        Me.Label85.Text = "Max Per Item"
        '
        'txtMaxPerItem5
        '
        Me.txtMaxPerItem5.Location = New System.Drawing.Point(147, 344)
        Me.txtMaxPerItem5.Name = "txtMaxPerItem5"
        Me.txtMaxPerItem5.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem5.TabIndex = 220
        Me.txtMaxPerItem5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(803, 25)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(69, 13)
        Me.Label78.TabIndex = 217
        Me.Label78.Text = "Max Per Item"
        '
        'txtMaxPerItem4
        '
        Me.txtMaxPerItem4.Location = New System.Drawing.Point(879, 22)
        Me.txtMaxPerItem4.Name = "txtMaxPerItem4"
        Me.txtMaxPerItem4.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem4.TabIndex = 218
        Me.txtMaxPerItem4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(559, 25)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(69, 13)
        Me.Label79.TabIndex = 215
        Me.Label79.Text = "Max Per Item"
        '
        'txtMaxPerItem3
        '
        Me.txtMaxPerItem3.Location = New System.Drawing.Point(635, 22)
        Me.txtMaxPerItem3.Name = "txtMaxPerItem3"
        Me.txtMaxPerItem3.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem3.TabIndex = 216
        Me.txtMaxPerItem3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(315, 25)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(69, 13)
        Me.Label80.TabIndex = 213
        Me.Label80.Text = "Max Per Item"
        '
        'txtMaxPerItem2
        '
        Me.txtMaxPerItem2.Location = New System.Drawing.Point(391, 22)
        Me.txtMaxPerItem2.Name = "txtMaxPerItem2"
        Me.txtMaxPerItem2.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem2.TabIndex = 214
        Me.txtMaxPerItem2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(71, 25)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(69, 13)
        Me.Label81.TabIndex = 211
        Me.Label81.Text = "Max Per Item"
        '
        'txtMaxPerItem1
        '
        Me.txtMaxPerItem1.Location = New System.Drawing.Point(147, 22)
        Me.txtMaxPerItem1.Name = "txtMaxPerItem1"
        Me.txtMaxPerItem1.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxPerItem1.TabIndex = 212
        Me.txtMaxPerItem1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(4, 1104)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(35, 13)
        Me.Label74.TabIndex = 183
        Me.Label74.Text = "Name"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(492, 1080)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(32, 13)
        Me.Label75.TabIndex = 210
        Me.Label75.Text = "Desp"
        '
        'txtCmbDesp15
        '
        Me.txtCmbDesp15.Location = New System.Drawing.Point(533, 1077)
        Me.txtCmbDesp15.Name = "txtCmbDesp15"
        Me.txtCmbDesp15.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp15.TabIndex = 0
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(248, 1080)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(32, 13)
        Me.Label76.TabIndex = 196
        Me.Label76.Text = "Desp"
        '
        'txtCmbDesp14
        '
        Me.txtCmbDesp14.Location = New System.Drawing.Point(289, 1077)
        Me.txtCmbDesp14.Name = "txtCmbDesp14"
        Me.txtCmbDesp14.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp14.TabIndex = 197
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(4, 1080)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(32, 13)
        Me.Label77.TabIndex = 181
        Me.Label77.Text = "Desp"
        '
        'txtCmbDesp13
        '
        Me.txtCmbDesp13.Location = New System.Drawing.Point(45, 1077)
        Me.txtCmbDesp13.Name = "txtCmbDesp13"
        Me.txtCmbDesp13.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp13.TabIndex = 182
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(736, 759)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(32, 13)
        Me.Label70.TabIndex = 167
        Me.Label70.Text = "Desp"
        '
        'txtCmbDesp12
        '
        Me.txtCmbDesp12.Location = New System.Drawing.Point(777, 756)
        Me.txtCmbDesp12.Name = "txtCmbDesp12"
        Me.txtCmbDesp12.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp12.TabIndex = 168
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(492, 759)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(32, 13)
        Me.Label71.TabIndex = 153
        Me.Label71.Text = "Desp"
        '
        'txtCmbDesp11
        '
        Me.txtCmbDesp11.Location = New System.Drawing.Point(533, 756)
        Me.txtCmbDesp11.Name = "txtCmbDesp11"
        Me.txtCmbDesp11.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp11.TabIndex = 154
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(248, 759)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(32, 13)
        Me.Label72.TabIndex = 139
        Me.Label72.Text = "Desp"
        '
        'txtCmbDesp10
        '
        Me.txtCmbDesp10.Location = New System.Drawing.Point(289, 756)
        Me.txtCmbDesp10.Name = "txtCmbDesp10"
        Me.txtCmbDesp10.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp10.TabIndex = 140
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(4, 759)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(32, 13)
        Me.Label73.TabIndex = 125
        Me.Label73.Text = "Desp"
        '
        'txtCmbDesp9
        '
        Me.txtCmbDesp9.Location = New System.Drawing.Point(45, 756)
        Me.txtCmbDesp9.Name = "txtCmbDesp9"
        Me.txtCmbDesp9.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp9.TabIndex = 126
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(736, 435)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(32, 13)
        Me.Label66.TabIndex = 111
        Me.Label66.Text = "Desp"
        '
        'txtCmbDesp8
        '
        Me.txtCmbDesp8.Location = New System.Drawing.Point(777, 432)
        Me.txtCmbDesp8.Name = "txtCmbDesp8"
        Me.txtCmbDesp8.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp8.TabIndex = 112
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(492, 435)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(32, 13)
        Me.Label67.TabIndex = 97
        Me.Label67.Text = "Desp"
        '
        'txtCmbDesp7
        '
        Me.txtCmbDesp7.Location = New System.Drawing.Point(533, 432)
        Me.txtCmbDesp7.Name = "txtCmbDesp7"
        Me.txtCmbDesp7.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp7.TabIndex = 98
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(248, 435)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(32, 13)
        Me.Label68.TabIndex = 76
        Me.Label68.Text = "Desp"
        '
        'txtCmbDesp6
        '
        Me.txtCmbDesp6.Location = New System.Drawing.Point(289, 432)
        Me.txtCmbDesp6.Name = "txtCmbDesp6"
        Me.txtCmbDesp6.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp6.TabIndex = 77
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(4, 435)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(32, 13)
        Me.Label69.TabIndex = 62
        Me.Label69.Text = "Desp"
        '
        'txtCmbDesp5
        '
        Me.txtCmbDesp5.Location = New System.Drawing.Point(45, 432)
        Me.txtCmbDesp5.Name = "txtCmbDesp5"
        Me.txtCmbDesp5.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp5.TabIndex = 63
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(736, 113)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(32, 13)
        Me.Label62.TabIndex = 48
        Me.Label62.Text = "Desp"
        '
        'txtCmbDesp4
        '
        Me.txtCmbDesp4.Location = New System.Drawing.Point(777, 110)
        Me.txtCmbDesp4.Name = "txtCmbDesp4"
        Me.txtCmbDesp4.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp4.TabIndex = 49
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(492, 113)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(32, 13)
        Me.Label63.TabIndex = 34
        Me.Label63.Text = "Desp"
        '
        'txtCmbDesp3
        '
        Me.txtCmbDesp3.Location = New System.Drawing.Point(533, 110)
        Me.txtCmbDesp3.Name = "txtCmbDesp3"
        Me.txtCmbDesp3.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp3.TabIndex = 35
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(248, 113)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(32, 13)
        Me.Label64.TabIndex = 20
        Me.Label64.Text = "Desp"
        '
        'txtCmbDesp2
        '
        Me.txtCmbDesp2.Location = New System.Drawing.Point(289, 110)
        Me.txtCmbDesp2.Name = "txtCmbDesp2"
        Me.txtCmbDesp2.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp2.TabIndex = 21
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(4, 113)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(32, 13)
        Me.Label65.TabIndex = 6
        Me.Label65.Text = "Desp"
        '
        'txtCmbDesp1
        '
        Me.txtCmbDesp1.Location = New System.Drawing.Point(45, 110)
        Me.txtCmbDesp1.Name = "txtCmbDesp1"
        Me.txtCmbDesp1.Size = New System.Drawing.Size(202, 20)
        Me.txtCmbDesp1.TabIndex = 7
        '
        'btImg15
        '
        Me.btImg15.Location = New System.Drawing.Point(681, 1099)
        Me.btImg15.Name = "btImg15"
        Me.btImg15.Size = New System.Drawing.Size(54, 23)
        Me.btImg15.TabIndex = 3
        Me.btImg15.Text = "Image"
        Me.btImg15.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(492, 1104)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(35, 13)
        Me.Label56.TabIndex = 1
        Me.Label56.Text = "Name"
        '
        'txtCmbName15
        '
        Me.txtCmbName15.Location = New System.Drawing.Point(533, 1101)
        Me.txtCmbName15.Name = "txtCmbName15"
        Me.txtCmbName15.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName15.TabIndex = 2
        '
        'btImg14
        '
        Me.btImg14.Location = New System.Drawing.Point(437, 1099)
        Me.btImg14.Name = "btImg14"
        Me.btImg14.Size = New System.Drawing.Size(54, 23)
        Me.btImg14.TabIndex = 200
        Me.btImg14.Text = "Image"
        Me.btImg14.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(248, 1104)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(35, 13)
        Me.Label60.TabIndex = 198
        Me.Label60.Text = "Name"
        '
        'txtCmbName14
        '
        Me.txtCmbName14.Location = New System.Drawing.Point(289, 1101)
        Me.txtCmbName14.Name = "txtCmbName14"
        Me.txtCmbName14.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName14.TabIndex = 199
        '
        'btImg13
        '
        Me.btImg13.Location = New System.Drawing.Point(193, 1099)
        Me.btImg13.Name = "btImg13"
        Me.btImg13.Size = New System.Drawing.Size(54, 23)
        Me.btImg13.TabIndex = 185
        Me.btImg13.Text = "Image"
        Me.btImg13.UseVisualStyleBackColor = True
        '
        'txtCmbName13
        '
        Me.txtCmbName13.Location = New System.Drawing.Point(45, 1101)
        Me.txtCmbName13.Name = "txtCmbName13"
        Me.txtCmbName13.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName13.TabIndex = 184
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(559, 1014)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(70, 13)
        Me.Label57.TabIndex = 204
        Me.Label57.Text = "Free Quantity"
        '
        'txtFreeQty15
        '
        Me.txtFreeQty15.Location = New System.Drawing.Point(635, 1011)
        Me.txtFreeQty15.Name = "txtFreeQty15"
        Me.txtFreeQty15.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty15.TabIndex = 205
        Me.txtFreeQty15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(315, 1014)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(70, 13)
        Me.Label58.TabIndex = 189
        Me.Label58.Text = "Free Quantity"
        '
        'txtFreeQty14
        '
        Me.txtFreeQty14.Location = New System.Drawing.Point(391, 1011)
        Me.txtFreeQty14.Name = "txtFreeQty14"
        Me.txtFreeQty14.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty14.TabIndex = 190
        Me.txtFreeQty14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(71, 1014)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(70, 13)
        Me.Label59.TabIndex = 175
        Me.Label59.Text = "Free Quantity"
        '
        'txtFreeQty13
        '
        Me.txtFreeQty13.Location = New System.Drawing.Point(147, 1011)
        Me.txtFreeQty13.Name = "txtFreeQty13"
        Me.txtFreeQty13.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty13.TabIndex = 176
        Me.txtFreeQty13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btImg12
        '
        Me.btImg12.Location = New System.Drawing.Point(925, 778)
        Me.btImg12.Name = "btImg12"
        Me.btImg12.Size = New System.Drawing.Size(54, 23)
        Me.btImg12.TabIndex = 171
        Me.btImg12.Text = "Image"
        Me.btImg12.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(736, 783)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(35, 13)
        Me.Label52.TabIndex = 169
        Me.Label52.Text = "Name"
        '
        'txtCmbName12
        '
        Me.txtCmbName12.Location = New System.Drawing.Point(777, 780)
        Me.txtCmbName12.Name = "txtCmbName12"
        Me.txtCmbName12.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName12.TabIndex = 170
        '
        'btImg11
        '
        Me.btImg11.Location = New System.Drawing.Point(681, 778)
        Me.btImg11.Name = "btImg11"
        Me.btImg11.Size = New System.Drawing.Size(54, 23)
        Me.btImg11.TabIndex = 157
        Me.btImg11.Text = "Image"
        Me.btImg11.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(492, 783)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(35, 13)
        Me.Label53.TabIndex = 155
        Me.Label53.Text = "Name"
        '
        'txtCmbName11
        '
        Me.txtCmbName11.Location = New System.Drawing.Point(533, 780)
        Me.txtCmbName11.Name = "txtCmbName11"
        Me.txtCmbName11.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName11.TabIndex = 156
        '
        'btImg10
        '
        Me.btImg10.Location = New System.Drawing.Point(437, 778)
        Me.btImg10.Name = "btImg10"
        Me.btImg10.Size = New System.Drawing.Size(54, 23)
        Me.btImg10.TabIndex = 143
        Me.btImg10.Text = "Image"
        Me.btImg10.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(248, 783)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(35, 13)
        Me.Label54.TabIndex = 141
        Me.Label54.Text = "Name"
        '
        'txtCmbName10
        '
        Me.txtCmbName10.Location = New System.Drawing.Point(289, 780)
        Me.txtCmbName10.Name = "txtCmbName10"
        Me.txtCmbName10.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName10.TabIndex = 142
        '
        'btImg9
        '
        Me.btImg9.Location = New System.Drawing.Point(193, 778)
        Me.btImg9.Name = "btImg9"
        Me.btImg9.Size = New System.Drawing.Size(54, 23)
        Me.btImg9.TabIndex = 129
        Me.btImg9.Text = "Image"
        Me.btImg9.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(4, 783)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(35, 13)
        Me.Label55.TabIndex = 127
        Me.Label55.Text = "Name"
        '
        'txtCmbName9
        '
        Me.txtCmbName9.Location = New System.Drawing.Point(45, 780)
        Me.txtCmbName9.Name = "txtCmbName9"
        Me.txtCmbName9.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName9.TabIndex = 128
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(803, 693)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(70, 13)
        Me.Label48.TabIndex = 161
        Me.Label48.Text = "Free Quantity"
        '
        'txtFreeQty12
        '
        Me.txtFreeQty12.Location = New System.Drawing.Point(879, 690)
        Me.txtFreeQty12.Name = "txtFreeQty12"
        Me.txtFreeQty12.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty12.TabIndex = 162
        Me.txtFreeQty12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(559, 693)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(70, 13)
        Me.Label49.TabIndex = 147
        Me.Label49.Text = "Free Quantity"
        '
        'txtFreeQty11
        '
        Me.txtFreeQty11.Location = New System.Drawing.Point(635, 690)
        Me.txtFreeQty11.Name = "txtFreeQty11"
        Me.txtFreeQty11.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty11.TabIndex = 148
        Me.txtFreeQty11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(315, 693)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(70, 13)
        Me.Label50.TabIndex = 133
        Me.Label50.Text = "Free Quantity"
        '
        'txtFreeQty10
        '
        Me.txtFreeQty10.Location = New System.Drawing.Point(391, 690)
        Me.txtFreeQty10.Name = "txtFreeQty10"
        Me.txtFreeQty10.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty10.TabIndex = 134
        Me.txtFreeQty10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(71, 693)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(70, 13)
        Me.Label51.TabIndex = 119
        Me.Label51.Text = "Free Quantity"
        '
        'txtFreeQty9
        '
        Me.txtFreeQty9.Location = New System.Drawing.Point(147, 690)
        Me.txtFreeQty9.Name = "txtFreeQty9"
        Me.txtFreeQty9.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty9.TabIndex = 120
        Me.txtFreeQty9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btImg8
        '
        Me.btImg8.Location = New System.Drawing.Point(925, 454)
        Me.btImg8.Name = "btImg8"
        Me.btImg8.Size = New System.Drawing.Size(54, 23)
        Me.btImg8.TabIndex = 115
        Me.btImg8.Text = "Image"
        Me.btImg8.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(736, 459)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(35, 13)
        Me.Label44.TabIndex = 113
        Me.Label44.Text = "Name"
        '
        'txtCmbName8
        '
        Me.txtCmbName8.Location = New System.Drawing.Point(777, 456)
        Me.txtCmbName8.Name = "txtCmbName8"
        Me.txtCmbName8.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName8.TabIndex = 114
        '
        'btImg7
        '
        Me.btImg7.Location = New System.Drawing.Point(681, 454)
        Me.btImg7.Name = "btImg7"
        Me.btImg7.Size = New System.Drawing.Size(54, 23)
        Me.btImg7.TabIndex = 101
        Me.btImg7.Text = "Image"
        Me.btImg7.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(492, 459)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(35, 13)
        Me.Label45.TabIndex = 99
        Me.Label45.Text = "Name"
        '
        'txtCmbName7
        '
        Me.txtCmbName7.Location = New System.Drawing.Point(533, 456)
        Me.txtCmbName7.Name = "txtCmbName7"
        Me.txtCmbName7.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName7.TabIndex = 100
        '
        'btImg6
        '
        Me.btImg6.Location = New System.Drawing.Point(437, 454)
        Me.btImg6.Name = "btImg6"
        Me.btImg6.Size = New System.Drawing.Size(54, 23)
        Me.btImg6.TabIndex = 80
        Me.btImg6.Text = "Image"
        Me.btImg6.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(248, 459)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(35, 13)
        Me.Label46.TabIndex = 78
        Me.Label46.Text = "Name"
        '
        'txtCmbName6
        '
        Me.txtCmbName6.Location = New System.Drawing.Point(289, 456)
        Me.txtCmbName6.Name = "txtCmbName6"
        Me.txtCmbName6.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName6.TabIndex = 79
        '
        'btImg5
        '
        Me.btImg5.Location = New System.Drawing.Point(193, 454)
        Me.btImg5.Name = "btImg5"
        Me.btImg5.Size = New System.Drawing.Size(54, 23)
        Me.btImg5.TabIndex = 66
        Me.btImg5.Text = "Image"
        Me.btImg5.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(4, 459)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(35, 13)
        Me.Label47.TabIndex = 64
        Me.Label47.Text = "Name"
        '
        'txtCmbName5
        '
        Me.txtCmbName5.Location = New System.Drawing.Point(45, 456)
        Me.txtCmbName5.Name = "txtCmbName5"
        Me.txtCmbName5.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName5.TabIndex = 65
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(803, 369)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(70, 13)
        Me.Label40.TabIndex = 105
        Me.Label40.Text = "Free Quantity"
        '
        'txtFreeQty8
        '
        Me.txtFreeQty8.Location = New System.Drawing.Point(879, 366)
        Me.txtFreeQty8.Name = "txtFreeQty8"
        Me.txtFreeQty8.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty8.TabIndex = 106
        Me.txtFreeQty8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(559, 369)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(70, 13)
        Me.Label41.TabIndex = 84
        Me.Label41.Text = "Free Quantity"
        '
        'txtFreeQty7
        '
        Me.txtFreeQty7.Location = New System.Drawing.Point(635, 366)
        Me.txtFreeQty7.Name = "txtFreeQty7"
        Me.txtFreeQty7.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty7.TabIndex = 85
        Me.txtFreeQty7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(315, 369)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(70, 13)
        Me.Label42.TabIndex = 70
        Me.Label42.Text = "Free Quantity"
        '
        'txtFreeQty6
        '
        Me.txtFreeQty6.Location = New System.Drawing.Point(391, 366)
        Me.txtFreeQty6.Name = "txtFreeQty6"
        Me.txtFreeQty6.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty6.TabIndex = 71
        Me.txtFreeQty6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(71, 369)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(70, 13)
        Me.Label43.TabIndex = 56
        Me.Label43.Text = "Free Quantity"
        '
        'txtFreeQty5
        '
        Me.txtFreeQty5.Location = New System.Drawing.Point(147, 366)
        Me.txtFreeQty5.Name = "txtFreeQty5"
        Me.txtFreeQty5.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty5.TabIndex = 57
        Me.txtFreeQty5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(803, 47)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(70, 13)
        Me.Label39.TabIndex = 42
        Me.Label39.Text = "Free Quantity"
        '
        'txtFreeQty4
        '
        Me.txtFreeQty4.Location = New System.Drawing.Point(879, 44)
        Me.txtFreeQty4.Name = "txtFreeQty4"
        Me.txtFreeQty4.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty4.TabIndex = 43
        Me.txtFreeQty4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(559, 47)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(70, 13)
        Me.Label38.TabIndex = 28
        Me.Label38.Text = "Free Quantity"
        '
        'txtFreeQty3
        '
        Me.txtFreeQty3.Location = New System.Drawing.Point(635, 44)
        Me.txtFreeQty3.Name = "txtFreeQty3"
        Me.txtFreeQty3.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty3.TabIndex = 29
        Me.txtFreeQty3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(315, 47)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(70, 13)
        Me.Label37.TabIndex = 14
        Me.Label37.Text = "Free Quantity"
        '
        'txtFreeQty2
        '
        Me.txtFreeQty2.Location = New System.Drawing.Point(391, 44)
        Me.txtFreeQty2.Name = "txtFreeQty2"
        Me.txtFreeQty2.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty2.TabIndex = 15
        Me.txtFreeQty2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btImg4
        '
        Me.btImg4.Location = New System.Drawing.Point(925, 132)
        Me.btImg4.Name = "btImg4"
        Me.btImg4.Size = New System.Drawing.Size(54, 23)
        Me.btImg4.TabIndex = 52
        Me.btImg4.Text = "Image"
        Me.btImg4.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(736, 137)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(35, 13)
        Me.Label36.TabIndex = 50
        Me.Label36.Text = "Name"
        '
        'txtCmbName4
        '
        Me.txtCmbName4.Location = New System.Drawing.Point(777, 134)
        Me.txtCmbName4.Name = "txtCmbName4"
        Me.txtCmbName4.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName4.TabIndex = 51
        '
        'btImg3
        '
        Me.btImg3.Location = New System.Drawing.Point(681, 132)
        Me.btImg3.Name = "btImg3"
        Me.btImg3.Size = New System.Drawing.Size(54, 23)
        Me.btImg3.TabIndex = 38
        Me.btImg3.Text = "Image"
        Me.btImg3.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(492, 137)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(35, 13)
        Me.Label35.TabIndex = 36
        Me.Label35.Text = "Name"
        '
        'txtCmbName3
        '
        Me.txtCmbName3.Location = New System.Drawing.Point(533, 134)
        Me.txtCmbName3.Name = "txtCmbName3"
        Me.txtCmbName3.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName3.TabIndex = 37
        '
        'btImg2
        '
        Me.btImg2.Location = New System.Drawing.Point(437, 132)
        Me.btImg2.Name = "btImg2"
        Me.btImg2.Size = New System.Drawing.Size(54, 23)
        Me.btImg2.TabIndex = 24
        Me.btImg2.Text = "Image"
        Me.btImg2.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(248, 137)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(35, 13)
        Me.Label34.TabIndex = 22
        Me.Label34.Text = "Name"
        '
        'txtCmbName2
        '
        Me.txtCmbName2.Location = New System.Drawing.Point(289, 134)
        Me.txtCmbName2.Name = "txtCmbName2"
        Me.txtCmbName2.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName2.TabIndex = 23
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(71, 47)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(70, 13)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Free Quantity"
        '
        'txtFreeQty1
        '
        Me.txtFreeQty1.Location = New System.Drawing.Point(147, 44)
        Me.txtFreeQty1.Name = "txtFreeQty1"
        Me.txtFreeQty1.Size = New System.Drawing.Size(100, 20)
        Me.txtFreeQty1.TabIndex = 1
        Me.txtFreeQty1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btImg1
        '
        Me.btImg1.Location = New System.Drawing.Point(193, 132)
        Me.btImg1.Name = "btImg1"
        Me.btImg1.Size = New System.Drawing.Size(54, 23)
        Me.btImg1.TabIndex = 10
        Me.btImg1.Text = "Image"
        Me.btImg1.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(4, 137)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(35, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Name"
        '
        'txtCmbName1
        '
        Me.txtCmbName1.Location = New System.Drawing.Point(45, 134)
        Me.txtCmbName1.Name = "txtCmbName1"
        Me.txtCmbName1.Size = New System.Drawing.Size(142, 20)
        Me.txtCmbName1.TabIndex = 9
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(535, 1058)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(94, 13)
        Me.Label30.TabIndex = 208
        Me.Label30.Text = "Can Choose (Max)"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(538, 1036)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(91, 13)
        Me.Label31.TabIndex = 206
        Me.Label31.Text = "Can Choose (Min)"
        '
        'txtMax15
        '
        Me.txtMax15.Location = New System.Drawing.Point(635, 1055)
        Me.txtMax15.Name = "txtMax15"
        Me.txtMax15.Size = New System.Drawing.Size(100, 20)
        Me.txtMax15.TabIndex = 209
        Me.txtMax15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin15
        '
        Me.txtMin15.Location = New System.Drawing.Point(635, 1033)
        Me.txtMin15.Name = "txtMin15"
        Me.txtMin15.Size = New System.Drawing.Size(100, 20)
        Me.txtMin15.TabIndex = 207
        Me.txtMin15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(291, 1058)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 13)
        Me.Label28.TabIndex = 194
        Me.Label28.Text = "Can Choose (Max)"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(294, 1036)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(91, 13)
        Me.Label29.TabIndex = 192
        Me.Label29.Text = "Can Choose (Min)"
        '
        'txtMax14
        '
        Me.txtMax14.Location = New System.Drawing.Point(391, 1055)
        Me.txtMax14.Name = "txtMax14"
        Me.txtMax14.Size = New System.Drawing.Size(100, 20)
        Me.txtMax14.TabIndex = 195
        Me.txtMax14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin14
        '
        Me.txtMin14.Location = New System.Drawing.Point(391, 1033)
        Me.txtMin14.Name = "txtMin14"
        Me.txtMin14.Size = New System.Drawing.Size(100, 20)
        Me.txtMin14.TabIndex = 193
        Me.txtMin14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(47, 1058)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(94, 13)
        Me.Label26.TabIndex = 179
        Me.Label26.Text = "Can Choose (Max)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(50, 1036)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(91, 13)
        Me.Label27.TabIndex = 177
        Me.Label27.Text = "Can Choose (Min)"
        '
        'txtMax13
        '
        Me.txtMax13.Location = New System.Drawing.Point(147, 1055)
        Me.txtMax13.Name = "txtMax13"
        Me.txtMax13.Size = New System.Drawing.Size(100, 20)
        Me.txtMax13.TabIndex = 180
        Me.txtMax13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin13
        '
        Me.txtMin13.Location = New System.Drawing.Point(147, 1033)
        Me.txtMin13.Name = "txtMin13"
        Me.txtMin13.Size = New System.Drawing.Size(100, 20)
        Me.txtMin13.TabIndex = 178
        Me.txtMin13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(779, 737)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(94, 13)
        Me.Label24.TabIndex = 165
        Me.Label24.Text = "Can Choose (Max)"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(782, 715)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(91, 13)
        Me.Label25.TabIndex = 163
        Me.Label25.Text = "Can Choose (Min)"
        '
        'txtMax12
        '
        Me.txtMax12.Location = New System.Drawing.Point(879, 734)
        Me.txtMax12.Name = "txtMax12"
        Me.txtMax12.Size = New System.Drawing.Size(100, 20)
        Me.txtMax12.TabIndex = 166
        Me.txtMax12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin12
        '
        Me.txtMin12.Location = New System.Drawing.Point(879, 712)
        Me.txtMin12.Name = "txtMin12"
        Me.txtMin12.Size = New System.Drawing.Size(100, 20)
        Me.txtMin12.TabIndex = 164
        Me.txtMin12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(535, 737)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(94, 13)
        Me.Label22.TabIndex = 151
        Me.Label22.Text = "Can Choose (Max)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(538, 715)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(91, 13)
        Me.Label23.TabIndex = 149
        Me.Label23.Text = "Can Choose (Min)"
        '
        'txtMax11
        '
        Me.txtMax11.Location = New System.Drawing.Point(635, 734)
        Me.txtMax11.Name = "txtMax11"
        Me.txtMax11.Size = New System.Drawing.Size(100, 20)
        Me.txtMax11.TabIndex = 152
        Me.txtMax11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin11
        '
        Me.txtMin11.Location = New System.Drawing.Point(635, 712)
        Me.txtMin11.Name = "txtMin11"
        Me.txtMin11.Size = New System.Drawing.Size(100, 20)
        Me.txtMin11.TabIndex = 150
        Me.txtMin11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(291, 737)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(94, 13)
        Me.Label20.TabIndex = 137
        Me.Label20.Text = "Can Choose (Max)"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(294, 715)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(91, 13)
        Me.Label21.TabIndex = 135
        Me.Label21.Text = "Can Choose (Min)"
        '
        'txtMax10
        '
        Me.txtMax10.Location = New System.Drawing.Point(391, 734)
        Me.txtMax10.Name = "txtMax10"
        Me.txtMax10.Size = New System.Drawing.Size(100, 20)
        Me.txtMax10.TabIndex = 138
        Me.txtMax10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin10
        '
        Me.txtMin10.Location = New System.Drawing.Point(391, 712)
        Me.txtMin10.Name = "txtMin10"
        Me.txtMin10.Size = New System.Drawing.Size(100, 20)
        Me.txtMin10.TabIndex = 136
        Me.txtMin10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(47, 737)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(94, 13)
        Me.Label18.TabIndex = 123
        Me.Label18.Text = "Can Choose (Max)"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(50, 715)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(91, 13)
        Me.Label19.TabIndex = 121
        Me.Label19.Text = "Can Choose (Min)"
        '
        'txtMax9
        '
        Me.txtMax9.Location = New System.Drawing.Point(147, 734)
        Me.txtMax9.Name = "txtMax9"
        Me.txtMax9.Size = New System.Drawing.Size(100, 20)
        Me.txtMax9.TabIndex = 124
        Me.txtMax9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin9
        '
        Me.txtMin9.Location = New System.Drawing.Point(147, 712)
        Me.txtMin9.Name = "txtMin9"
        Me.txtMin9.Size = New System.Drawing.Size(100, 20)
        Me.txtMin9.TabIndex = 122
        Me.txtMin9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(779, 413)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(94, 13)
        Me.Label16.TabIndex = 109
        Me.Label16.Text = "Can Choose (Max)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(782, 391)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(91, 13)
        Me.Label17.TabIndex = 107
        Me.Label17.Text = "Can Choose (Min)"
        '
        'txtMax8
        '
        Me.txtMax8.Location = New System.Drawing.Point(879, 410)
        Me.txtMax8.Name = "txtMax8"
        Me.txtMax8.Size = New System.Drawing.Size(100, 20)
        Me.txtMax8.TabIndex = 110
        Me.txtMax8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin8
        '
        Me.txtMin8.Location = New System.Drawing.Point(879, 388)
        Me.txtMin8.Name = "txtMin8"
        Me.txtMin8.Size = New System.Drawing.Size(100, 20)
        Me.txtMin8.TabIndex = 108
        Me.txtMin8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(535, 413)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 13)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "Can Choose (Max)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(538, 391)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(91, 13)
        Me.Label15.TabIndex = 86
        Me.Label15.Text = "Can Choose (Min)"
        '
        'txtMax7
        '
        Me.txtMax7.Location = New System.Drawing.Point(635, 410)
        Me.txtMax7.Name = "txtMax7"
        Me.txtMax7.Size = New System.Drawing.Size(100, 20)
        Me.txtMax7.TabIndex = 89
        Me.txtMax7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin7
        '
        Me.txtMin7.Location = New System.Drawing.Point(635, 388)
        Me.txtMin7.Name = "txtMin7"
        Me.txtMin7.Size = New System.Drawing.Size(100, 20)
        Me.txtMin7.TabIndex = 87
        Me.txtMin7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(291, 413)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(94, 13)
        Me.Label12.TabIndex = 74
        Me.Label12.Text = "Can Choose (Max)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(294, 391)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 72
        Me.Label13.Text = "Can Choose (Min)"
        '
        'txtMax6
        '
        Me.txtMax6.Location = New System.Drawing.Point(391, 410)
        Me.txtMax6.Name = "txtMax6"
        Me.txtMax6.Size = New System.Drawing.Size(100, 20)
        Me.txtMax6.TabIndex = 75
        Me.txtMax6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin6
        '
        Me.txtMin6.Location = New System.Drawing.Point(391, 388)
        Me.txtMin6.Name = "txtMin6"
        Me.txtMin6.Size = New System.Drawing.Size(100, 20)
        Me.txtMin6.TabIndex = 73
        Me.txtMin6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(47, 413)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 13)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "Can Choose (Max)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(50, 391)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(91, 13)
        Me.Label11.TabIndex = 58
        Me.Label11.Text = "Can Choose (Min)"
        '
        'txtMax5
        '
        Me.txtMax5.Location = New System.Drawing.Point(147, 410)
        Me.txtMax5.Name = "txtMax5"
        Me.txtMax5.Size = New System.Drawing.Size(100, 20)
        Me.txtMax5.TabIndex = 61
        Me.txtMax5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin5
        '
        Me.txtMin5.Location = New System.Drawing.Point(147, 388)
        Me.txtMin5.Name = "txtMin5"
        Me.txtMin5.Size = New System.Drawing.Size(100, 20)
        Me.txtMin5.TabIndex = 59
        Me.txtMin5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(779, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(94, 13)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Can Choose (Max)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(782, 69)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 13)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Can Choose (Min)"
        '
        'txtMax4
        '
        Me.txtMax4.Location = New System.Drawing.Point(879, 88)
        Me.txtMax4.Name = "txtMax4"
        Me.txtMax4.Size = New System.Drawing.Size(100, 20)
        Me.txtMax4.TabIndex = 47
        Me.txtMax4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin4
        '
        Me.txtMin4.Location = New System.Drawing.Point(879, 66)
        Me.txtMin4.Name = "txtMin4"
        Me.txtMin4.Size = New System.Drawing.Size(100, 20)
        Me.txtMin4.TabIndex = 45
        Me.txtMin4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(535, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Can Choose (Max)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(538, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Can Choose (Min)"
        '
        'txtMax3
        '
        Me.txtMax3.Location = New System.Drawing.Point(635, 88)
        Me.txtMax3.Name = "txtMax3"
        Me.txtMax3.Size = New System.Drawing.Size(100, 20)
        Me.txtMax3.TabIndex = 33
        Me.txtMax3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin3
        '
        Me.txtMin3.Location = New System.Drawing.Point(635, 66)
        Me.txtMin3.Name = "txtMin3"
        Me.txtMin3.Size = New System.Drawing.Size(100, 20)
        Me.txtMin3.TabIndex = 31
        Me.txtMin3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(291, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Can Choose (Max)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(294, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Can Choose (Min)"
        '
        'txtMax2
        '
        Me.txtMax2.Location = New System.Drawing.Point(391, 88)
        Me.txtMax2.Name = "txtMax2"
        Me.txtMax2.Size = New System.Drawing.Size(100, 20)
        Me.txtMax2.TabIndex = 19
        Me.txtMax2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMin2
        '
        Me.txtMin2.Location = New System.Drawing.Point(391, 66)
        Me.txtMin2.Name = "txtMin2"
        Me.txtMin2.Size = New System.Drawing.Size(100, 20)
        Me.txtMin2.TabIndex = 17
        Me.txtMin2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(47, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Can Choose (Max)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Can Choose (Min)"
        '
        'txtMax1
        '
        Me.txtMax1.Location = New System.Drawing.Point(147, 88)
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.Size = New System.Drawing.Size(100, 20)
        Me.txtMax1.TabIndex = 5
        Me.txtMax1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ckAdvCmbItem
        '
        Me.ckAdvCmbItem.AutoSize = True
        Me.ckAdvCmbItem.Location = New System.Drawing.Point(360, 9)
        Me.ckAdvCmbItem.Name = "ckAdvCmbItem"
        Me.ckAdvCmbItem.Size = New System.Drawing.Size(150, 17)
        Me.ckAdvCmbItem.TabIndex = 4
        Me.ckAdvCmbItem.Text = "Use Advance Combo Item"
        Me.ckAdvCmbItem.UseVisualStyleBackColor = True
        '
        'dlgMnCmbInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1004, 651)
        Me.Controls.Add(Me.ckAdvCmbItem)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMnCmbInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Item combine"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
