<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMbPutRdmItmDayOpt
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
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.cbType = New System.Windows.Forms.ComboBox()
        Me.pnlTypeContinueSpecifyDay = New System.Windows.Forms.Panel()
        Me.lbQty = New System.Windows.Forms.Label()
        Me.txtTypeContinueSpecifyDayCount = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlTypeContinueDay = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTypeContinueDayCount = New System.Windows.Forms.TextBox()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btDel = New System.Windows.Forms.Button()
        Me.txtTypeContinueSpecifyItmName1 = New System.Windows.Forms.TextBox()
        Me.txtTypeContinueSpecifyItmName2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTypeContinueSpecifyDay.SuspendLayout()
        Me.pnlTypeContinueDay.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(440, 333)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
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
        'dgLV
        '
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(21, 32)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(272, 246)
        Me.dgLV.TabIndex = 1
        '
        'cbType
        '
        Me.cbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbType.FormattingEnabled = True
        Me.cbType.Location = New System.Drawing.Point(359, 32)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(200, 21)
        Me.cbType.TabIndex = 2
        '
        'pnlTypeContinueSpecifyDay
        '
        Me.pnlTypeContinueSpecifyDay.Controls.Add(Me.Label4)
        Me.pnlTypeContinueSpecifyDay.Controls.Add(Me.Label3)
        Me.pnlTypeContinueSpecifyDay.Controls.Add(Me.lbQty)
        Me.pnlTypeContinueSpecifyDay.Controls.Add(Me.txtTypeContinueSpecifyItmName2)
        Me.pnlTypeContinueSpecifyDay.Controls.Add(Me.txtTypeContinueSpecifyItmName1)
        Me.pnlTypeContinueSpecifyDay.Controls.Add(Me.txtTypeContinueSpecifyDayCount)
        Me.pnlTypeContinueSpecifyDay.Location = New System.Drawing.Point(314, 71)
        Me.pnlTypeContinueSpecifyDay.Name = "pnlTypeContinueSpecifyDay"
        Me.pnlTypeContinueSpecifyDay.Size = New System.Drawing.Size(245, 183)
        Me.pnlTypeContinueSpecifyDay.TabIndex = 3
        '
        'lbQty
        '
        Me.lbQty.AutoSize = True
        Me.lbQty.Location = New System.Drawing.Point(12, 5)
        Me.lbQty.Name = "lbQty"
        Me.lbQty.Size = New System.Drawing.Size(114, 13)
        Me.lbQty.TabIndex = 1
        Me.lbQty.Text = "Continue Redeem Day"
        '
        'txtTypeContinueSpecifyDayCount
        '
        Me.txtTypeContinueSpecifyDayCount.Location = New System.Drawing.Point(25, 26)
        Me.txtTypeContinueSpecifyDayCount.MaxLength = 2
        Me.txtTypeContinueSpecifyDayCount.Name = "txtTypeContinueSpecifyDayCount"
        Me.txtTypeContinueSpecifyDayCount.Size = New System.Drawing.Size(58, 20)
        Me.txtTypeContinueSpecifyDayCount.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(315, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Type"
        '
        'pnlTypeContinueDay
        '
        Me.pnlTypeContinueDay.Controls.Add(Me.Label1)
        Me.pnlTypeContinueDay.Controls.Add(Me.txtTypeContinueDayCount)
        Me.pnlTypeContinueDay.Location = New System.Drawing.Point(314, 267)
        Me.pnlTypeContinueDay.Name = "pnlTypeContinueDay"
        Me.pnlTypeContinueDay.Size = New System.Drawing.Size(245, 63)
        Me.pnlTypeContinueDay.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Continue Redeem Day"
        '
        'txtTypeContinueDayCount
        '
        Me.txtTypeContinueDayCount.Location = New System.Drawing.Point(25, 27)
        Me.txtTypeContinueDayCount.MaxLength = 2
        Me.txtTypeContinueDayCount.Name = "txtTypeContinueDayCount"
        Me.txtTypeContinueDayCount.Size = New System.Drawing.Size(58, 20)
        Me.txtTypeContinueDayCount.TabIndex = 0
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(314, 284)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 4
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(218, 284)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(75, 23)
        Me.btDel.TabIndex = 4
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'txtTypeContinueSpecifyItmName1
        '
        Me.txtTypeContinueSpecifyItmName1.Location = New System.Drawing.Point(25, 78)
        Me.txtTypeContinueSpecifyItmName1.MaxLength = 100
        Me.txtTypeContinueSpecifyItmName1.Name = "txtTypeContinueSpecifyItmName1"
        Me.txtTypeContinueSpecifyItmName1.Size = New System.Drawing.Size(205, 20)
        Me.txtTypeContinueSpecifyItmName1.TabIndex = 0
        '
        'txtTypeContinueSpecifyItmName2
        '
        Me.txtTypeContinueSpecifyItmName2.Location = New System.Drawing.Point(25, 129)
        Me.txtTypeContinueSpecifyItmName2.MaxLength = 100
        Me.txtTypeContinueSpecifyItmName2.Name = "txtTypeContinueSpecifyItmName2"
        Me.txtTypeContinueSpecifyItmName2.Size = New System.Drawing.Size(205, 20)
        Me.txtTypeContinueSpecifyItmName2.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Continue Redeem Item Name 1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Continue Redeem Item Name 2"
        '
        'dlgMbPutRdmItmDayOpt
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(598, 374)
        Me.Controls.Add(Me.pnlTypeContinueSpecifyDay)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlTypeContinueDay)
        Me.Controls.Add(Me.cbType)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMbPutRdmItmDayOpt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgMbPutRdmItmDayOpt"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTypeContinueSpecifyDay.ResumeLayout(False)
        Me.pnlTypeContinueSpecifyDay.PerformLayout()
        Me.pnlTypeContinueDay.ResumeLayout(False)
        Me.pnlTypeContinueDay.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTypeContinueSpecifyDay As System.Windows.Forms.Panel
    Friend WithEvents lbQty As System.Windows.Forms.Label
    Friend WithEvents txtTypeContinueSpecifyDayCount As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlTypeContinueDay As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTypeContinueDayCount As System.Windows.Forms.TextBox
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTypeContinueSpecifyItmName2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTypeContinueSpecifyItmName1 As System.Windows.Forms.TextBox

End Class
