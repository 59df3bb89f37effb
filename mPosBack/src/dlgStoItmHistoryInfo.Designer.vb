<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStoItmHistoryInfo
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
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.txtCustName = New DevExpress.XtraEditors.TextEdit()
        Me.btCustomer = New System.Windows.Forms.Button()
        Me.txtStoItmName = New DevExpress.XtraEditors.TextEdit()
        Me.btItem = New System.Windows.Forms.Button()
        Me.btSearch = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOk = New System.Windows.Forms.Button()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStoItmName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(12, 65)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(874, 445)
        Me.dgLV.TabIndex = 5
        '
        'txtCustName
        '
        Me.txtCustName.Location = New System.Drawing.Point(12, 12)
        Me.txtCustName.Name = "txtCustName"
        Me.txtCustName.Properties.ReadOnly = True
        Me.txtCustName.Size = New System.Drawing.Size(292, 20)
        Me.txtCustName.TabIndex = 0
        '
        'btCustomer
        '
        Me.btCustomer.Location = New System.Drawing.Point(310, 9)
        Me.btCustomer.Name = "btCustomer"
        Me.btCustomer.Size = New System.Drawing.Size(105, 23)
        Me.btCustomer.TabIndex = 1
        Me.btCustomer.Text = "Select Customer"
        Me.btCustomer.UseVisualStyleBackColor = True
        '
        'txtStoItmName
        '
        Me.txtStoItmName.Location = New System.Drawing.Point(12, 38)
        Me.txtStoItmName.Name = "txtStoItmName"
        Me.txtStoItmName.Properties.ReadOnly = True
        Me.txtStoItmName.Size = New System.Drawing.Size(292, 20)
        Me.txtStoItmName.TabIndex = 2
        '
        'btItem
        '
        Me.btItem.Location = New System.Drawing.Point(310, 35)
        Me.btItem.Name = "btItem"
        Me.btItem.Size = New System.Drawing.Size(105, 23)
        Me.btItem.TabIndex = 3
        Me.btItem.Text = "Select Item"
        Me.btItem.UseVisualStyleBackColor = True
        '
        'btSearch
        '
        Me.btSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btSearch.Location = New System.Drawing.Point(431, 35)
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(86, 23)
        Me.btSearch.TabIndex = 4
        Me.btSearch.Text = "Search"
        Me.btSearch.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(811, 516)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 7
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOk.Location = New System.Drawing.Point(730, 516)
        Me.btOk.Name = "btOk"
        Me.btOk.Size = New System.Drawing.Size(75, 23)
        Me.btOk.TabIndex = 6
        Me.btOk.Text = "OK"
        Me.btOk.UseVisualStyleBackColor = True
        '
        'dlgStoItmHistoryInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 548)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btSearch)
        Me.Controls.Add(Me.txtStoItmName)
        Me.Controls.Add(Me.btItem)
        Me.Controls.Add(Me.txtCustName)
        Me.Controls.Add(Me.btCustomer)
        Me.Controls.Add(Me.dgLV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgStoItmHistoryInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStoItmName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents txtCustName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btCustomer As System.Windows.Forms.Button
    Friend WithEvents txtStoItmName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btItem As System.Windows.Forms.Button
    Friend WithEvents btSearch As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOk As System.Windows.Forms.Button
End Class
