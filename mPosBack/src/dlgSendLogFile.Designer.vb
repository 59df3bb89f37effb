<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSendLogFile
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
        Me.picWait = New System.Windows.Forms.PictureBox()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.txtMsg1 = New System.Windows.Forms.TextBox()
        Me.btClose = New System.Windows.Forms.Button()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picWait
        '
        Me.picWait.BackColor = System.Drawing.Color.Transparent
        Me.picWait.Image = My.Resources.Resources.gif_wait
        Me.picWait.Location = New System.Drawing.Point(190, 22)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(62, 50)
        Me.picWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picWait.TabIndex = 2
        Me.picWait.TabStop = False
        '
        'txtMsg
        '
        Me.txtMsg.BackColor = System.Drawing.SystemColors.Control
        Me.txtMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMsg.Location = New System.Drawing.Point(36, 79)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(379, 29)
        Me.txtMsg.TabIndex = 0
        Me.txtMsg.TabStop = False
        Me.txtMsg.Text = "Wait ..."
        Me.txtMsg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMsg1
        '
        Me.txtMsg1.BackColor = System.Drawing.SystemColors.Control
        Me.txtMsg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMsg1.Location = New System.Drawing.Point(36, 114)
        Me.txtMsg1.Multiline = True
        Me.txtMsg1.Name = "txtMsg1"
        Me.txtMsg1.Size = New System.Drawing.Size(379, 30)
        Me.txtMsg1.TabIndex = 1
        Me.txtMsg1.TabStop = False
        Me.txtMsg1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(184, 147)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 2
        Me.btClose.Text = "Close"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'dlgSendLogFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 181)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.txtMsg1)
        Me.Controls.Add(Me.picWait)
        Me.Controls.Add(Me.txtMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSendLogFile"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mPos"
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents txtMsg1 As System.Windows.Forms.TextBox
    Friend WithEvents btClose As System.Windows.Forms.Button
End Class
