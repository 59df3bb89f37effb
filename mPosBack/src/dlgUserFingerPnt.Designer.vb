<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUserFingerPnt
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.txtStatusBar = New System.Windows.Forms.Label()
        Me.btDel = New System.Windows.Forms.Button()
        Me.bt01 = New System.Windows.Forms.Button()
        Me.bt02 = New System.Windows.Forms.Button()
        Me.bt03 = New System.Windows.Forms.Button()
        Me.bt04 = New System.Windows.Forms.Button()
        Me.bt05 = New System.Windows.Forms.Button()
        Me.bt06 = New System.Windows.Forms.Button()
        Me.bt07 = New System.Windows.Forms.Button()
        Me.bt08 = New System.Windows.Forms.Button()
        Me.bt09 = New System.Windows.Forms.Button()
        Me.bt10 = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(346, 445)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 12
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
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(107, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(139, 143)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(252, 21)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(139, 143)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'txtStatusBar
        '
        Me.txtStatusBar.AutoSize = True
        Me.txtStatusBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatusBar.Location = New System.Drawing.Point(27, 176)
        Me.txtStatusBar.Name = "txtStatusBar"
        Me.txtStatusBar.Size = New System.Drawing.Size(86, 29)
        Me.txtStatusBar.TabIndex = 0
        Me.txtStatusBar.Text = "Label1"
        '
        'btDel
        '
        Me.btDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDel.Location = New System.Drawing.Point(6, 448)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(118, 23)
        Me.btDel.TabIndex = 11
        Me.btDel.Text = "Delete Fingle Print"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'bt01
        '
        Me.bt01.Location = New System.Drawing.Point(16, 272)
        Me.bt01.Name = "bt01"
        Me.bt01.Size = New System.Drawing.Size(36, 31)
        Me.bt01.TabIndex = 1
        Me.bt01.Text = "1"
        Me.bt01.UseVisualStyleBackColor = True
        '
        'bt02
        '
        Me.bt02.Location = New System.Drawing.Point(58, 237)
        Me.bt02.Name = "bt02"
        Me.bt02.Size = New System.Drawing.Size(36, 31)
        Me.bt02.TabIndex = 2
        Me.bt02.Text = "2"
        Me.bt02.UseVisualStyleBackColor = True
        '
        'bt03
        '
        Me.bt03.Location = New System.Drawing.Point(111, 224)
        Me.bt03.Name = "bt03"
        Me.bt03.Size = New System.Drawing.Size(36, 31)
        Me.bt03.TabIndex = 3
        Me.bt03.Text = "3"
        Me.bt03.UseVisualStyleBackColor = True
        '
        'bt04
        '
        Me.bt04.Location = New System.Drawing.Point(158, 236)
        Me.bt04.Name = "bt04"
        Me.bt04.Size = New System.Drawing.Size(36, 31)
        Me.bt04.TabIndex = 4
        Me.bt04.Text = "4"
        Me.bt04.UseVisualStyleBackColor = True
        '
        'bt05
        '
        Me.bt05.Location = New System.Drawing.Point(200, 323)
        Me.bt05.Name = "bt05"
        Me.bt05.Size = New System.Drawing.Size(36, 31)
        Me.bt05.TabIndex = 5
        Me.bt05.Text = "5"
        Me.bt05.UseVisualStyleBackColor = True
        '
        'bt06
        '
        Me.bt06.Location = New System.Drawing.Point(271, 323)
        Me.bt06.Name = "bt06"
        Me.bt06.Size = New System.Drawing.Size(36, 31)
        Me.bt06.TabIndex = 6
        Me.bt06.Text = "6"
        Me.bt06.UseVisualStyleBackColor = True
        '
        'bt07
        '
        Me.bt07.Location = New System.Drawing.Point(315, 232)
        Me.bt07.Name = "bt07"
        Me.bt07.Size = New System.Drawing.Size(36, 31)
        Me.bt07.TabIndex = 7
        Me.bt07.Text = "7"
        Me.bt07.UseVisualStyleBackColor = True
        '
        'bt08
        '
        Me.bt08.Location = New System.Drawing.Point(370, 215)
        Me.bt08.Name = "bt08"
        Me.bt08.Size = New System.Drawing.Size(36, 31)
        Me.bt08.TabIndex = 8
        Me.bt08.Text = "8"
        Me.bt08.UseVisualStyleBackColor = True
        '
        'bt09
        '
        Me.bt09.Location = New System.Drawing.Point(423, 236)
        Me.bt09.Name = "bt09"
        Me.bt09.Size = New System.Drawing.Size(36, 31)
        Me.bt09.TabIndex = 9
        Me.bt09.Text = "9"
        Me.bt09.UseVisualStyleBackColor = True
        '
        'bt10
        '
        Me.bt10.Location = New System.Drawing.Point(457, 272)
        Me.bt10.Name = "bt10"
        Me.bt10.Size = New System.Drawing.Size(36, 31)
        Me.bt10.TabIndex = 10
        Me.bt10.Text = "10"
        Me.bt10.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.hand_L_256
        Me.PictureBox3.Location = New System.Drawing.Point(6, 198)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(243, 250)
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.hand_R_256
        Me.PictureBox4.Location = New System.Drawing.Point(252, 198)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(251, 250)
        Me.PictureBox4.TabIndex = 6
        Me.PictureBox4.TabStop = False
        '
        'dlgUserFingerPnt
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(504, 483)
        Me.Controls.Add(Me.bt10)
        Me.Controls.Add(Me.bt09)
        Me.Controls.Add(Me.bt05)
        Me.Controls.Add(Me.bt08)
        Me.Controls.Add(Me.bt04)
        Me.Controls.Add(Me.bt07)
        Me.Controls.Add(Me.bt03)
        Me.Controls.Add(Me.bt06)
        Me.Controls.Add(Me.bt02)
        Me.Controls.Add(Me.bt01)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.txtStatusBar)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgUserFingerPnt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Finger Print"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents txtStatusBar As System.Windows.Forms.Label
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents bt01 As System.Windows.Forms.Button
    Friend WithEvents bt02 As System.Windows.Forms.Button
    Friend WithEvents bt03 As System.Windows.Forms.Button
    Friend WithEvents bt04 As System.Windows.Forms.Button
    Friend WithEvents bt05 As System.Windows.Forms.Button
    Friend WithEvents bt06 As System.Windows.Forms.Button
    Friend WithEvents bt07 As System.Windows.Forms.Button
    Friend WithEvents bt08 As System.Windows.Forms.Button
    Friend WithEvents bt09 As System.Windows.Forms.Button
    Friend WithEvents bt10 As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
End Class
