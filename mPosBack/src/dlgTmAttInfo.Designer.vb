<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTmAttInfo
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
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.timeTime = New DevExpress.XtraEditors.TimeEdit()
        Me.dateDate = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.ckClockIn = New DevExpress.XtraEditors.CheckEdit()
        Me.sluUserView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.sluUser = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.txtReason = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.timeTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckClockIn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluUserView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sluUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReason.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.23256!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.76744!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(64, 167)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(172, 29)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Add && New"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(100, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Close"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(17, 33)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(22, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "User"
        '
        'timeTime
        '
        Me.timeTime.EditValue = New Date(2017, 3, 15, 0, 0, 0, 0)
        Me.timeTime.Location = New System.Drawing.Point(64, 82)
        Me.timeTime.Name = "timeTime"
        Me.timeTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.timeTime.Size = New System.Drawing.Size(164, 20)
        Me.timeTime.TabIndex = 5
        '
        'dateDate
        '
        Me.dateDate.EditValue = Nothing
        Me.dateDate.Location = New System.Drawing.Point(64, 56)
        Me.dateDate.Name = "dateDate"
        Me.dateDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateDate.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dateDate.Size = New System.Drawing.Size(164, 20)
        Me.dateDate.TabIndex = 3
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(17, 59)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(23, 13)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "Date"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(16, 85)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(22, 13)
        Me.LabelControl3.TabIndex = 4
        Me.LabelControl3.Text = "Time"
        '
        'ckClockIn
        '
        Me.ckClockIn.Location = New System.Drawing.Point(62, 109)
        Me.ckClockIn.Name = "ckClockIn"
        Me.ckClockIn.Properties.Caption = "Clock In"
        Me.ckClockIn.Size = New System.Drawing.Size(75, 19)
        Me.ckClockIn.TabIndex = 6
        '
        'sluUserView
        '
        Me.sluUserView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.sluUserView.Name = "sluUserView"
        Me.sluUserView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.sluUserView.OptionsView.ShowGroupPanel = False
        '
        'sluUser
        '
        Me.sluUser.Location = New System.Drawing.Point(64, 30)
        Me.sluUser.Name = "sluUser"
        Me.sluUser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.sluUser.Properties.View = Me.sluUserView
        Me.sluUser.Size = New System.Drawing.Size(164, 20)
        Me.sluUser.TabIndex = 1
        '
        'txtReason
        '
        Me.txtReason.Location = New System.Drawing.Point(64, 134)
        Me.txtReason.Name = "txtReason"
        Me.txtReason.Size = New System.Drawing.Size(164, 20)
        Me.txtReason.TabIndex = 8
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(17, 137)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(36, 13)
        Me.LabelControl4.TabIndex = 7
        Me.LabelControl4.Text = "Reason"
        '
        'dlgTmAttInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(248, 208)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.ckClockIn)
        Me.Controls.Add(Me.sluUser)
        Me.Controls.Add(Me.dateDate)
        Me.Controls.Add(Me.timeTime)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgTmAttInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Infomation"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.timeTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckClockIn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluUserView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sluUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReason.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents timeTime As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents dateDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckClockIn As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents sluUserView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents sluUser As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents txtReason As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl

End Class
