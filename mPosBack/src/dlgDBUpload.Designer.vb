<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDBUpload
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
        Me.btUpload = New System.Windows.Forms.Button()
        Me.btDownload = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTitle = New DevExpress.XtraEditors.LabelControl()
        Me.pbProgress = New DevExpress.XtraEditors.ProgressBarControl()
        Me.lblMsg = New System.Windows.Forms.TextBox()
        Me.lblMainMsg = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(284, 269)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 7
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
        'btUpload
        '
        Me.btUpload.Location = New System.Drawing.Point(230, 196)
        Me.btUpload.Name = "btUpload"
        Me.btUpload.Size = New System.Drawing.Size(141, 50)
        Me.btUpload.TabIndex = 6
        Me.btUpload.Text = "Branch Upload Backup DB to HQ"
        Me.btUpload.UseVisualStyleBackColor = True
        '
        'btDownload
        '
        Me.btDownload.Location = New System.Drawing.Point(58, 196)
        Me.btDownload.Name = "btDownload"
        Me.btDownload.Size = New System.Drawing.Size(141, 48)
        Me.btDownload.TabIndex = 5
        Me.btDownload.Text = "Download Master Data From HQ"
        Me.btDownload.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "For Branch Use"
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(43, 37)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(66, 13)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "LabelControl1"
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(43, 56)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(345, 23)
        Me.pbProgress.TabIndex = 2
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(43, 102)
        Me.lblMsg.Multiline = True
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.ReadOnly = True
        Me.lblMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblMsg.Size = New System.Drawing.Size(345, 77)
        Me.lblMsg.TabIndex = 4
        '
        'lblMainMsg
        '
        Me.lblMainMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMainMsg.Location = New System.Drawing.Point(43, 82)
        Me.lblMainMsg.Name = "lblMainMsg"
        Me.lblMainMsg.ReadOnly = True
        Me.lblMainMsg.Size = New System.Drawing.Size(345, 20)
        Me.lblMainMsg.TabIndex = 3
        '
        'dlgDBUpload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(442, 310)
        Me.Controls.Add(Me.lblMainMsg)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btDownload)
        Me.Controls.Add(Me.btUpload)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDBUpload"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgDBUpload"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pbProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btUpload As System.Windows.Forms.Button
    Friend WithEvents btDownload As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pbProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblMsg As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblMainMsg As System.Windows.Forms.TextBox
End Class
