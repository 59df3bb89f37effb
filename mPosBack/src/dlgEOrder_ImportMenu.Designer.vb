<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEOrder_ImportMenu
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
        Me.btImportMenu = New System.Windows.Forms.Button()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.btStop = New System.Windows.Forms.Button()
        Me.btExportSchd = New System.Windows.Forms.Button()
        Me.btExportMenu = New System.Windows.Forms.Button()
        Me.btImportSchd = New System.Windows.Forms.Button()
        Me.btExportProp = New System.Windows.Forms.Button()
        Me.gbxSchd = New System.Windows.Forms.GroupBox()
        Me.gbxMenu = New System.Windows.Forms.GroupBox()
        Me.gbxProp = New System.Windows.Forms.GroupBox()
        Me.btImportProp = New System.Windows.Forms.Button()
        Me.gbxQty = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ckUseXlsx = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbxSchd.SuspendLayout()
        Me.gbxMenu.SuspendLayout()
        Me.gbxProp.SuspendLayout()
        Me.gbxQty.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(471, 590)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 6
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
        'btImportMenu
        '
        Me.btImportMenu.Location = New System.Drawing.Point(119, 19)
        Me.btImportMenu.Name = "btImportMenu"
        Me.btImportMenu.Size = New System.Drawing.Size(107, 23)
        Me.btImportMenu.TabIndex = 1
        Me.btImportMenu.Text = "Import Menu"
        Me.btImportMenu.UseVisualStyleBackColor = True
        '
        'txtMsg
        '
        Me.txtMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsg.Location = New System.Drawing.Point(12, 130)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMsg.Size = New System.Drawing.Size(605, 454)
        Me.txtMsg.TabIndex = 5
        '
        'btStop
        '
        Me.btStop.Location = New System.Drawing.Point(542, 84)
        Me.btStop.Name = "btStop"
        Me.btStop.Size = New System.Drawing.Size(75, 34)
        Me.btStop.TabIndex = 4
        Me.btStop.Text = "Stop"
        Me.btStop.UseVisualStyleBackColor = True
        '
        'btExportSchd
        '
        Me.btExportSchd.Location = New System.Drawing.Point(6, 19)
        Me.btExportSchd.Name = "btExportSchd"
        Me.btExportSchd.Size = New System.Drawing.Size(107, 23)
        Me.btExportSchd.TabIndex = 0
        Me.btExportSchd.Text = "Export Schedule"
        Me.btExportSchd.UseVisualStyleBackColor = True
        '
        'btExportMenu
        '
        Me.btExportMenu.Location = New System.Drawing.Point(6, 19)
        Me.btExportMenu.Name = "btExportMenu"
        Me.btExportMenu.Size = New System.Drawing.Size(107, 23)
        Me.btExportMenu.TabIndex = 0
        Me.btExportMenu.Text = "Export Menu"
        Me.btExportMenu.UseVisualStyleBackColor = True
        '
        'btImportSchd
        '
        Me.btImportSchd.Location = New System.Drawing.Point(119, 19)
        Me.btImportSchd.Name = "btImportSchd"
        Me.btImportSchd.Size = New System.Drawing.Size(107, 23)
        Me.btImportSchd.TabIndex = 1
        Me.btImportSchd.Text = "Import Schedule"
        Me.btImportSchd.UseVisualStyleBackColor = True
        '
        'btExportProp
        '
        Me.btExportProp.Location = New System.Drawing.Point(12, 19)
        Me.btExportProp.Name = "btExportProp"
        Me.btExportProp.Size = New System.Drawing.Size(101, 23)
        Me.btExportProp.TabIndex = 0
        Me.btExportProp.Text = "Export Properties"
        Me.btExportProp.UseVisualStyleBackColor = True
        '
        'gbxSchd
        '
        Me.gbxSchd.Controls.Add(Me.btExportSchd)
        Me.gbxSchd.Controls.Add(Me.btImportSchd)
        Me.gbxSchd.Location = New System.Drawing.Point(12, 12)
        Me.gbxSchd.Name = "gbxSchd"
        Me.gbxSchd.Size = New System.Drawing.Size(242, 53)
        Me.gbxSchd.TabIndex = 0
        Me.gbxSchd.TabStop = False
        Me.gbxSchd.Text = "Step 1 - Create Time Session And Schedule"
        '
        'gbxMenu
        '
        Me.gbxMenu.Controls.Add(Me.btExportMenu)
        Me.gbxMenu.Controls.Add(Me.btImportMenu)
        Me.gbxMenu.Location = New System.Drawing.Point(260, 12)
        Me.gbxMenu.Name = "gbxMenu"
        Me.gbxMenu.Size = New System.Drawing.Size(242, 53)
        Me.gbxMenu.TabIndex = 1
        Me.gbxMenu.TabStop = False
        Me.gbxMenu.Text = "Step 2 - Create Menu And Price"
        '
        'gbxProp
        '
        Me.gbxProp.Controls.Add(Me.btImportProp)
        Me.gbxProp.Controls.Add(Me.btExportProp)
        Me.gbxProp.Location = New System.Drawing.Point(12, 71)
        Me.gbxProp.Name = "gbxProp"
        Me.gbxProp.Size = New System.Drawing.Size(242, 53)
        Me.gbxProp.TabIndex = 2
        Me.gbxProp.TabStop = False
        Me.gbxProp.Text = "Step 3 - Create Menu Properties"
        '
        'btImportProp
        '
        Me.btImportProp.Location = New System.Drawing.Point(119, 19)
        Me.btImportProp.Name = "btImportProp"
        Me.btImportProp.Size = New System.Drawing.Size(107, 23)
        Me.btImportProp.TabIndex = 1
        Me.btImportProp.Text = "Import Properties"
        Me.btImportProp.UseVisualStyleBackColor = True
        '
        'gbxQty
        '
        Me.gbxQty.Controls.Add(Me.Button3)
        Me.gbxQty.Controls.Add(Me.Button4)
        Me.gbxQty.Location = New System.Drawing.Point(260, 71)
        Me.gbxQty.Name = "gbxQty"
        Me.gbxQty.Size = New System.Drawing.Size(242, 53)
        Me.gbxQty.TabIndex = 3
        Me.gbxQty.TabStop = False
        Me.gbxQty.Text = "Step 4 - Input Qty"
        Me.gbxQty.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(6, 19)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(107, 23)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "Export Menu"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(119, 19)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(107, 23)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "Import Menu"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ckUseXlsx
        '
        Me.ckUseXlsx.AutoSize = True
        Me.ckUseXlsx.Location = New System.Drawing.Point(510, 12)
        Me.ckUseXlsx.Name = "ckUseXlsx"
        Me.ckUseXlsx.Size = New System.Drawing.Size(107, 17)
        Me.ckUseXlsx.TabIndex = 7
        Me.ckUseXlsx.Text = "Use XLSX format"
        Me.ckUseXlsx.UseVisualStyleBackColor = True
        '
        'dlgEOrder_ImportMenu
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 631)
        Me.Controls.Add(Me.ckUseXlsx)
        Me.Controls.Add(Me.gbxQty)
        Me.Controls.Add(Me.gbxSchd)
        Me.Controls.Add(Me.gbxProp)
        Me.Controls.Add(Me.gbxMenu)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.btStop)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEOrder_ImportMenu"
        Me.Text = "Import from Excel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbxSchd.ResumeLayout(False)
        Me.gbxMenu.ResumeLayout(False)
        Me.gbxProp.ResumeLayout(False)
        Me.gbxQty.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btImportMenu As System.Windows.Forms.Button
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btStop As System.Windows.Forms.Button
    Friend WithEvents btExportSchd As System.Windows.Forms.Button
    Friend WithEvents btExportMenu As System.Windows.Forms.Button
    Friend WithEvents btImportSchd As System.Windows.Forms.Button
    Friend WithEvents btExportProp As System.Windows.Forms.Button
    Friend WithEvents gbxSchd As System.Windows.Forms.GroupBox
    Friend WithEvents gbxMenu As System.Windows.Forms.GroupBox
    Friend WithEvents gbxProp As System.Windows.Forms.GroupBox
    Friend WithEvents btImportProp As System.Windows.Forms.Button
    Friend WithEvents gbxQty As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ckUseXlsx As System.Windows.Forms.CheckBox

End Class
