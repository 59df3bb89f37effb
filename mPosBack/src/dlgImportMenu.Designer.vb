<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgImportMenu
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
        Me.txtPrefixCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCodeNum = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ckDeleteData = New System.Windows.Forms.CheckBox()
        Me.ckUOM = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstGrpEdit = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.lstGrpEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(341, 591)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 10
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
        Me.txtMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMsg.Location = New System.Drawing.Point(0, 0)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMsg.Size = New System.Drawing.Size(475, 464)
        Me.txtMsg.TabIndex = 0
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
        '
        'txtPrefixCode
        '
        Me.txtPrefixCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrefixCode.Location = New System.Drawing.Point(421, 14)
        Me.txtPrefixCode.Name = "txtPrefixCode"
        Me.txtPrefixCode.Size = New System.Drawing.Size(66, 20)
        Me.txtPrefixCode.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(323, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Item code prefix"
        '
        'txtCodeNum
        '
        Me.txtCodeNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCodeNum.Location = New System.Drawing.Point(421, 40)
        Me.txtCodeNum.Name = "txtCodeNum"
        Me.txtCodeNum.Size = New System.Drawing.Size(66, 20)
        Me.txtCodeNum.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(323, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Item code number"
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
        '
        'ckUOM
        '
        Me.ckUOM.AutoSize = True
        Me.ckUOM.Location = New System.Drawing.Point(232, 42)
        Me.ckUOM.Name = "ckUOM"
        Me.ckUOM.Size = New System.Drawing.Size(73, 17)
        Me.ckUOM.TabIndex = 4
        Me.ckUOM.Text = "Use UOM"
        Me.ckUOM.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 65)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstGrpEdit)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtMsg)
        Me.SplitContainer1.Size = New System.Drawing.Size(475, 520)
        Me.SplitContainer1.SplitterDistance = 52
        Me.SplitContainer1.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Select Group Edit"
        '
        'lstGrpEdit
        '
        Me.lstGrpEdit.Location = New System.Drawing.Point(107, 0)
        Me.lstGrpEdit.MultiColumn = True
        Me.lstGrpEdit.Name = "lstGrpEdit"
        Me.lstGrpEdit.Size = New System.Drawing.Size(368, 50)
        Me.lstGrpEdit.TabIndex = 1
        '
        'dlgImportMenu
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 632)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ckUOM)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCodeNum)
        Me.Controls.Add(Me.txtPrefixCode)
        Me.Controls.Add(Me.ckDeleteData)
        Me.Controls.Add(Me.ckCanDupName)
        Me.Controls.Add(Me.bError)
        Me.Controls.Add(Me.btBrowser)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgImportMenu"
        Me.Text = "Import from Excel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.lstGrpEdit, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents txtPrefixCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodeNum As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ckDeleteData As System.Windows.Forms.CheckBox
    Friend WithEvents ckUOM As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstGrpEdit As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
