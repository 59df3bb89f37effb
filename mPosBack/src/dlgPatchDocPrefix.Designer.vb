<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPatchDocPrefix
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
        Me.txtOldIssue = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNewIssue = New DevExpress.XtraEditors.TextEdit()
        Me.txtNewReceive = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtOldReceive = New DevExpress.XtraEditors.TextEdit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txtOldIssue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNewIssue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNewReceive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOldReceive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(250, 145)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 8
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
        'txtOldIssue
        '
        Me.txtOldIssue.Location = New System.Drawing.Point(214, 57)
        Me.txtOldIssue.Name = "txtOldIssue"
        Me.txtOldIssue.Properties.ReadOnly = True
        Me.txtOldIssue.Size = New System.Drawing.Size(74, 20)
        Me.txtOldIssue.TabIndex = 3
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(27, 60)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(168, 13)
        Me.LabelControl1.TabIndex = 2
        Me.LabelControl1.Text = "Branches Stock Transaction - Issue"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(231, 38)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(37, 13)
        Me.LabelControl2.TabIndex = 0
        Me.LabelControl2.Text = "Current"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(317, 38)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(21, 13)
        Me.LabelControl3.TabIndex = 1
        Me.LabelControl3.Text = "New"
        '
        'txtNewIssue
        '
        Me.txtNewIssue.Location = New System.Drawing.Point(294, 57)
        Me.txtNewIssue.Name = "txtNewIssue"
        Me.txtNewIssue.Size = New System.Drawing.Size(74, 20)
        Me.txtNewIssue.TabIndex = 4
        '
        'txtNewReceive
        '
        Me.txtNewReceive.Location = New System.Drawing.Point(294, 83)
        Me.txtNewReceive.Name = "txtNewReceive"
        Me.txtNewReceive.Size = New System.Drawing.Size(74, 20)
        Me.txtNewReceive.TabIndex = 7
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(27, 86)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(180, 13)
        Me.LabelControl4.TabIndex = 5
        Me.LabelControl4.Text = "Branches Stock Transaction - Receive"
        '
        'txtOldReceive
        '
        Me.txtOldReceive.Location = New System.Drawing.Point(214, 83)
        Me.txtOldReceive.Name = "txtOldReceive"
        Me.txtOldReceive.Properties.ReadOnly = True
        Me.txtOldReceive.Size = New System.Drawing.Size(74, 20)
        Me.txtOldReceive.TabIndex = 6
        '
        'dlgPatchDocPrefix
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(408, 186)
        Me.Controls.Add(Me.txtNewReceive)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.txtOldReceive)
        Me.Controls.Add(Me.txtNewIssue)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtOldIssue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPatchDocPrefix"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Patch Document Prefix"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.txtOldIssue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNewIssue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNewReceive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOldReceive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtOldIssue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtNewIssue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtNewReceive As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtOldReceive As DevExpress.XtraEditors.TextEdit

End Class
