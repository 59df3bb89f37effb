<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSplitBillList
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.lbTaxFee = New System.Windows.Forms.Label()
        Me.lbServiceFee = New System.Windows.Forms.Label()
        Me.lbTotalAmt = New System.Windows.Forms.Label()
        Me.btQtyMinus = New System.Windows.Forms.Button()
        Me.btQtyPlus = New System.Windows.Forms.Button()
        Me.btSetAll = New System.Windows.Forms.Button()
        Me.lbHdrRounding = New System.Windows.Forms.Label()
        Me.lbHdrDiscount = New System.Windows.Forms.Label()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.BackColor = System.Drawing.Color.White
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Location = New System.Drawing.Point(540, 527)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 40)
        Me.OK_Button.TabIndex = 8
        Me.OK_Button.Text = "Pay"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.BackColor = System.Drawing.Color.White
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Location = New System.Drawing.Point(208, 527)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 40)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Close"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.BackgroundColor = System.Drawing.Color.White
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(15, 68)
        Me.dgLV.Margin = New System.Windows.Forms.Padding(4)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgLV.Size = New System.Drawing.Size(811, 441)
        Me.dgLV.TabIndex = 5
        '
        'lbTaxFee
        '
        Me.lbTaxFee.AutoSize = True
        Me.lbTaxFee.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTaxFee.ForeColor = System.Drawing.Color.White
        Me.lbTaxFee.Location = New System.Drawing.Point(15, 11)
        Me.lbTaxFee.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbTaxFee.Name = "lbTaxFee"
        Me.lbTaxFee.Size = New System.Drawing.Size(66, 24)
        Me.lbTaxFee.TabIndex = 0
        Me.lbTaxFee.Text = "Label1"
        '
        'lbServiceFee
        '
        Me.lbServiceFee.AutoSize = True
        Me.lbServiceFee.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServiceFee.ForeColor = System.Drawing.Color.White
        Me.lbServiceFee.Location = New System.Drawing.Point(300, 9)
        Me.lbServiceFee.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbServiceFee.Name = "lbServiceFee"
        Me.lbServiceFee.Size = New System.Drawing.Size(66, 24)
        Me.lbServiceFee.TabIndex = 2
        Me.lbServiceFee.Text = "Label1"
        '
        'lbTotalAmt
        '
        Me.lbTotalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotalAmt.ForeColor = System.Drawing.Color.White
        Me.lbTotalAmt.Location = New System.Drawing.Point(602, 11)
        Me.lbTotalAmt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbTotalAmt.Name = "lbTotalAmt"
        Me.lbTotalAmt.Size = New System.Drawing.Size(224, 25)
        Me.lbTotalAmt.TabIndex = 4
        Me.lbTotalAmt.Text = "Label1"
        Me.lbTotalAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btQtyMinus
        '
        Me.btQtyMinus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btQtyMinus.BackColor = System.Drawing.Color.White
        Me.btQtyMinus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btQtyMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyMinus.Image = My.Resources.Resources.btn_minus_24
        Me.btQtyMinus.Location = New System.Drawing.Point(641, 527)
        Me.btQtyMinus.Margin = New System.Windows.Forms.Padding(4)
        Me.btQtyMinus.Name = "btQtyMinus"
        Me.btQtyMinus.Size = New System.Drawing.Size(89, 39)
        Me.btQtyMinus.TabIndex = 9
        Me.btQtyMinus.UseVisualStyleBackColor = False
        '
        'btQtyPlus
        '
        Me.btQtyPlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btQtyPlus.BackColor = System.Drawing.Color.White
        Me.btQtyPlus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btQtyPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQtyPlus.Image = My.Resources.Resources.btn_add_24
        Me.btQtyPlus.Location = New System.Drawing.Point(738, 527)
        Me.btQtyPlus.Margin = New System.Windows.Forms.Padding(4)
        Me.btQtyPlus.Name = "btQtyPlus"
        Me.btQtyPlus.Size = New System.Drawing.Size(89, 39)
        Me.btQtyPlus.TabIndex = 10
        Me.btQtyPlus.UseVisualStyleBackColor = False
        '
        'btSetAll
        '
        Me.btSetAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSetAll.BackColor = System.Drawing.Color.White
        Me.btSetAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btSetAll.Location = New System.Drawing.Point(427, 527)
        Me.btSetAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btSetAll.Name = "btSetAll"
        Me.btSetAll.Size = New System.Drawing.Size(89, 40)
        Me.btSetAll.TabIndex = 7
        Me.btSetAll.Text = "Set All"
        Me.btSetAll.UseVisualStyleBackColor = False
        '
        'lbHdrRounding
        '
        Me.lbHdrRounding.AutoSize = True
        Me.lbHdrRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrRounding.ForeColor = System.Drawing.Color.White
        Me.lbHdrRounding.Location = New System.Drawing.Point(15, 39)
        Me.lbHdrRounding.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbHdrRounding.Name = "lbHdrRounding"
        Me.lbHdrRounding.Size = New System.Drawing.Size(66, 24)
        Me.lbHdrRounding.TabIndex = 1
        Me.lbHdrRounding.Text = "Label1"
        '
        'lbHdrDiscount
        '
        Me.lbHdrDiscount.AutoSize = True
        Me.lbHdrDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHdrDiscount.ForeColor = System.Drawing.Color.White
        Me.lbHdrDiscount.Location = New System.Drawing.Point(300, 40)
        Me.lbHdrDiscount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbHdrDiscount.Name = "lbHdrDiscount"
        Me.lbHdrDiscount.Size = New System.Drawing.Size(66, 24)
        Me.lbHdrDiscount.TabIndex = 3
        Me.lbHdrDiscount.Text = "Label1"
        '
        'dlgSplitBillList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(845, 576)
        Me.Controls.Add(Me.lbHdrRounding)
        Me.Controls.Add(Me.lbHdrDiscount)
        Me.Controls.Add(Me.btSetAll)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.btQtyMinus)
        Me.Controls.Add(Me.btQtyPlus)
        Me.Controls.Add(Me.lbTotalAmt)
        Me.Controls.Add(Me.lbServiceFee)
        Me.Controls.Add(Me.lbTaxFee)
        Me.Controls.Add(Me.dgLV)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSplitBillList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgSplitBillList"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents lbTaxFee As System.Windows.Forms.Label
    Friend WithEvents lbServiceFee As System.Windows.Forms.Label
    Friend WithEvents lbTotalAmt As System.Windows.Forms.Label
    Friend WithEvents btQtyMinus As System.Windows.Forms.Button
    Friend WithEvents btQtyPlus As System.Windows.Forms.Button
    Friend WithEvents btSetAll As System.Windows.Forms.Button
    Friend WithEvents lbHdrRounding As System.Windows.Forms.Label
    Friend WithEvents lbHdrDiscount As System.Windows.Forms.Label

End Class
