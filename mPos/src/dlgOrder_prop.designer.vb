<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_Prop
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOrder_Prop))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlBtnPrice = New System.Windows.Forms.Panel()
        Me.btRefPrice = New System.Windows.Forms.Button()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.btTakeAway = New System.Windows.Forms.Button()
        Me.btProp = New System.Windows.Forms.Button()
        Me.lbProp = New System.Windows.Forms.Label()
        Me.lbMnName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtProp = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.pnlProp = New System.Windows.Forms.Panel()
        Me.txtPropPrice = New System.Windows.Forms.TextBox()
        Me.tmPropKeyPress = New System.Windows.Forms.Timer(Me.components)
        Me.pnlPrice = New System.Windows.Forms.Panel()
        Me.btOther = New System.Windows.Forms.Button()
        Me.txtLineAmt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btDtlDn = New System.Windows.Forms.Button()
        Me.btDtlUp = New System.Windows.Forms.Button()
        Me.btNoSend = New System.Windows.Forms.Button()
        Me.pnlBtnPrice.SuspendLayout()
        Me.pnlProp.SuspendLayout()
        Me.pnlPrice.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(3, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Price : "
        '
        'pnlBtnPrice
        '
        Me.pnlBtnPrice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlBtnPrice.BackColor = System.Drawing.Color.Transparent
        Me.pnlBtnPrice.Controls.Add(Me.btRefPrice)
        Me.pnlBtnPrice.Location = New System.Drawing.Point(1, 78)
        Me.pnlBtnPrice.Name = "pnlBtnPrice"
        Me.pnlBtnPrice.Size = New System.Drawing.Size(121, 376)
        Me.pnlBtnPrice.TabIndex = 1
        '
        'btRefPrice
        '
        Me.btRefPrice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRefPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefPrice.Location = New System.Drawing.Point(0, 0)
        Me.btRefPrice.Name = "btRefPrice"
        Me.btRefPrice.Size = New System.Drawing.Size(121, 35)
        Me.btRefPrice.TabIndex = 0
        Me.btRefPrice.Text = "Button1"
        Me.btRefPrice.UseVisualStyleBackColor = True
        '
        'txtPrice
        '
        Me.txtPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(58, 9)
        Me.txtPrice.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        Me.txtPrice.Size = New System.Drawing.Size(64, 24)
        Me.txtPrice.TabIndex = 1
        Me.txtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btTakeAway
        '
        Me.btTakeAway.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btTakeAway.BackColor = System.Drawing.Color.Snow
        Me.btTakeAway.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btTakeAway.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTakeAway.ForeColor = System.Drawing.Color.Black
        Me.btTakeAway.Location = New System.Drawing.Point(550, 16)
        Me.btTakeAway.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btTakeAway.Name = "btTakeAway"
        Me.btTakeAway.Size = New System.Drawing.Size(107, 36)
        Me.btTakeAway.TabIndex = 3
        Me.btTakeAway.Text = "Take away"
        Me.btTakeAway.UseVisualStyleBackColor = False
        '
        'btProp
        '
        Me.btProp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btProp.BackgroundImage = My.Resources.Resources.img_bt_1
        Me.btProp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btProp.ForeColor = System.Drawing.Color.White
        Me.btProp.Location = New System.Drawing.Point(552, 3)
        Me.btProp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btProp.Name = "btProp"
        Me.btProp.Size = New System.Drawing.Size(90, 36)
        Me.btProp.TabIndex = 3
        Me.btProp.Text = "Add"
        Me.btProp.UseVisualStyleBackColor = True
        '
        'lbProp
        '
        Me.lbProp.AutoSize = True
        Me.lbProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProp.ForeColor = System.Drawing.Color.White
        Me.lbProp.Location = New System.Drawing.Point(6, 5)
        Me.lbProp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbProp.Name = "lbProp"
        Me.lbProp.Size = New System.Drawing.Size(68, 20)
        Me.lbProp.TabIndex = 0
        Me.lbProp.Text = "Property"
        '
        'lbMnName
        '
        Me.lbMnName.AutoSize = True
        Me.lbMnName.BackColor = System.Drawing.Color.Transparent
        Me.lbMnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMnName.ForeColor = System.Drawing.Color.White
        Me.lbMnName.Location = New System.Drawing.Point(19, 23)
        Me.lbMnName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbMnName.Name = "lbMnName"
        Me.lbMnName.Size = New System.Drawing.Size(51, 20)
        Me.lbMnName.TabIndex = 0
        Me.lbMnName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(100, 20)
        Me.txtName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(371, 26)
        Me.txtName.TabIndex = 1
        '
        'txtProp
        '
        Me.txtProp.AcceptsReturn = True
        Me.txtProp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProp.Location = New System.Drawing.Point(82, 3)
        Me.txtProp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtProp.Multiline = True
        Me.txtProp.Name = "txtProp"
        Me.txtProp.ReadOnly = True
        Me.txtProp.Size = New System.Drawing.Size(462, 51)
        Me.txtProp.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.BackColor = System.Drawing.Color.Transparent
        Me.OK_Button.BackgroundImage = My.Resources.Resources.img_bt_2
        Me.OK_Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OK_Button.FlatAppearance.BorderSize = 0
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Location = New System.Drawing.Point(733, 458)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 48)
        Me.OK_Button.TabIndex = 11
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.BackColor = System.Drawing.Color.Red
        Me.Cancel_Button.BackgroundImage = My.Resources.Resources.img_bt_6
        Me.Cancel_Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Wingdings 2", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Location = New System.Drawing.Point(631, 458)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 48)
        Me.Cancel_Button.TabIndex = 10
        Me.Cancel_Button.Text = "Ñ"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'pnlProp
        '
        Me.pnlProp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProp.AutoScroll = True
        Me.pnlProp.AutoScrollMargin = New System.Drawing.Size(5, 5)
        Me.pnlProp.BackColor = System.Drawing.Color.Transparent
        Me.pnlProp.Controls.Add(Me.txtPropPrice)
        Me.pnlProp.Controls.Add(Me.txtProp)
        Me.pnlProp.Controls.Add(Me.lbProp)
        Me.pnlProp.Controls.Add(Me.btProp)
        Me.pnlProp.Location = New System.Drawing.Point(151, 57)
        Me.pnlProp.Name = "pnlProp"
        Me.pnlProp.Size = New System.Drawing.Size(671, 396)
        Me.pnlProp.TabIndex = 7
        '
        'txtPropPrice
        '
        Me.txtPropPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPropPrice.Location = New System.Drawing.Point(10, 30)
        Me.txtPropPrice.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtPropPrice.Name = "txtPropPrice"
        Me.txtPropPrice.ReadOnly = True
        Me.txtPropPrice.Size = New System.Drawing.Size(64, 24)
        Me.txtPropPrice.TabIndex = 1
        Me.txtPropPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tmPropKeyPress
        '
        Me.tmPropKeyPress.Interval = 300
        '
        'pnlPrice
        '
        Me.pnlPrice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlPrice.BackColor = System.Drawing.Color.Transparent
        Me.pnlPrice.Controls.Add(Me.btOther)
        Me.pnlPrice.Controls.Add(Me.txtPrice)
        Me.pnlPrice.Controls.Add(Me.pnlBtnPrice)
        Me.pnlPrice.Controls.Add(Me.Label3)
        Me.pnlPrice.Location = New System.Drawing.Point(22, 57)
        Me.pnlPrice.Name = "pnlPrice"
        Me.pnlPrice.Size = New System.Drawing.Size(127, 407)
        Me.pnlPrice.TabIndex = 6
        '
        'btOther
        '
        Me.btOther.BackgroundImage = My.Resources.Resources.img_bt_1
        Me.btOther.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOther.ForeColor = System.Drawing.Color.White
        Me.btOther.Location = New System.Drawing.Point(1, 40)
        Me.btOther.Name = "btOther"
        Me.btOther.Size = New System.Drawing.Size(121, 35)
        Me.btOther.TabIndex = 2
        Me.btOther.Text = "Other"
        Me.btOther.UseVisualStyleBackColor = True
        '
        'txtLineAmt
        '
        Me.txtLineAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLineAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLineAmt.Location = New System.Drawing.Point(727, 18)
        Me.txtLineAmt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtLineAmt.Name = "txtLineAmt"
        Me.txtLineAmt.ReadOnly = True
        Me.txtLineAmt.Size = New System.Drawing.Size(81, 26)
        Me.txtLineAmt.TabIndex = 5
        Me.txtLineAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(664, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Price : "
        '
        'btDtlDn
        '
        Me.btDtlDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDtlDn.BackColor = System.Drawing.Color.Snow
        Me.btDtlDn.BackgroundImage = CType(resources.GetObject("btDtlDn.BackgroundImage"), System.Drawing.Image)
        Me.btDtlDn.Image = My.Resources.Resources.img_CatDn
        Me.btDtlDn.Location = New System.Drawing.Point(455, 461)
        Me.btDtlDn.Name = "btDtlDn"
        Me.btDtlDn.Size = New System.Drawing.Size(61, 45)
        Me.btDtlDn.TabIndex = 9
        Me.btDtlDn.UseVisualStyleBackColor = False
        '
        'btDtlUp
        '
        Me.btDtlUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btDtlUp.BackColor = System.Drawing.Color.Snow
        Me.btDtlUp.BackgroundImage = CType(resources.GetObject("btDtlUp.BackgroundImage"), System.Drawing.Image)
        Me.btDtlUp.Image = My.Resources.Resources.img_CatUp
        Me.btDtlUp.Location = New System.Drawing.Point(388, 461)
        Me.btDtlUp.Name = "btDtlUp"
        Me.btDtlUp.Size = New System.Drawing.Size(61, 45)
        Me.btDtlUp.TabIndex = 8
        Me.btDtlUp.UseVisualStyleBackColor = False
        '
        'btNoSend
        '
        Me.btNoSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btNoSend.BackColor = System.Drawing.Color.Snow
        Me.btNoSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btNoSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNoSend.ForeColor = System.Drawing.Color.Black
        Me.btNoSend.Location = New System.Drawing.Point(477, 16)
        Me.btNoSend.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btNoSend.Name = "btNoSend"
        Me.btNoSend.Size = New System.Drawing.Size(71, 36)
        Me.btNoSend.TabIndex = 2
        Me.btNoSend.Text = "No Send"
        Me.btNoSend.UseVisualStyleBackColor = False
        '
        'dlgOrder_Prop
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(837, 523)
        Me.Controls.Add(Me.btNoSend)
        Me.Controls.Add(Me.btDtlDn)
        Me.Controls.Add(Me.btDtlUp)
        Me.Controls.Add(Me.btTakeAway)
        Me.Controls.Add(Me.pnlPrice)
        Me.Controls.Add(Me.txtLineAmt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.pnlProp)
        Me.Controls.Add(Me.lbMnName)
        Me.Controls.Add(Me.txtName)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "dlgOrder_Prop"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "dlgOrder_Prop"
        Me.pnlBtnPrice.ResumeLayout(False)
        Me.pnlProp.ResumeLayout(False)
        Me.pnlProp.PerformLayout()
        Me.pnlPrice.ResumeLayout(False)
        Me.pnlPrice.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btRefPrice As System.Windows.Forms.Button
    Friend WithEvents pnlBtnPrice As System.Windows.Forms.Panel
    Friend WithEvents btTakeAway As System.Windows.Forms.Button
    Friend WithEvents btProp As System.Windows.Forms.Button
    Friend WithEvents lbProp As System.Windows.Forms.Label
    Friend WithEvents lbMnName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtProp As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlProp As System.Windows.Forms.Panel
    Friend WithEvents tmPropKeyPress As System.Windows.Forms.Timer
    Friend WithEvents pnlPrice As System.Windows.Forms.Panel
    Friend WithEvents btOther As System.Windows.Forms.Button
    Friend WithEvents txtPropPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtLineAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btDtlDn As System.Windows.Forms.Button
    Friend WithEvents btDtlUp As System.Windows.Forms.Button
    Friend WithEvents btNoSend As System.Windows.Forms.Button
End Class
