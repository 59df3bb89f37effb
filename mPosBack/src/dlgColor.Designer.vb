<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgColor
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
        Me.btColor03 = New System.Windows.Forms.Button()
        Me.btColor01 = New System.Windows.Forms.Button()
        Me.btColor06 = New System.Windows.Forms.Button()
        Me.btColor07 = New System.Windows.Forms.Button()
        Me.btColor02 = New System.Windows.Forms.Button()
        Me.btColor08 = New System.Windows.Forms.Button()
        Me.btColor16 = New System.Windows.Forms.Button()
        Me.btColor22 = New System.Windows.Forms.Button()
        Me.btColor18 = New System.Windows.Forms.Button()
        Me.btColor21 = New System.Windows.Forms.Button()
        Me.btColor17 = New System.Windows.Forms.Button()
        Me.btColor23 = New System.Windows.Forms.Button()
        Me.btColor11 = New System.Windows.Forms.Button()
        Me.btColor05 = New System.Windows.Forms.Button()
        Me.btColor13 = New System.Windows.Forms.Button()
        Me.btColor04 = New System.Windows.Forms.Button()
        Me.btColor12 = New System.Windows.Forms.Button()
        Me.btColor10 = New System.Windows.Forms.Button()
        Me.btColor14 = New System.Windows.Forms.Button()
        Me.btColor24 = New System.Windows.Forms.Button()
        Me.btColor15 = New System.Windows.Forms.Button()
        Me.btColor25 = New System.Windows.Forms.Button()
        Me.btColor20 = New System.Windows.Forms.Button()
        Me.btColor09 = New System.Windows.Forms.Button()
        Me.btColor19 = New System.Windows.Forms.Button()
        Me.btReset = New System.Windows.Forms.Button()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(376, 352)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(175, 43)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(90, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(82, 37)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Close"
        '
        'btColor03
        '
        Me.btColor03.BackColor = System.Drawing.Color.Maroon
        Me.btColor03.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btColor03.ForeColor = System.Drawing.Color.White
        Me.btColor03.Location = New System.Drawing.Point(230, 12)
        Me.btColor03.Name = "btColor03"
        Me.btColor03.Size = New System.Drawing.Size(103, 58)
        Me.btColor03.TabIndex = 2
        Me.btColor03.Text = "Item Name"
        Me.btColor03.UseVisualStyleBackColor = False
        '
        'btColor01
        '
        Me.btColor01.BackColor = System.Drawing.Color.Black
        Me.btColor01.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor01.ForeColor = System.Drawing.Color.White
        Me.btColor01.Location = New System.Drawing.Point(12, 12)
        Me.btColor01.Name = "btColor01"
        Me.btColor01.Size = New System.Drawing.Size(103, 58)
        Me.btColor01.TabIndex = 0
        Me.btColor01.Text = "Item Name"
        Me.btColor01.UseVisualStyleBackColor = False
        '
        'btColor06
        '
        Me.btColor06.BackColor = System.Drawing.Color.DarkViolet
        Me.btColor06.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor06.ForeColor = System.Drawing.Color.White
        Me.btColor06.Location = New System.Drawing.Point(12, 76)
        Me.btColor06.Name = "btColor06"
        Me.btColor06.Size = New System.Drawing.Size(103, 58)
        Me.btColor06.TabIndex = 5
        Me.btColor06.Text = "Item Name"
        Me.btColor06.UseVisualStyleBackColor = False
        '
        'btColor07
        '
        Me.btColor07.BackColor = System.Drawing.Color.SeaGreen
        Me.btColor07.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor07.ForeColor = System.Drawing.Color.White
        Me.btColor07.Location = New System.Drawing.Point(121, 76)
        Me.btColor07.Name = "btColor07"
        Me.btColor07.Size = New System.Drawing.Size(103, 58)
        Me.btColor07.TabIndex = 6
        Me.btColor07.Text = "Item Name"
        Me.btColor07.UseVisualStyleBackColor = False
        '
        'btColor02
        '
        Me.btColor02.BackColor = System.Drawing.Color.White
        Me.btColor02.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor02.Location = New System.Drawing.Point(121, 12)
        Me.btColor02.Name = "btColor02"
        Me.btColor02.Size = New System.Drawing.Size(103, 58)
        Me.btColor02.TabIndex = 1
        Me.btColor02.Text = "Item Name"
        Me.btColor02.UseVisualStyleBackColor = False
        '
        'btColor08
        '
        Me.btColor08.BackColor = System.Drawing.Color.Blue
        Me.btColor08.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor08.ForeColor = System.Drawing.Color.White
        Me.btColor08.Location = New System.Drawing.Point(230, 76)
        Me.btColor08.Name = "btColor08"
        Me.btColor08.Size = New System.Drawing.Size(103, 58)
        Me.btColor08.TabIndex = 7
        Me.btColor08.Text = "Item Name"
        Me.btColor08.UseVisualStyleBackColor = False
        '
        'btColor16
        '
        Me.btColor16.BackColor = System.Drawing.Color.Khaki
        Me.btColor16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor16.ForeColor = System.Drawing.Color.Black
        Me.btColor16.Location = New System.Drawing.Point(12, 204)
        Me.btColor16.Name = "btColor16"
        Me.btColor16.Size = New System.Drawing.Size(103, 58)
        Me.btColor16.TabIndex = 15
        Me.btColor16.Text = "Item Name"
        Me.btColor16.UseVisualStyleBackColor = False
        '
        'btColor22
        '
        Me.btColor22.BackColor = System.Drawing.Color.LightCyan
        Me.btColor22.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor22.Location = New System.Drawing.Point(121, 268)
        Me.btColor22.Name = "btColor22"
        Me.btColor22.Size = New System.Drawing.Size(103, 58)
        Me.btColor22.TabIndex = 21
        Me.btColor22.Text = "Item Name"
        Me.btColor22.UseVisualStyleBackColor = False
        '
        'btColor18
        '
        Me.btColor18.BackColor = System.Drawing.Color.GreenYellow
        Me.btColor18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor18.Location = New System.Drawing.Point(230, 204)
        Me.btColor18.Name = "btColor18"
        Me.btColor18.Size = New System.Drawing.Size(103, 58)
        Me.btColor18.TabIndex = 17
        Me.btColor18.Text = "Item Name"
        Me.btColor18.UseVisualStyleBackColor = False
        '
        'btColor21
        '
        Me.btColor21.BackColor = System.Drawing.Color.RosyBrown
        Me.btColor21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor21.Location = New System.Drawing.Point(12, 268)
        Me.btColor21.Name = "btColor21"
        Me.btColor21.Size = New System.Drawing.Size(103, 58)
        Me.btColor21.TabIndex = 20
        Me.btColor21.Text = "Item Name"
        Me.btColor21.UseVisualStyleBackColor = False
        '
        'btColor17
        '
        Me.btColor17.BackColor = System.Drawing.Color.PaleGreen
        Me.btColor17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor17.Location = New System.Drawing.Point(121, 204)
        Me.btColor17.Name = "btColor17"
        Me.btColor17.Size = New System.Drawing.Size(103, 58)
        Me.btColor17.TabIndex = 16
        Me.btColor17.Text = "Item Name"
        Me.btColor17.UseVisualStyleBackColor = False
        '
        'btColor23
        '
        Me.btColor23.BackColor = System.Drawing.Color.Violet
        Me.btColor23.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor23.Location = New System.Drawing.Point(230, 268)
        Me.btColor23.Name = "btColor23"
        Me.btColor23.Size = New System.Drawing.Size(103, 58)
        Me.btColor23.TabIndex = 22
        Me.btColor23.Text = "Item Name"
        Me.btColor23.UseVisualStyleBackColor = False
        '
        'btColor11
        '
        Me.btColor11.BackColor = System.Drawing.Color.Indigo
        Me.btColor11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor11.ForeColor = System.Drawing.Color.White
        Me.btColor11.Location = New System.Drawing.Point(12, 140)
        Me.btColor11.Name = "btColor11"
        Me.btColor11.Size = New System.Drawing.Size(103, 58)
        Me.btColor11.TabIndex = 10
        Me.btColor11.Text = "Item Name"
        Me.btColor11.UseVisualStyleBackColor = False
        '
        'btColor05
        '
        Me.btColor05.BackColor = System.Drawing.Color.SlateGray
        Me.btColor05.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor05.ForeColor = System.Drawing.Color.White
        Me.btColor05.Location = New System.Drawing.Point(448, 12)
        Me.btColor05.Name = "btColor05"
        Me.btColor05.Size = New System.Drawing.Size(103, 58)
        Me.btColor05.TabIndex = 4
        Me.btColor05.Text = "Item Name"
        Me.btColor05.UseVisualStyleBackColor = False
        '
        'btColor13
        '
        Me.btColor13.BackColor = System.Drawing.Color.RoyalBlue
        Me.btColor13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor13.ForeColor = System.Drawing.Color.White
        Me.btColor13.Location = New System.Drawing.Point(230, 140)
        Me.btColor13.Name = "btColor13"
        Me.btColor13.Size = New System.Drawing.Size(103, 58)
        Me.btColor13.TabIndex = 12
        Me.btColor13.Text = "Item Name"
        Me.btColor13.UseVisualStyleBackColor = False
        '
        'btColor04
        '
        Me.btColor04.BackColor = System.Drawing.Color.Sienna
        Me.btColor04.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btColor04.ForeColor = System.Drawing.Color.White
        Me.btColor04.Location = New System.Drawing.Point(339, 12)
        Me.btColor04.Name = "btColor04"
        Me.btColor04.Size = New System.Drawing.Size(103, 58)
        Me.btColor04.TabIndex = 3
        Me.btColor04.Text = "Item Name"
        Me.btColor04.UseVisualStyleBackColor = False
        '
        'btColor12
        '
        Me.btColor12.BackColor = System.Drawing.Color.DarkGreen
        Me.btColor12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor12.ForeColor = System.Drawing.Color.White
        Me.btColor12.Location = New System.Drawing.Point(121, 140)
        Me.btColor12.Name = "btColor12"
        Me.btColor12.Size = New System.Drawing.Size(103, 58)
        Me.btColor12.TabIndex = 11
        Me.btColor12.Text = "Item Name"
        Me.btColor12.UseVisualStyleBackColor = False
        '
        'btColor10
        '
        Me.btColor10.BackColor = System.Drawing.Color.Navy
        Me.btColor10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor10.ForeColor = System.Drawing.Color.White
        Me.btColor10.Location = New System.Drawing.Point(448, 76)
        Me.btColor10.Name = "btColor10"
        Me.btColor10.Size = New System.Drawing.Size(103, 58)
        Me.btColor10.TabIndex = 9
        Me.btColor10.Text = "Item Name"
        Me.btColor10.UseVisualStyleBackColor = False
        '
        'btColor14
        '
        Me.btColor14.BackColor = System.Drawing.Color.Aquamarine
        Me.btColor14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor14.Location = New System.Drawing.Point(339, 140)
        Me.btColor14.Name = "btColor14"
        Me.btColor14.Size = New System.Drawing.Size(103, 58)
        Me.btColor14.TabIndex = 13
        Me.btColor14.Text = "Item Name"
        Me.btColor14.UseVisualStyleBackColor = False
        '
        'btColor24
        '
        Me.btColor24.BackColor = System.Drawing.Color.Tomato
        Me.btColor24.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor24.Location = New System.Drawing.Point(339, 268)
        Me.btColor24.Name = "btColor24"
        Me.btColor24.Size = New System.Drawing.Size(103, 58)
        Me.btColor24.TabIndex = 23
        Me.btColor24.Text = "Item Name"
        Me.btColor24.UseVisualStyleBackColor = False
        '
        'btColor15
        '
        Me.btColor15.BackColor = System.Drawing.Color.Cyan
        Me.btColor15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor15.ForeColor = System.Drawing.Color.Black
        Me.btColor15.Location = New System.Drawing.Point(448, 140)
        Me.btColor15.Name = "btColor15"
        Me.btColor15.Size = New System.Drawing.Size(103, 58)
        Me.btColor15.TabIndex = 14
        Me.btColor15.Text = "Item Name"
        Me.btColor15.UseVisualStyleBackColor = False
        '
        'btColor25
        '
        Me.btColor25.BackColor = System.Drawing.Color.Coral
        Me.btColor25.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor25.Location = New System.Drawing.Point(448, 268)
        Me.btColor25.Name = "btColor25"
        Me.btColor25.Size = New System.Drawing.Size(103, 58)
        Me.btColor25.TabIndex = 24
        Me.btColor25.Text = "Item Name"
        Me.btColor25.UseVisualStyleBackColor = False
        '
        'btColor20
        '
        Me.btColor20.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btColor20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btColor20.Location = New System.Drawing.Point(448, 204)
        Me.btColor20.Name = "btColor20"
        Me.btColor20.Size = New System.Drawing.Size(103, 58)
        Me.btColor20.TabIndex = 19
        Me.btColor20.Text = "Item Name"
        Me.btColor20.UseVisualStyleBackColor = False
        '
        'btColor09
        '
        Me.btColor09.BackColor = System.Drawing.Color.SlateBlue
        Me.btColor09.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btColor09.ForeColor = System.Drawing.Color.White
        Me.btColor09.Location = New System.Drawing.Point(339, 76)
        Me.btColor09.Name = "btColor09"
        Me.btColor09.Size = New System.Drawing.Size(103, 58)
        Me.btColor09.TabIndex = 8
        Me.btColor09.Text = "Item Name"
        Me.btColor09.UseVisualStyleBackColor = False
        '
        'btColor19
        '
        Me.btColor19.BackColor = System.Drawing.Color.YellowGreen
        Me.btColor19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btColor19.ForeColor = System.Drawing.Color.Black
        Me.btColor19.Location = New System.Drawing.Point(339, 204)
        Me.btColor19.Name = "btColor19"
        Me.btColor19.Size = New System.Drawing.Size(103, 58)
        Me.btColor19.TabIndex = 18
        Me.btColor19.Text = "Item Name"
        Me.btColor19.UseVisualStyleBackColor = False
        '
        'btReset
        '
        Me.btReset.Location = New System.Drawing.Point(12, 352)
        Me.btReset.Name = "btReset"
        Me.btReset.Size = New System.Drawing.Size(82, 40)
        Me.btReset.TabIndex = 25
        Me.btReset.Text = "Reset"
        Me.btReset.UseVisualStyleBackColor = True
        '
        'dlgColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(563, 407)
        Me.Controls.Add(Me.btReset)
        Me.Controls.Add(Me.btColor25)
        Me.Controls.Add(Me.btColor24)
        Me.Controls.Add(Me.btColor23)
        Me.Controls.Add(Me.btColor15)
        Me.Controls.Add(Me.btColor14)
        Me.Controls.Add(Me.btColor18)
        Me.Controls.Add(Me.btColor09)
        Me.Controls.Add(Me.btColor10)
        Me.Controls.Add(Me.btColor08)
        Me.Controls.Add(Me.btColor02)
        Me.Controls.Add(Me.btColor17)
        Me.Controls.Add(Me.btColor22)
        Me.Controls.Add(Me.btColor07)
        Me.Controls.Add(Me.btColor21)
        Me.Controls.Add(Me.btColor16)
        Me.Controls.Add(Me.btColor12)
        Me.Controls.Add(Me.btColor13)
        Me.Controls.Add(Me.btColor20)
        Me.Controls.Add(Me.btColor05)
        Me.Controls.Add(Me.btColor11)
        Me.Controls.Add(Me.btColor06)
        Me.Controls.Add(Me.btColor01)
        Me.Controls.Add(Me.btColor19)
        Me.Controls.Add(Me.btColor04)
        Me.Controls.Add(Me.btColor03)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgColor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Color"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btColor03 As System.Windows.Forms.Button
    Friend WithEvents btColor01 As System.Windows.Forms.Button
    Friend WithEvents btColor06 As System.Windows.Forms.Button
    Friend WithEvents btColor07 As System.Windows.Forms.Button
    Friend WithEvents btColor02 As System.Windows.Forms.Button
    Friend WithEvents btColor08 As System.Windows.Forms.Button
    Friend WithEvents btColor16 As System.Windows.Forms.Button
    Friend WithEvents btColor22 As System.Windows.Forms.Button
    Friend WithEvents btColor18 As System.Windows.Forms.Button
    Friend WithEvents btColor21 As System.Windows.Forms.Button
    Friend WithEvents btColor17 As System.Windows.Forms.Button
    Friend WithEvents btColor23 As System.Windows.Forms.Button
    Friend WithEvents btColor11 As System.Windows.Forms.Button
    Friend WithEvents btColor05 As System.Windows.Forms.Button
    Friend WithEvents btColor13 As System.Windows.Forms.Button
    Friend WithEvents btColor04 As System.Windows.Forms.Button
    Friend WithEvents btColor12 As System.Windows.Forms.Button
    Friend WithEvents btColor10 As System.Windows.Forms.Button
    Friend WithEvents btColor14 As System.Windows.Forms.Button
    Friend WithEvents btColor24 As System.Windows.Forms.Button
    Friend WithEvents btColor15 As System.Windows.Forms.Button
    Friend WithEvents btColor25 As System.Windows.Forms.Button
    Friend WithEvents btColor20 As System.Windows.Forms.Button
    Friend WithEvents btColor09 As System.Windows.Forms.Button
    Friend WithEvents btColor19 As System.Windows.Forms.Button
    Friend WithEvents btReset As System.Windows.Forms.Button
End Class
