<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDBManage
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btDelTrans = New System.Windows.Forms.Button()
        Me.btDelMenu = New System.Windows.Forms.Button()
        Me.btDelTblDesign = New System.Windows.Forms.Button()
        Me.btResetSyncAll = New System.Windows.Forms.Button()
        Me.btResetTrans = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 174)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Close"
        '
        'btDelTrans
        '
        Me.btDelTrans.Location = New System.Drawing.Point(109, 50)
        Me.btDelTrans.Name = "btDelTrans"
        Me.btDelTrans.Size = New System.Drawing.Size(219, 23)
        Me.btDelTrans.TabIndex = 1
        Me.btDelTrans.Text = "delete transaction"
        Me.btDelTrans.UseVisualStyleBackColor = True
        '
        'btDelMenu
        '
        Me.btDelMenu.Location = New System.Drawing.Point(109, 79)
        Me.btDelMenu.Name = "btDelMenu"
        Me.btDelMenu.Size = New System.Drawing.Size(219, 23)
        Me.btDelMenu.TabIndex = 2
        Me.btDelMenu.Text = "delete Menu && Stock && Trans"
        Me.btDelMenu.UseVisualStyleBackColor = True
        '
        'btDelTblDesign
        '
        Me.btDelTblDesign.Location = New System.Drawing.Point(109, 121)
        Me.btDelTblDesign.Name = "btDelTblDesign"
        Me.btDelTblDesign.Size = New System.Drawing.Size(219, 23)
        Me.btDelTblDesign.TabIndex = 3
        Me.btDelTblDesign.Text = "delete Table design"
        Me.btDelTblDesign.UseVisualStyleBackColor = True
        '
        'btResetSyncAll
        '
        Me.btResetSyncAll.Location = New System.Drawing.Point(109, 150)
        Me.btResetSyncAll.Name = "btResetSyncAll"
        Me.btResetSyncAll.Size = New System.Drawing.Size(219, 23)
        Me.btResetSyncAll.TabIndex = 4
        Me.btResetSyncAll.Text = "Reset Sync All"
        Me.btResetSyncAll.UseVisualStyleBackColor = True
        Me.btResetSyncAll.Visible = False
        '
        'btResetTrans
        '
        Me.btResetTrans.Location = New System.Drawing.Point(109, 12)
        Me.btResetTrans.Name = "btResetTrans"
        Me.btResetTrans.Size = New System.Drawing.Size(219, 23)
        Me.btResetTrans.TabIndex = 0
        Me.btResetTrans.Text = "Reset Transaction"
        Me.btResetTrans.UseVisualStyleBackColor = True
        Me.btResetTrans.Visible = False
        '
        'dlgDBManage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 215)
        Me.Controls.Add(Me.btResetSyncAll)
        Me.Controls.Add(Me.btDelTblDesign)
        Me.Controls.Add(Me.btDelMenu)
        Me.Controls.Add(Me.btResetTrans)
        Me.Controls.Add(Me.btDelTrans)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDBManage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgDBManage"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btDelTrans As System.Windows.Forms.Button
    Friend WithEvents btDelMenu As System.Windows.Forms.Button
    Friend WithEvents btDelTblDesign As System.Windows.Forms.Button
    Friend WithEvents btResetSyncAll As System.Windows.Forms.Button
    Friend WithEvents btResetTrans As System.Windows.Forms.Button

End Class
