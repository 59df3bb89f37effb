<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGdRcvList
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
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.gpButton = New System.Windows.Forms.GroupBox()
        Me.gpDate = New System.Windows.Forms.GroupBox()
        Me.dpTo = New System.Windows.Forms.DateTimePicker()
        Me.cbSpr = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dpFrom = New System.Windows.Forms.DateTimePicker()
        Me.btView = New System.Windows.Forms.Button()
        Me.btSch = New System.Windows.Forms.Button()
        Me.btAddReturn = New System.Windows.Forms.Button()
        Me.btAddRecv = New System.Windows.Forms.Button()
        Me.gcList = New DevExpress.XtraGrid.GridControl()
        Me.gvList = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpButton.SuspendLayout()
        Me.gpDate.SuspendLayout()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(8, 52)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.Size = New System.Drawing.Size(503, 590)
        Me.dgLV.TabIndex = 1
        '
        'gpButton
        '
        Me.gpButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpButton.Controls.Add(Me.gpDate)
        Me.gpButton.Controls.Add(Me.btView)
        Me.gpButton.Controls.Add(Me.btSch)
        Me.gpButton.Controls.Add(Me.btAddReturn)
        Me.gpButton.Controls.Add(Me.btAddRecv)
        Me.gpButton.Location = New System.Drawing.Point(8, 6)
        Me.gpButton.Name = "gpButton"
        Me.gpButton.Size = New System.Drawing.Size(995, 40)
        Me.gpButton.TabIndex = 0
        Me.gpButton.TabStop = False
        '
        'gpDate
        '
        Me.gpDate.Controls.Add(Me.dpTo)
        Me.gpDate.Controls.Add(Me.cbSpr)
        Me.gpDate.Controls.Add(Me.Label10)
        Me.gpDate.Controls.Add(Me.Label2)
        Me.gpDate.Controls.Add(Me.Label3)
        Me.gpDate.Controls.Add(Me.dpFrom)
        Me.gpDate.Location = New System.Drawing.Point(323, 0)
        Me.gpDate.Name = "gpDate"
        Me.gpDate.Size = New System.Drawing.Size(489, 40)
        Me.gpDate.TabIndex = 3
        Me.gpDate.TabStop = False
        '
        'dpTo
        '
        Me.dpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Custom]
        Me.dpTo.Location = New System.Drawing.Point(166, 14)
        Me.dpTo.Name = "dpTo"
        Me.dpTo.Size = New System.Drawing.Size(82, 20)
        Me.dpTo.TabIndex = 3
        '
        'cbSpr
        '
        Me.cbSpr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSpr.FormattingEnabled = True
        Me.cbSpr.Location = New System.Drawing.Point(316, 14)
        Me.cbSpr.Name = "cbSpr"
        Me.cbSpr.Size = New System.Drawing.Size(161, 21)
        Me.cbSpr.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(265, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Supplier"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(140, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To"
        '
        'dpFrom
        '
        Me.dpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Custom]
        Me.dpFrom.Location = New System.Drawing.Point(45, 14)
        Me.dpFrom.Name = "dpFrom"
        Me.dpFrom.Size = New System.Drawing.Size(81, 20)
        Me.dpFrom.TabIndex = 1
        '
        'btView
        '
        Me.btView.Location = New System.Drawing.Point(234, 14)
        Me.btView.Name = "btView"
        Me.btView.Size = New System.Drawing.Size(75, 23)
        Me.btView.TabIndex = 2
        Me.btView.Text = "View"
        Me.btView.UseVisualStyleBackColor = True
        '
        'btSch
        '
        Me.btSch.Location = New System.Drawing.Point(826, 13)
        Me.btSch.Name = "btSch"
        Me.btSch.Size = New System.Drawing.Size(75, 23)
        Me.btSch.TabIndex = 4
        Me.btSch.Text = "Search"
        Me.btSch.UseVisualStyleBackColor = True
        '
        'btAddReturn
        '
        Me.btAddReturn.Location = New System.Drawing.Point(109, 14)
        Me.btAddReturn.Name = "btAddReturn"
        Me.btAddReturn.Size = New System.Drawing.Size(99, 23)
        Me.btAddReturn.TabIndex = 1
        Me.btAddReturn.Text = "New Return"
        Me.btAddReturn.UseVisualStyleBackColor = True
        '
        'btAddRecv
        '
        Me.btAddRecv.Location = New System.Drawing.Point(6, 14)
        Me.btAddRecv.Name = "btAddRecv"
        Me.btAddRecv.Size = New System.Drawing.Size(99, 23)
        Me.btAddRecv.TabIndex = 0
        Me.btAddRecv.Text = "New Receive"
        Me.btAddRecv.UseVisualStyleBackColor = True
        '
        'gcList
        '
        Me.gcList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gcList.Location = New System.Drawing.Point(517, 52)
        Me.gcList.MainView = Me.gvList
        Me.gcList.Name = "gcList"
        Me.gcList.Size = New System.Drawing.Size(486, 583)
        Me.gcList.TabIndex = 2
        Me.gcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvList})
        '
        'gvList
        '
        Me.gvList.GridControl = Me.gcList
        Me.gvList.Name = "gvList"
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsBehavior.ReadOnly = True
        Me.gvList.OptionsView.ShowFooter = True
        '
        'frmGdRcvList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 647)
        Me.Controls.Add(Me.gcList)
        Me.Controls.Add(Me.dgLV)
        Me.Controls.Add(Me.gpButton)
        Me.Name = "frmGdRcvList"
        Me.Text = "frmGdRcvList"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpButton.ResumeLayout(False)
        Me.gpDate.ResumeLayout(False)
        Me.gpDate.PerformLayout()
        CType(Me.gcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents gpButton As System.Windows.Forms.GroupBox
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents btAddRecv As System.Windows.Forms.Button
    Friend WithEvents cbSpr As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btView As System.Windows.Forms.Button
    Friend WithEvents btAddReturn As System.Windows.Forms.Button
    Friend WithEvents gpDate As System.Windows.Forms.GroupBox
    Friend WithEvents dpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents gcList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
End Class
