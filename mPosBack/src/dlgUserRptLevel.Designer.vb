<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUserRptLevel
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
        Me.dgLVDtl = New System.Windows.Forms.DataGridView()
        Me.dgLVHdr = New System.Windows.Forms.DataGridView()
        Me.btSaveAsTemplate = New System.Windows.Forms.Button()
        Me.btSetFromTemplate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtlvlSch = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLVDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVHdr, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(900, 528)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 6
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
        'dgLVDtl
        '
        Me.dgLVDtl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLVDtl.Location = New System.Drawing.Point(631, 47)
        Me.dgLVDtl.Name = "dgLVDtl"
        Me.dgLVDtl.Size = New System.Drawing.Size(415, 465)
        Me.dgLVDtl.TabIndex = 3
        '
        'dgLVHdr
        '
        Me.dgLVHdr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVHdr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLVHdr.Location = New System.Drawing.Point(12, 46)
        Me.dgLVHdr.Name = "dgLVHdr"
        Me.dgLVHdr.Size = New System.Drawing.Size(613, 466)
        Me.dgLVHdr.TabIndex = 2
        '
        'btSaveAsTemplate
        '
        Me.btSaveAsTemplate.Location = New System.Drawing.Point(631, 528)
        Me.btSaveAsTemplate.Name = "btSaveAsTemplate"
        Me.btSaveAsTemplate.Size = New System.Drawing.Size(125, 23)
        Me.btSaveAsTemplate.TabIndex = 5
        Me.btSaveAsTemplate.Text = "Save As Template"
        Me.btSaveAsTemplate.UseVisualStyleBackColor = True
        '
        'btSetFromTemplate
        '
        Me.btSetFromTemplate.Location = New System.Drawing.Point(12, 528)
        Me.btSetFromTemplate.Name = "btSetFromTemplate"
        Me.btSetFromTemplate.Size = New System.Drawing.Size(125, 23)
        Me.btSetFromTemplate.TabIndex = 4
        Me.btSetFromTemplate.Text = "Set From Template"
        Me.btSetFromTemplate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(631, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Filter"
        '
        'txtlvlSch
        '
        Me.txtlvlSch.Location = New System.Drawing.Point(666, 21)
        Me.txtlvlSch.Name = "txtlvlSch"
        Me.txtlvlSch.Size = New System.Drawing.Size(377, 20)
        Me.txtlvlSch.TabIndex = 1
        '
        'dlgUserRptLevel
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1058, 569)
        Me.Controls.Add(Me.txtlvlSch)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btSetFromTemplate)
        Me.Controls.Add(Me.btSaveAsTemplate)
        Me.Controls.Add(Me.dgLVHdr)
        Me.Controls.Add(Me.dgLVDtl)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgUserRptLevel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Level"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLVDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVHdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dgLVDtl As System.Windows.Forms.DataGridView
    Friend WithEvents dgLVHdr As System.Windows.Forms.DataGridView
    Friend WithEvents btSaveAsTemplate As System.Windows.Forms.Button
    Friend WithEvents btSetFromTemplate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtlvlSch As System.Windows.Forms.TextBox

End Class
