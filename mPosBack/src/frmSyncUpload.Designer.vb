<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSyncUpload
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
        Me.btUpload = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btUpload
        '
        Me.btUpload.Location = New System.Drawing.Point(147, 58)
        Me.btUpload.Name = "btUpload"
        Me.btUpload.Size = New System.Drawing.Size(219, 67)
        Me.btUpload.TabIndex = 0
        Me.btUpload.Text = "Upload Branch to HQ"
        Me.btUpload.UseVisualStyleBackColor = True
        '
        'frmSyncUpload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 190)
        Me.Controls.Add(Me.btUpload)
        Me.Name = "frmSyncUpload"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btUpload As System.Windows.Forms.Button
End Class
