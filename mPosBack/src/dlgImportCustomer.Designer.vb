<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgImportCustomer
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
        Me.btBrowser = New System.Windows.Forms.Button()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.bError = New System.Windows.Forms.Button()
        Me.ckCanDupName = New System.Windows.Forms.CheckBox()
        Me.ckDeleteData = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(341, 583)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Close"
        '
        'btBrowser
        '
        Me.btBrowser.Location = New System.Drawing.Point(12, 12)
        Me.btBrowser.Name = "btBrowser"
        Me.btBrowser.Size = New System.Drawing.Size(75, 23)
        Me.btBrowser.TabIndex = 0
        Me.btBrowser.Text = "Browe..."
        Me.btBrowser.UseVisualStyleBackColor = True
        '
        'txtMsg
        '
        Me.txtMsg.Location = New System.Drawing.Point(12, 65)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMsg.Size = New System.Drawing.Size(475, 508)
        Me.txtMsg.TabIndex = 4
        '
        'BackgroundWorker1
        '
        '
        'bError
        '
        Me.bError.Location = New System.Drawing.Point(93, 12)
        Me.bError.Name = "bError"
        Me.bError.Size = New System.Drawing.Size(75, 23)
        Me.bError.TabIndex = 1
        Me.bError.Text = "Stop"
        Me.bError.UseVisualStyleBackColor = True
        '
        'ckCanDupName
        '
        Me.ckCanDupName.AutoSize = True
        Me.ckCanDupName.Location = New System.Drawing.Point(12, 42)
        Me.ckCanDupName.Name = "ckCanDupName"
        Me.ckCanDupName.Size = New System.Drawing.Size(124, 17)
        Me.ckCanDupName.TabIndex = 2
        Me.ckCanDupName.Text = "Can Duplicate Name"
        Me.ckCanDupName.UseVisualStyleBackColor = True
        Me.ckCanDupName.Visible = False
        '
        'ckDeleteData
        '
        Me.ckDeleteData.AutoSize = True
        Me.ckDeleteData.Location = New System.Drawing.Point(142, 42)
        Me.ckDeleteData.Name = "ckDeleteData"
        Me.ckDeleteData.Size = New System.Drawing.Size(83, 17)
        Me.ckDeleteData.TabIndex = 3
        Me.ckDeleteData.Text = "Delete Data"
        Me.ckDeleteData.UseVisualStyleBackColor = True
        Me.ckDeleteData.Visible = False
        '
        'dlgImportCustomer
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 624)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.ckDeleteData)
        Me.Controls.Add(Me.ckCanDupName)
        Me.Controls.Add(Me.bError)
        Me.Controls.Add(Me.btBrowser)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgImportCustomer"
        Me.Text = "Import Customer from Excel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btBrowser As System.Windows.Forms.Button
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents bError As System.Windows.Forms.Button
    Friend WithEvents ckCanDupName As System.Windows.Forms.CheckBox
    Friend WithEvents ckDeleteData As System.Windows.Forms.CheckBox

End Class
