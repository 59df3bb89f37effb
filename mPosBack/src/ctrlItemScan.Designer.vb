<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlItemScan
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txtItmName = New System.Windows.Forms.TextBox
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.lbPrice = New DevExpress.XtraEditors.LabelControl
        Me.lbItemName = New DevExpress.XtraEditors.LabelControl
        Me.lbQty = New DevExpress.XtraEditors.LabelControl
        Me.lbItemCode = New DevExpress.XtraEditors.LabelControl
        Me.txtQty = New DevExpress.XtraEditors.TextEdit
        Me.txtItmCode = New DevExpress.XtraEditors.TextEdit
        Me.txtUnitName = New System.Windows.Forms.TextBox
        Me.lbUnitName = New DevExpress.XtraEditors.LabelControl
        CType(Me.txtQty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItmCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtItmName
        '
        Me.txtItmName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItmName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtItmName.Location = New System.Drawing.Point(116, 21)
        Me.txtItmName.MaxLength = 10
        Me.txtItmName.Name = "txtItmName"
        Me.txtItmName.ReadOnly = True
        Me.txtItmName.Size = New System.Drawing.Size(250, 20)
        Me.txtItmName.TabIndex = 30
        '
        'txtPrice
        '
        Me.txtPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrice.Location = New System.Drawing.Point(530, 21)
        Me.txtPrice.MaxLength = 10
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        Me.txtPrice.Size = New System.Drawing.Size(79, 20)
        Me.txtPrice.TabIndex = 34
        '
        'lbPrice
        '
        Me.lbPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbPrice.Location = New System.Drawing.Point(530, 5)
        Me.lbPrice.Name = "lbPrice"
        Me.lbPrice.Size = New System.Drawing.Size(23, 13)
        Me.lbPrice.TabIndex = 33
        Me.lbPrice.Text = "Price"
        '
        'lbItemName
        '
        Me.lbItemName.Location = New System.Drawing.Point(117, 5)
        Me.lbItemName.Name = "lbItemName"
        Me.lbItemName.Size = New System.Drawing.Size(52, 13)
        Me.lbItemName.TabIndex = 29
        Me.lbItemName.Text = "Item Name"
        '
        'lbQty
        '
        Me.lbQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbQty.Location = New System.Drawing.Point(436, 5)
        Me.lbQty.Name = "lbQty"
        Me.lbQty.Size = New System.Drawing.Size(42, 13)
        Me.lbQty.TabIndex = 31
        Me.lbQty.Text = "Quantity"
        '
        'lbItemCode
        '
        Me.lbItemCode.Location = New System.Drawing.Point(10, 5)
        Me.lbItemCode.Name = "lbItemCode"
        Me.lbItemCode.Size = New System.Drawing.Size(50, 13)
        Me.lbItemCode.TabIndex = 27
        Me.lbItemCode.Text = "Item Code"
        '
        'txtQty
        '
        Me.txtQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQty.Location = New System.Drawing.Point(436, 21)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Properties.Mask.EditMask = "n2"
        Me.txtQty.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtQty.Size = New System.Drawing.Size(88, 20)
        Me.txtQty.TabIndex = 32
        '
        'txtItmCode
        '
        Me.txtItmCode.Location = New System.Drawing.Point(10, 21)
        Me.txtItmCode.Name = "txtItmCode"
        Me.txtItmCode.Size = New System.Drawing.Size(100, 20)
        Me.txtItmCode.TabIndex = 28
        '
        'txtUnitName
        '
        Me.txtUnitName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUnitName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUnitName.Location = New System.Drawing.Point(372, 21)
        Me.txtUnitName.MaxLength = 10
        Me.txtUnitName.Name = "txtUnitName"
        Me.txtUnitName.ReadOnly = True
        Me.txtUnitName.Size = New System.Drawing.Size(58, 20)
        Me.txtUnitName.TabIndex = 36
        '
        'lbUnitName
        '
        Me.lbUnitName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbUnitName.Location = New System.Drawing.Point(372, 5)
        Me.lbUnitName.Name = "lbUnitName"
        Me.lbUnitName.Size = New System.Drawing.Size(49, 13)
        Me.lbUnitName.TabIndex = 35
        Me.lbUnitName.Text = "Unit Name"
        '
        'ctrlItemScan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtUnitName)
        Me.Controls.Add(Me.lbUnitName)
        Me.Controls.Add(Me.txtItmName)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.lbPrice)
        Me.Controls.Add(Me.lbItemName)
        Me.Controls.Add(Me.lbQty)
        Me.Controls.Add(Me.lbItemCode)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.txtItmCode)
        Me.Name = "ctrlItemScan"
        Me.Size = New System.Drawing.Size(618, 46)
        CType(Me.txtQty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItmCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtItmName As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents lbPrice As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbItemName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbQty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbItemCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtQty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtItmCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUnitName As System.Windows.Forms.TextBox
    Friend WithEvents lbUnitName As DevExpress.XtraEditors.LabelControl

End Class
