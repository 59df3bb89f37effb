<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLQuery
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
        Me.btExecString = New DevExpress.XtraEditors.SimpleButton()
        Me.btFillData = New DevExpress.XtraEditors.SimpleButton()
        Me.gcView = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.btPatch1 = New DevExpress.XtraEditors.SimpleButton()
        Me.btDocPrefix = New DevExpress.XtraEditors.SimpleButton()
        Me.btPatchCostPrice = New DevExpress.XtraEditors.SimpleButton()
        Me.btExecFile = New DevExpress.XtraEditors.SimpleButton()
        Me.btPatchMvg = New DevExpress.XtraEditors.SimpleButton()
        Me.btResetPymType = New DevExpress.XtraEditors.SimpleButton()
        Me.btResetBchId = New DevExpress.XtraEditors.SimpleButton()
        Me.btRecalCost = New DevExpress.XtraEditors.SimpleButton()
        Me.btClearDoTrans = New DevExpress.XtraEditors.SimpleButton()
        Me.btSyncDataDownload = New DevExpress.XtraEditors.SimpleButton()
        Me.btSyncDataUpload = New DevExpress.XtraEditors.SimpleButton()
        Me.btClearOrderTable = New DevExpress.XtraEditors.SimpleButton()
        Me.btResetRevPayInvNo = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gcView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btExecString
        '
        Me.btExecString.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExecString.Location = New System.Drawing.Point(752, 41)
        Me.btExecString.Name = "btExecString"
        Me.btExecString.Size = New System.Drawing.Size(94, 23)
        Me.btExecString.TabIndex = 13
        Me.btExecString.Text = "Exec String"
        '
        'btFillData
        '
        Me.btFillData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btFillData.Location = New System.Drawing.Point(752, 12)
        Me.btFillData.Name = "btFillData"
        Me.btFillData.Size = New System.Drawing.Size(94, 23)
        Me.btFillData.TabIndex = 12
        Me.btFillData.Text = "Fill Data"
        '
        'gcView
        '
        Me.gcView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gcView.Location = New System.Drawing.Point(121, 99)
        Me.gcView.MainView = Me.GridView1
        Me.gcView.Name = "gcView"
        Me.gcView.Size = New System.Drawing.Size(728, 451)
        Me.gcView.TabIndex = 15
        Me.gcView.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.gcView
        Me.GridView1.Name = "GridView1"
        '
        'txtMsg
        '
        Me.txtMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsg.Location = New System.Drawing.Point(121, 12)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(625, 81)
        Me.txtMsg.TabIndex = 11
        '
        'btPatch1
        '
        Me.btPatch1.Location = New System.Drawing.Point(10, 12)
        Me.btPatch1.Name = "btPatch1"
        Me.btPatch1.Size = New System.Drawing.Size(105, 23)
        Me.btPatch1.TabIndex = 0
        Me.btPatch1.Text = "Patch 1"
        Me.btPatch1.Visible = False
        '
        'btDocPrefix
        '
        Me.btDocPrefix.Appearance.Options.UseTextOptions = True
        Me.btDocPrefix.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btDocPrefix.Location = New System.Drawing.Point(10, 41)
        Me.btDocPrefix.Name = "btDocPrefix"
        Me.btDocPrefix.Size = New System.Drawing.Size(105, 23)
        Me.btDocPrefix.TabIndex = 1
        Me.btDocPrefix.Text = "Patch Doc Prefix"
        '
        'btPatchCostPrice
        '
        Me.btPatchCostPrice.Appearance.Options.UseTextOptions = True
        Me.btPatchCostPrice.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btPatchCostPrice.Location = New System.Drawing.Point(10, 70)
        Me.btPatchCostPrice.Name = "btPatchCostPrice"
        Me.btPatchCostPrice.Size = New System.Drawing.Size(105, 23)
        Me.btPatchCostPrice.TabIndex = 2
        Me.btPatchCostPrice.Text = "Patch Cost Price"
        '
        'btExecFile
        '
        Me.btExecFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExecFile.Location = New System.Drawing.Point(752, 70)
        Me.btExecFile.Name = "btExecFile"
        Me.btExecFile.Size = New System.Drawing.Size(94, 23)
        Me.btExecFile.TabIndex = 14
        Me.btExecFile.Text = "Exec From Files"
        '
        'btPatchMvg
        '
        Me.btPatchMvg.Appearance.Options.UseTextOptions = True
        Me.btPatchMvg.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btPatchMvg.Location = New System.Drawing.Point(10, 99)
        Me.btPatchMvg.Name = "btPatchMvg"
        Me.btPatchMvg.Size = New System.Drawing.Size(105, 34)
        Me.btPatchMvg.TabIndex = 3
        Me.btPatchMvg.Text = "Update Cost From StoItmAcc"
        '
        'btResetPymType
        '
        Me.btResetPymType.Appearance.Options.UseTextOptions = True
        Me.btResetPymType.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btResetPymType.Location = New System.Drawing.Point(10, 139)
        Me.btResetPymType.Name = "btResetPymType"
        Me.btResetPymType.Size = New System.Drawing.Size(105, 34)
        Me.btResetPymType.TabIndex = 4
        Me.btResetPymType.Text = "Reset Payment Type"
        '
        'btResetBchId
        '
        Me.btResetBchId.Appearance.Options.UseTextOptions = True
        Me.btResetBchId.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btResetBchId.Location = New System.Drawing.Point(10, 179)
        Me.btResetBchId.Name = "btResetBchId"
        Me.btResetBchId.Size = New System.Drawing.Size(105, 23)
        Me.btResetBchId.TabIndex = 5
        Me.btResetBchId.Text = "Change Branch ID"
        '
        'btRecalCost
        '
        Me.btRecalCost.Appearance.Options.UseTextOptions = True
        Me.btRecalCost.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btRecalCost.Location = New System.Drawing.Point(10, 208)
        Me.btRecalCost.Name = "btRecalCost"
        Me.btRecalCost.Size = New System.Drawing.Size(105, 37)
        Me.btRecalCost.TabIndex = 6
        Me.btRecalCost.Text = "Re-Calculate Header Cost"
        '
        'btClearDoTrans
        '
        Me.btClearDoTrans.Appearance.Options.UseTextOptions = True
        Me.btClearDoTrans.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btClearDoTrans.Location = New System.Drawing.Point(10, 251)
        Me.btClearDoTrans.Name = "btClearDoTrans"
        Me.btClearDoTrans.Size = New System.Drawing.Size(105, 37)
        Me.btClearDoTrans.TabIndex = 7
        Me.btClearDoTrans.Text = "Clear Branch Transfer Buffer"
        '
        'btSyncDataDownload
        '
        Me.btSyncDataDownload.Appearance.Options.UseTextOptions = True
        Me.btSyncDataDownload.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btSyncDataDownload.Location = New System.Drawing.Point(10, 294)
        Me.btSyncDataDownload.Name = "btSyncDataDownload"
        Me.btSyncDataDownload.Size = New System.Drawing.Size(105, 37)
        Me.btSyncDataDownload.TabIndex = 8
        Me.btSyncDataDownload.Text = "Reset Sync Data Download"
        '
        'btSyncDataUpload
        '
        Me.btSyncDataUpload.Appearance.Options.UseTextOptions = True
        Me.btSyncDataUpload.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btSyncDataUpload.Location = New System.Drawing.Point(10, 337)
        Me.btSyncDataUpload.Name = "btSyncDataUpload"
        Me.btSyncDataUpload.Size = New System.Drawing.Size(105, 37)
        Me.btSyncDataUpload.TabIndex = 9
        Me.btSyncDataUpload.Text = "Reset Sync Data Upload"
        '
        'btClearOrderTable
        '
        Me.btClearOrderTable.Appearance.Options.UseTextOptions = True
        Me.btClearOrderTable.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btClearOrderTable.Location = New System.Drawing.Point(10, 380)
        Me.btClearOrderTable.Name = "btClearOrderTable"
        Me.btClearOrderTable.Size = New System.Drawing.Size(105, 23)
        Me.btClearOrderTable.TabIndex = 10
        Me.btClearOrderTable.Text = "Clear Order Table"
        '
        'btResetRevPayInvNo
        '
        Me.btResetRevPayInvNo.Appearance.Options.UseTextOptions = True
        Me.btResetRevPayInvNo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btResetRevPayInvNo.Location = New System.Drawing.Point(10, 409)
        Me.btResetRevPayInvNo.Name = "btResetRevPayInvNo"
        Me.btResetRevPayInvNo.Size = New System.Drawing.Size(105, 32)
        Me.btResetRevPayInvNo.TabIndex = 16
        Me.btResetRevPayInvNo.Text = "Reset Revenue Inv No"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.Options.UseTextOptions = True
        Me.SimpleButton1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.SimpleButton1.Location = New System.Drawing.Point(10, 447)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(105, 32)
        Me.SimpleButton1.TabIndex = 17
        Me.SimpleButton1.Text = "Remove New Line In Item Name"
        '
        'frmSQLQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 562)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.btResetRevPayInvNo)
        Me.Controls.Add(Me.btClearOrderTable)
        Me.Controls.Add(Me.btSyncDataUpload)
        Me.Controls.Add(Me.btSyncDataDownload)
        Me.Controls.Add(Me.btClearDoTrans)
        Me.Controls.Add(Me.btRecalCost)
        Me.Controls.Add(Me.btResetBchId)
        Me.Controls.Add(Me.btResetPymType)
        Me.Controls.Add(Me.btPatchMvg)
        Me.Controls.Add(Me.btExecFile)
        Me.Controls.Add(Me.btPatchCostPrice)
        Me.Controls.Add(Me.btDocPrefix)
        Me.Controls.Add(Me.btPatch1)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.gcView)
        Me.Controls.Add(Me.btFillData)
        Me.Controls.Add(Me.btExecString)
        Me.Name = "frmSQLQuery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSQLQuery"
        CType(Me.gcView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btExecString As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btFillData As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gcView As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents btPatch1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btDocPrefix As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btPatchCostPrice As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btExecFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btPatchMvg As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btResetPymType As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btResetBchId As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btRecalCost As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btClearDoTrans As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btSyncDataDownload As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btSyncDataUpload As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btClearOrderTable As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btResetRevPayInvNo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
End Class
