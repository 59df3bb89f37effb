<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgInvEdit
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
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgInvEdit))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgLV = New System.Windows.Forms.DataGridView()
        Me.lbCustName = New System.Windows.Forms.Label()
        Me.lbRemarks = New System.Windows.Forms.Label()
        Me.txtCustName = New System.Windows.Forms.TextBox()
        Me.txtORNo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRefNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dpDocDate = New System.Windows.Forms.DateTimePicker()
        Me.btDel = New System.Windows.Forms.Button()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.txtGSTAmt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRounding = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTotalAmt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Cancel_Button = New CButtonLib.CButton()
        Me.OK_Button = New CButtonLib.CButton()
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLV
        '
        Me.dgLV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV.BackgroundColor = System.Drawing.Color.White
        Me.dgLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV.Location = New System.Drawing.Point(15, 134)
        Me.dgLV.Margin = New System.Windows.Forms.Padding(4)
        Me.dgLV.Name = "dgLV"
        Me.dgLV.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgLV.Size = New System.Drawing.Size(868, 329)
        Me.dgLV.TabIndex = 10
        '
        'lbCustName
        '
        Me.lbCustName.AutoSize = True
        Me.lbCustName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCustName.ForeColor = System.Drawing.Color.White
        Me.lbCustName.Location = New System.Drawing.Point(19, 24)
        Me.lbCustName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbCustName.Name = "lbCustName"
        Me.lbCustName.Size = New System.Drawing.Size(78, 20)
        Me.lbCustName.TabIndex = 0
        Me.lbCustName.Text = "Customer"
        '
        'lbRemarks
        '
        Me.lbRemarks.AutoSize = True
        Me.lbRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRemarks.ForeColor = System.Drawing.Color.White
        Me.lbRemarks.Location = New System.Drawing.Point(24, 56)
        Me.lbRemarks.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbRemarks.Name = "lbRemarks"
        Me.lbRemarks.Size = New System.Drawing.Size(59, 20)
        Me.lbRemarks.TabIndex = 2
        Me.lbRemarks.Text = "Ref No"
        '
        'txtCustName
        '
        Me.txtCustName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustName.Location = New System.Drawing.Point(109, 21)
        Me.txtCustName.Name = "txtCustName"
        Me.txtCustName.ReadOnly = True
        Me.txtCustName.Size = New System.Drawing.Size(299, 24)
        Me.txtCustName.TabIndex = 1
        '
        'txtORNo
        '
        Me.txtORNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtORNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtORNo.Location = New System.Drawing.Point(736, 22)
        Me.txtORNo.Name = "txtORNo"
        Me.txtORNo.Size = New System.Drawing.Size(142, 24)
        Me.txtORNo.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(657, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Doc No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRefNo
        '
        Me.txtRefNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRefNo.Location = New System.Drawing.Point(109, 54)
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(299, 24)
        Me.txtRefNo.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(658, 59)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 18)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Doc Date"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dpDocDate
        '
        Me.dpDocDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dpDocDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpDocDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpDocDate.Location = New System.Drawing.Point(736, 54)
        Me.dpDocDate.Name = "dpDocDate"
        Me.dpDocDate.Size = New System.Drawing.Size(142, 24)
        Me.dpDocDate.TabIndex = 7
        '
        'btDel
        '
        Me.btDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDel.BackColor = System.Drawing.Color.White
        Me.btDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btDel.Location = New System.Drawing.Point(794, 100)
        Me.btDel.Margin = New System.Windows.Forms.Padding(4)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(89, 26)
        Me.btDel.TabIndex = 9
        Me.btDel.Text = "Delete"
        Me.btDel.UseVisualStyleBackColor = False
        '
        'btAdd
        '
        Me.btAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btAdd.BackColor = System.Drawing.Color.White
        Me.btAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btAdd.Location = New System.Drawing.Point(697, 100)
        Me.btAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(89, 26)
        Me.btAdd.TabIndex = 8
        Me.btAdd.Text = "Add"
        Me.btAdd.UseVisualStyleBackColor = False
        '
        'txtGSTAmt
        '
        Me.txtGSTAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGSTAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGSTAmt.Location = New System.Drawing.Point(741, 470)
        Me.txtGSTAmt.Name = "txtGSTAmt"
        Me.txtGSTAmt.Size = New System.Drawing.Size(142, 24)
        Me.txtGSTAmt.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(687, 473)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 18)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "GST :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRounding
        '
        Me.txtRounding.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRounding.Location = New System.Drawing.Point(741, 500)
        Me.txtRounding.Name = "txtRounding"
        Me.txtRounding.Size = New System.Drawing.Size(142, 24)
        Me.txtRounding.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(655, 503)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 18)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Rounding :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmt.Location = New System.Drawing.Point(741, 530)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.Size = New System.Drawing.Size(142, 24)
        Me.txtTotalAmt.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(630, 533)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 18)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Total Amount :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.BackColor = System.Drawing.Color.Transparent
        Me.Cancel_Button.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Cancel_Button.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.Cancel_Button.ColorFillBlend = cBlendItems1
        Me.Cancel_Button.Corners.All = CType(10, Short)
        Me.Cancel_Button.Corners.LowerLeft = CType(10, Short)
        Me.Cancel_Button.Corners.LowerRight = CType(10, Short)
        Me.Cancel_Button.Corners.UpperLeft = CType(10, Short)
        Me.Cancel_Button.Corners.UpperRight = CType(10, Short)
        Me.Cancel_Button.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.Cancel_Button.FocalPoints.CenterPtX = 0.2!
        Me.Cancel_Button.FocalPoints.CenterPtY = 0.4!
        Me.Cancel_Button.FocalPoints.FocusPtX = 0.0!
        Me.Cancel_Button.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Cancel_Button.FocusPtTracker = DesignerRectTracker2
        Me.Cancel_Button.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Cancel_Button.ImageIndex = 0
        Me.Cancel_Button.ImageSize = New System.Drawing.Size(56, 56)
        Me.Cancel_Button.Location = New System.Drawing.Point(735, 571)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.Cancel_Button.SideImage = My.Resources.Resources.delete_40
        Me.Cancel_Button.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Cancel_Button.SideImageSize = New System.Drawing.Size(56, 56)
        Me.Cancel_Button.Size = New System.Drawing.Size(148, 59)
        Me.Cancel_Button.TabIndex = 18
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.Cancel_Button.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.Cancel_Button.TextShadow = System.Drawing.Color.Black
        Me.Cancel_Button.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.BackColor = System.Drawing.Color.Transparent
        Me.OK_Button.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.OK_Button.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0.0!, 1.0!}
        Me.OK_Button.ColorFillBlend = cBlendItems2
        Me.OK_Button.Corners.All = CType(10, Short)
        Me.OK_Button.Corners.LowerLeft = CType(10, Short)
        Me.OK_Button.Corners.LowerRight = CType(10, Short)
        Me.OK_Button.Corners.UpperLeft = CType(10, Short)
        Me.OK_Button.Corners.UpperRight = CType(10, Short)
        Me.OK_Button.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.OK_Button.FocalPoints.CenterPtX = 0.2!
        Me.OK_Button.FocalPoints.CenterPtY = 0.4!
        Me.OK_Button.FocalPoints.FocusPtX = 0.0!
        Me.OK_Button.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.OK_Button.FocusPtTracker = DesignerRectTracker4
        Me.OK_Button.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.OK_Button.ImageIndex = 0
        Me.OK_Button.ImageSize = New System.Drawing.Size(56, 56)
        Me.OK_Button.Location = New System.Drawing.Point(579, 571)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.OK_Button.SideImage = My.Resources.Resources.Ok_56
        Me.OK_Button.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.OK_Button.SideImageSize = New System.Drawing.Size(56, 56)
        Me.OK_Button.Size = New System.Drawing.Size(148, 59)
        Me.OK_Button.TabIndex = 17
        Me.OK_Button.Text = "OK"
        Me.OK_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.OK_Button.TextMargin = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.OK_Button.TextShadow = System.Drawing.Color.Black
        Me.OK_Button.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgInvEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(900, 650)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txtTotalAmt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtRounding)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtGSTAmt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.dpDocDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtRefNo)
        Me.Controls.Add(Me.txtORNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCustName)
        Me.Controls.Add(Me.lbRemarks)
        Me.Controls.Add(Me.lbCustName)
        Me.Controls.Add(Me.dgLV)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgInvEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Knock Off"
        CType(Me.dgLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents lbCustName As System.Windows.Forms.Label
    Friend WithEvents lbRemarks As System.Windows.Forms.Label
    Friend WithEvents txtCustName As System.Windows.Forms.TextBox
    Friend WithEvents txtORNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dpDocDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents txtGSTAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRounding As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As CButtonLib.CButton
    Friend WithEvents OK_Button As CButtonLib.CButton
End Class
