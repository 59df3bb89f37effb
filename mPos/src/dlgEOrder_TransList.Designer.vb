<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEOrder_TransList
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
        Dim CButtonItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CButtonItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CButtonItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CButtonItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CButtonItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim CButtonItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEOrder_TransList))
        Dim CButtonItems7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CButtonItems8 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgLVHdr = New System.Windows.Forms.DataGridView()
        Me.lbTotal = New System.Windows.Forms.Label()
        Me.dgLVDtl = New System.Windows.Forms.DataGridView()
        Me.btExit = New CButtonLib.CButton()
        Me.btSendToOrder = New CButtonLib.CButton()
        Me.txtHdrTotal = New System.Windows.Forms.Label()
        Me.btRead = New CButtonLib.CButton()
        Me.btRefund = New CButtonLib.CButton()
        Me.btDelete = New CButtonLib.CButton()
        Me.btRedeem = New CButtonLib.CButton()
        Me.scHdrDtl = New System.Windows.Forms.SplitContainer()
        Me.scHdrInfo = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtReadDate = New System.Windows.Forms.TextBox()
        Me.txtTableNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPaidAmt = New System.Windows.Forms.TextBox()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.txtRoundAmt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtOdrDate = New System.Windows.Forms.TextBox()
        Me.txtOdrRef = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtTelNo = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtSchdDate = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtSchdType = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtPax = New System.Windows.Forms.TextBox()
        Me.lbAddress = New System.Windows.Forms.Label()
        Me.txtDvAddr = New System.Windows.Forms.TextBox()
        Me.tmRefresh = New System.Windows.Forms.Timer()
        Me.cbSchType = New System.Windows.Forms.ComboBox()
        Me.btRefresh = New CButtonLib.CButton()
        Me.btPrintOrderList = New CButtonLib.CButton()
        Me.cbSchedule = New System.Windows.Forms.ComboBox()
        CType(Me.dgLVHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scHdrDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scHdrDtl.Panel1.SuspendLayout()
        Me.scHdrDtl.Panel2.SuspendLayout()
        Me.scHdrDtl.SuspendLayout()
        CType(Me.scHdrInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scHdrInfo.Panel1.SuspendLayout()
        Me.scHdrInfo.Panel2.SuspendLayout()
        Me.scHdrInfo.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgLVHdr
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLVHdr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgLVHdr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVHdr.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgLVHdr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLVHdr.Location = New System.Drawing.Point(0, 0)
        Me.dgLVHdr.Name = "dgLVHdr"
        Me.dgLVHdr.Size = New System.Drawing.Size(493, 291)
        Me.dgLVHdr.TabIndex = 0
        '
        'lbTotal
        '
        Me.lbTotal.AutoSize = True
        Me.lbTotal.BackColor = System.Drawing.Color.Transparent
        Me.lbTotal.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotal.ForeColor = System.Drawing.Color.Linen
        Me.lbTotal.Location = New System.Drawing.Point(5, 3)
        Me.lbTotal.Name = "lbTotal"
        Me.lbTotal.Size = New System.Drawing.Size(57, 23)
        Me.lbTotal.TabIndex = 0
        Me.lbTotal.Text = "Total:"
        '
        'dgLVDtl
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLVDtl.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgLVDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVDtl.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgLVDtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLVDtl.Location = New System.Drawing.Point(0, 0)
        Me.dgLVDtl.Name = "dgLVDtl"
        Me.dgLVDtl.Size = New System.Drawing.Size(1012, 246)
        Me.dgLVDtl.TabIndex = 0
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker1
        CButtonItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Maroon, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems1.iPoint = New Single() {0.0!, 0.3969849!, 1.0!}
        Me.btExit.ColorFillBlend = CButtonItems1
        Me.btExit.Corners.All = CType(10, Short)
        Me.btExit.Corners.LowerLeft = CType(10, Short)
        Me.btExit.Corners.LowerRight = CType(10, Short)
        Me.btExit.Corners.UpperLeft = CType(10, Short)
        Me.btExit.Corners.UpperRight = CType(10, Short)
        Me.btExit.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btExit.FocalPoints.CenterPtX = 0.2!
        Me.btExit.FocalPoints.CenterPtY = 0.4!
        Me.btExit.FocalPoints.FocusPtX = 0.0!
        Me.btExit.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker2
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Location = New System.Drawing.Point(1027, 542)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btExit.SideImage = CType(resources.GetObject("btExit.SideImage"), System.Drawing.Image)
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Size = New System.Drawing.Size(150, 72)
        Me.btExit.TabIndex = 8
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btSendToOrder
        '
        Me.btSendToOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSendToOrder.BackColor = System.Drawing.Color.Transparent
        Me.btSendToOrder.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSendToOrder.CenterPtTracker = DesignerRectTracker3
        CButtonItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems2.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btSendToOrder.ColorFillBlend = CButtonItems2
        Me.btSendToOrder.Corners.LowerLeft = CType(10, Short)
        Me.btSendToOrder.Corners.LowerRight = CType(10, Short)
        Me.btSendToOrder.Corners.UpperLeft = CType(50, Short)
        Me.btSendToOrder.Corners.UpperRight = CType(10, Short)
        Me.btSendToOrder.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btSendToOrder.FocalPoints.CenterPtX = 0.4!
        Me.btSendToOrder.FocalPoints.CenterPtY = 0.4!
        Me.btSendToOrder.FocalPoints.FocusPtX = 0.0!
        Me.btSendToOrder.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSendToOrder.FocusPtTracker = DesignerRectTracker4
        Me.btSendToOrder.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSendToOrder.ForeColor = System.Drawing.Color.Black
        Me.btSendToOrder.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSendToOrder.ImageIndex = 0
        Me.btSendToOrder.ImageSize = New System.Drawing.Size(56, 56)
        Me.btSendToOrder.Location = New System.Drawing.Point(1027, 13)
        Me.btSendToOrder.Margin = New System.Windows.Forms.Padding(0)
        Me.btSendToOrder.Name = "btSendToOrder"
        Me.btSendToOrder.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btSendToOrder.SideImage = CType(resources.GetObject("btSendToOrder.SideImage"), System.Drawing.Image)
        Me.btSendToOrder.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSendToOrder.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btSendToOrder.Size = New System.Drawing.Size(150, 72)
        Me.btSendToOrder.TabIndex = 3
        Me.btSendToOrder.Text = "Send To Order"
        Me.btSendToOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btSendToOrder.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btSendToOrder.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btSendToOrder.TextShadow = System.Drawing.Color.White
        Me.btSendToOrder.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btSendToOrder.UseMnemonic = False
        '
        'txtHdrTotal
        '
        Me.txtHdrTotal.AutoSize = True
        Me.txtHdrTotal.BackColor = System.Drawing.Color.Transparent
        Me.txtHdrTotal.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHdrTotal.ForeColor = System.Drawing.Color.Linen
        Me.txtHdrTotal.Location = New System.Drawing.Point(13, 31)
        Me.txtHdrTotal.Name = "txtHdrTotal"
        Me.txtHdrTotal.Size = New System.Drawing.Size(85, 41)
        Me.txtHdrTotal.TabIndex = 1
        Me.txtHdrTotal.Text = "0.00"
        '
        'btRead
        '
        Me.btRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRead.BackColor = System.Drawing.Color.Transparent
        Me.btRead.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRead.CenterPtTracker = DesignerRectTracker5
        CButtonItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems3.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btRead.ColorFillBlend = CButtonItems3
        Me.btRead.Corners.LowerLeft = CType(10, Short)
        Me.btRead.Corners.LowerRight = CType(10, Short)
        Me.btRead.Corners.UpperLeft = CType(50, Short)
        Me.btRead.Corners.UpperRight = CType(10, Short)
        Me.btRead.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btRead.FocalPoints.CenterPtX = 0.4!
        Me.btRead.FocalPoints.CenterPtY = 0.4!
        Me.btRead.FocalPoints.FocusPtX = 0.0!
        Me.btRead.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRead.FocusPtTracker = DesignerRectTracker6
        Me.btRead.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRead.ForeColor = System.Drawing.Color.Black
        Me.btRead.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRead.ImageIndex = 0
        Me.btRead.ImageSize = New System.Drawing.Size(56, 56)
        Me.btRead.Location = New System.Drawing.Point(1027, 85)
        Me.btRead.Margin = New System.Windows.Forms.Padding(0)
        Me.btRead.Name = "btRead"
        Me.btRead.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btRead.SideImage = CType(resources.GetObject("btRead.SideImage"), System.Drawing.Image)
        Me.btRead.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRead.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRead.Size = New System.Drawing.Size(150, 72)
        Me.btRead.TabIndex = 4
        Me.btRead.Text = "Mark as Read"
        Me.btRead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btRead.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRead.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btRead.TextShadow = System.Drawing.Color.White
        Me.btRead.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btRead.UseMnemonic = False
        '
        'btRefund
        '
        Me.btRefund.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRefund.BackColor = System.Drawing.Color.Transparent
        Me.btRefund.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefund.CenterPtTracker = DesignerRectTracker7
        CButtonItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems4.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btRefund.ColorFillBlend = CButtonItems4
        Me.btRefund.Corners.LowerLeft = CType(10, Short)
        Me.btRefund.Corners.LowerRight = CType(10, Short)
        Me.btRefund.Corners.UpperLeft = CType(50, Short)
        Me.btRefund.Corners.UpperRight = CType(10, Short)
        Me.btRefund.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btRefund.FocalPoints.CenterPtX = 0.4!
        Me.btRefund.FocalPoints.CenterPtY = 0.4!
        Me.btRefund.FocalPoints.FocusPtX = 0.0!
        Me.btRefund.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefund.FocusPtTracker = DesignerRectTracker8
        Me.btRefund.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefund.ForeColor = System.Drawing.Color.Black
        Me.btRefund.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefund.ImageIndex = 0
        Me.btRefund.ImageSize = New System.Drawing.Size(56, 56)
        Me.btRefund.Location = New System.Drawing.Point(1027, 386)
        Me.btRefund.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefund.Name = "btRefund"
        Me.btRefund.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btRefund.SideImage = CType(resources.GetObject("btRefund.SideImage"), System.Drawing.Image)
        Me.btRefund.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefund.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRefund.Size = New System.Drawing.Size(150, 72)
        Me.btRefund.TabIndex = 6
        Me.btRefund.Text = "Refund"
        Me.btRefund.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btRefund.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefund.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btRefund.TextShadow = System.Drawing.Color.White
        Me.btRefund.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btRefund.UseMnemonic = False
        '
        'btDelete
        '
        Me.btDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDelete.BackColor = System.Drawing.Color.Transparent
        Me.btDelete.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelete.CenterPtTracker = DesignerRectTracker9
        CButtonItems5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems5.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btDelete.ColorFillBlend = CButtonItems5
        Me.btDelete.Corners.LowerLeft = CType(10, Short)
        Me.btDelete.Corners.LowerRight = CType(10, Short)
        Me.btDelete.Corners.UpperLeft = CType(50, Short)
        Me.btDelete.Corners.UpperRight = CType(10, Short)
        Me.btDelete.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btDelete.FocalPoints.CenterPtX = 0.4!
        Me.btDelete.FocalPoints.CenterPtY = 0.4!
        Me.btDelete.FocalPoints.FocusPtX = 0.0!
        Me.btDelete.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDelete.FocusPtTracker = DesignerRectTracker10
        Me.btDelete.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDelete.ForeColor = System.Drawing.Color.Black
        Me.btDelete.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelete.ImageIndex = 0
        Me.btDelete.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDelete.Location = New System.Drawing.Point(1027, 458)
        Me.btDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btDelete.SideImage = CType(resources.GetObject("btDelete.SideImage"), System.Drawing.Image)
        Me.btDelete.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDelete.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btDelete.Size = New System.Drawing.Size(150, 72)
        Me.btDelete.TabIndex = 7
        Me.btDelete.Text = "Delete"
        Me.btDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDelete.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btDelete.TextShadow = System.Drawing.Color.White
        Me.btDelete.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btDelete.UseMnemonic = False
        '
        'btRedeem
        '
        Me.btRedeem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRedeem.BackColor = System.Drawing.Color.Transparent
        Me.btRedeem.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRedeem.CenterPtTracker = DesignerRectTracker11
        CButtonItems6.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems6.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btRedeem.ColorFillBlend = CButtonItems6
        Me.btRedeem.Corners.LowerLeft = CType(10, Short)
        Me.btRedeem.Corners.LowerRight = CType(10, Short)
        Me.btRedeem.Corners.UpperLeft = CType(50, Short)
        Me.btRedeem.Corners.UpperRight = CType(10, Short)
        Me.btRedeem.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btRedeem.FocalPoints.CenterPtX = 0.4!
        Me.btRedeem.FocalPoints.CenterPtY = 0.4!
        Me.btRedeem.FocalPoints.FocusPtX = 0.0!
        Me.btRedeem.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRedeem.FocusPtTracker = DesignerRectTracker12
        Me.btRedeem.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRedeem.ForeColor = System.Drawing.Color.Black
        Me.btRedeem.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRedeem.ImageIndex = 0
        Me.btRedeem.ImageSize = New System.Drawing.Size(56, 56)
        Me.btRedeem.Location = New System.Drawing.Point(1027, 157)
        Me.btRedeem.Margin = New System.Windows.Forms.Padding(0)
        Me.btRedeem.Name = "btRedeem"
        Me.btRedeem.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btRedeem.SideImage = CType(resources.GetObject("btRedeem.SideImage"), System.Drawing.Image)
        Me.btRedeem.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRedeem.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRedeem.Size = New System.Drawing.Size(150, 72)
        Me.btRedeem.TabIndex = 5
        Me.btRedeem.Text = "Redeem"
        Me.btRedeem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btRedeem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRedeem.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btRedeem.TextShadow = System.Drawing.Color.White
        Me.btRedeem.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btRedeem.UseMnemonic = False
        '
        'scHdrDtl
        '
        Me.scHdrDtl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.scHdrDtl.Location = New System.Drawing.Point(12, 75)
        Me.scHdrDtl.Name = "scHdrDtl"
        Me.scHdrDtl.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scHdrDtl.Panel1
        '
        Me.scHdrDtl.Panel1.Controls.Add(Me.scHdrInfo)
        '
        'scHdrDtl.Panel2
        '
        Me.scHdrDtl.Panel2.Controls.Add(Me.dgLVDtl)
        Me.scHdrDtl.Size = New System.Drawing.Size(1012, 541)
        Me.scHdrDtl.SplitterDistance = 291
        Me.scHdrDtl.TabIndex = 38
        '
        'scHdrInfo
        '
        Me.scHdrInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scHdrInfo.Location = New System.Drawing.Point(0, 0)
        Me.scHdrInfo.Name = "scHdrInfo"
        '
        'scHdrInfo.Panel1
        '
        Me.scHdrInfo.Panel1.Controls.Add(Me.dgLVHdr)
        '
        'scHdrInfo.Panel2
        '
        Me.scHdrInfo.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.scHdrInfo.Size = New System.Drawing.Size(1012, 291)
        Me.scHdrInfo.SplitterDistance = 493
        Me.scHdrInfo.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.FloralWhite
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 89.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtReadDate, 4, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTableNo, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPaidAmt, 4, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtMemo, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtRoundAmt, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtOdrDate, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtOdrRef, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTelNo, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtEmail, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSchdDate, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtName, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSchdType, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPax, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lbAddress, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDvAddr, 2, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 11
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(515, 291)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'txtReadDate
        '
        Me.txtReadDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtReadDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReadDate.Location = New System.Drawing.Point(338, 258)
        Me.txtReadDate.Name = "txtReadDate"
        Me.txtReadDate.ReadOnly = True
        Me.txtReadDate.Size = New System.Drawing.Size(153, 13)
        Me.txtReadDate.TabIndex = 23
        '
        'txtTableNo
        '
        Me.txtTableNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTableNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTableNo.Location = New System.Drawing.Point(112, 258)
        Me.txtTableNo.Name = "txtTableNo"
        Me.txtTableNo.ReadOnly = True
        Me.txtTableNo.Size = New System.Drawing.Size(153, 13)
        Me.txtTableNo.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(271, 255)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 20)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Read Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(23, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Create Date"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Location = New System.Drawing.Point(23, 255)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 20)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Table No"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(271, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Order Ref"
        '
        'txtPaidAmt
        '
        Me.txtPaidAmt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPaidAmt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPaidAmt.Location = New System.Drawing.Point(338, 238)
        Me.txtPaidAmt.Name = "txtPaidAmt"
        Me.txtPaidAmt.ReadOnly = True
        Me.txtPaidAmt.Size = New System.Drawing.Size(153, 13)
        Me.txtPaidAmt.TabIndex = 21
        Me.txtPaidAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMemo
        '
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtMemo, 3)
        Me.txtMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMemo.Location = New System.Drawing.Point(112, 178)
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.ReadOnly = True
        Me.txtMemo.Size = New System.Drawing.Size(379, 54)
        Me.txtMemo.TabIndex = 9
        '
        'txtRoundAmt
        '
        Me.txtRoundAmt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRoundAmt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRoundAmt.Location = New System.Drawing.Point(112, 238)
        Me.txtRoundAmt.Name = "txtRoundAmt"
        Me.txtRoundAmt.ReadOnly = True
        Me.txtRoundAmt.Size = New System.Drawing.Size(153, 13)
        Me.txtRoundAmt.TabIndex = 17
        Me.txtRoundAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Location = New System.Drawing.Point(271, 235)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 20)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Paid Amt"
        '
        'txtOdrDate
        '
        Me.txtOdrDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOdrDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOdrDate.Location = New System.Drawing.Point(112, 18)
        Me.txtOdrDate.Name = "txtOdrDate"
        Me.txtOdrDate.ReadOnly = True
        Me.txtOdrDate.Size = New System.Drawing.Size(153, 13)
        Me.txtOdrDate.TabIndex = 1
        '
        'txtOdrRef
        '
        Me.txtOdrRef.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOdrRef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOdrRef.Location = New System.Drawing.Point(338, 18)
        Me.txtOdrRef.Name = "txtOdrRef"
        Me.txtOdrRef.ReadOnly = True
        Me.txtOdrRef.Size = New System.Drawing.Size(153, 13)
        Me.txtOdrRef.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(23, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Schedule Date"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(23, 235)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 20)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Round Amt"
        '
        'txtTelNo
        '
        Me.txtTelNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTelNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTelNo.Location = New System.Drawing.Point(338, 78)
        Me.txtTelNo.Name = "txtTelNo"
        Me.txtTelNo.ReadOnly = True
        Me.txtTelNo.Size = New System.Drawing.Size(153, 13)
        Me.txtTelNo.TabIndex = 15
        '
        'txtEmail
        '
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEmail.Location = New System.Drawing.Point(112, 78)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.ReadOnly = True
        Me.txtEmail.Size = New System.Drawing.Size(153, 13)
        Me.txtEmail.TabIndex = 7
        '
        'txtSchdDate
        '
        Me.txtSchdDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSchdDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSchdDate.Location = New System.Drawing.Point(112, 38)
        Me.txtSchdDate.Name = "txtSchdDate"
        Me.txtSchdDate.ReadOnly = True
        Me.txtSchdDate.Size = New System.Drawing.Size(153, 13)
        Me.txtSchdDate.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(23, 175)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 60)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Memo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(271, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 20)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Type"
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtName, 3)
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName.Location = New System.Drawing.Point(112, 58)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(379, 13)
        Me.txtName.TabIndex = 5
        '
        'txtSchdType
        '
        Me.txtSchdType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSchdType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSchdType.Location = New System.Drawing.Point(338, 38)
        Me.txtSchdType.Name = "txtSchdType"
        Me.txtSchdType.ReadOnly = True
        Me.txtSchdType.Size = New System.Drawing.Size(153, 13)
        Me.txtSchdType.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(271, 75)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 20)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Tel No"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(23, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 20)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Name"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(23, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 20)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Email"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Location = New System.Drawing.Point(23, 95)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(83, 20)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Pax"
        '
        'txtPax
        '
        Me.txtPax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPax.Location = New System.Drawing.Point(112, 98)
        Me.txtPax.Name = "txtPax"
        Me.txtPax.ReadOnly = True
        Me.txtPax.Size = New System.Drawing.Size(153, 13)
        Me.txtPax.TabIndex = 25
        '
        'lbAddress
        '
        Me.lbAddress.AutoSize = True
        Me.lbAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbAddress.Location = New System.Drawing.Point(23, 115)
        Me.lbAddress.Name = "lbAddress"
        Me.lbAddress.Size = New System.Drawing.Size(83, 60)
        Me.lbAddress.TabIndex = 26
        Me.lbAddress.Text = "Delivery Address"
        '
        'txtDvAddr
        '
        Me.txtDvAddr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtDvAddr, 3)
        Me.txtDvAddr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDvAddr.Location = New System.Drawing.Point(112, 118)
        Me.txtDvAddr.Multiline = True
        Me.txtDvAddr.Name = "txtDvAddr"
        Me.txtDvAddr.ReadOnly = True
        Me.txtDvAddr.Size = New System.Drawing.Size(379, 54)
        Me.txtDvAddr.TabIndex = 27
        '
        'cbSchType
        '
        Me.cbSchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSchType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbSchType.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSchType.Location = New System.Drawing.Point(349, 19)
        Me.cbSchType.Name = "cbSchType"
        Me.cbSchType.Size = New System.Drawing.Size(276, 39)
        Me.cbSchType.TabIndex = 2
        '
        'btRefresh
        '
        Me.btRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh.CenterPtTracker = DesignerRectTracker13
        CButtonItems7.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems7.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btRefresh.ColorFillBlend = CButtonItems7
        Me.btRefresh.Corners.LowerLeft = CType(10, Short)
        Me.btRefresh.Corners.LowerRight = CType(10, Short)
        Me.btRefresh.Corners.UpperLeft = CType(50, Short)
        Me.btRefresh.Corners.UpperRight = CType(10, Short)
        Me.btRefresh.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btRefresh.FocalPoints.CenterPtX = 0.4!
        Me.btRefresh.FocalPoints.CenterPtY = 0.4!
        Me.btRefresh.FocalPoints.FocusPtX = 0.0!
        Me.btRefresh.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh.FocusPtTracker = DesignerRectTracker14
        Me.btRefresh.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh.ForeColor = System.Drawing.Color.Black
        Me.btRefresh.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh.ImageIndex = 0
        Me.btRefresh.ImageSize = New System.Drawing.Size(56, 56)
        Me.btRefresh.Location = New System.Drawing.Point(645, -2)
        Me.btRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh.Name = "btRefresh"
        Me.btRefresh.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btRefresh.SideImage = My.Resources.Resources.Search_36
        Me.btRefresh.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btRefresh.Size = New System.Drawing.Size(129, 72)
        Me.btRefresh.TabIndex = 39
        Me.btRefresh.Text = "Refresh"
        Me.btRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btRefresh.TextShadow = System.Drawing.Color.White
        Me.btRefresh.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btRefresh.UseMnemonic = False
        '
        'btPrintOrderList
        '
        Me.btPrintOrderList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrintOrderList.BackColor = System.Drawing.Color.Transparent
        Me.btPrintOrderList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintOrderList.CenterPtTracker = DesignerRectTracker15
        CButtonItems8.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CButtonItems8.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btPrintOrderList.ColorFillBlend = CButtonItems8
        Me.btPrintOrderList.Corners.LowerLeft = CType(10, Short)
        Me.btPrintOrderList.Corners.LowerRight = CType(10, Short)
        Me.btPrintOrderList.Corners.UpperLeft = CType(50, Short)
        Me.btPrintOrderList.Corners.UpperRight = CType(10, Short)
        Me.btPrintOrderList.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btPrintOrderList.FocalPoints.CenterPtX = 0.4!
        Me.btPrintOrderList.FocalPoints.CenterPtY = 0.4!
        Me.btPrintOrderList.FocalPoints.FocusPtX = 0.0!
        Me.btPrintOrderList.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintOrderList.FocusPtTracker = DesignerRectTracker16
        Me.btPrintOrderList.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPrintOrderList.ForeColor = System.Drawing.Color.Black
        Me.btPrintOrderList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintOrderList.ImageIndex = 0
        Me.btPrintOrderList.ImageSize = New System.Drawing.Size(56, 56)
        Me.btPrintOrderList.Location = New System.Drawing.Point(1027, 274)
        Me.btPrintOrderList.Margin = New System.Windows.Forms.Padding(0)
        Me.btPrintOrderList.Name = "btPrintOrderList"
        Me.btPrintOrderList.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btPrintOrderList.SideImage = CType(resources.GetObject("btPrintOrderList.SideImage"), System.Drawing.Image)
        Me.btPrintOrderList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintOrderList.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btPrintOrderList.Size = New System.Drawing.Size(150, 72)
        Me.btPrintOrderList.TabIndex = 40
        Me.btPrintOrderList.Text = "Print Order"
        Me.btPrintOrderList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btPrintOrderList.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPrintOrderList.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btPrintOrderList.TextShadow = System.Drawing.Color.White
        Me.btPrintOrderList.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btPrintOrderList.UseMnemonic = False
        '
        'cbSchedule
        '
        Me.cbSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSchedule.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbSchedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSchedule.Location = New System.Drawing.Point(172, 19)
        Me.cbSchedule.Name = "cbSchedule"
        Me.cbSchedule.Size = New System.Drawing.Size(161, 39)
        Me.cbSchedule.TabIndex = 41
        '
        'dlgEOrder_TransList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1184, 628)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbSchedule)
        Me.Controls.Add(Me.btPrintOrderList)
        Me.Controls.Add(Me.btRefresh)
        Me.Controls.Add(Me.cbSchType)
        Me.Controls.Add(Me.scHdrDtl)
        Me.Controls.Add(Me.btRedeem)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btRefund)
        Me.Controls.Add(Me.btRead)
        Me.Controls.Add(Me.btSendToOrder)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.lbTotal)
        Me.Controls.Add(Me.txtHdrTotal)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEOrder_TransList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgLVHdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scHdrDtl.Panel1.ResumeLayout(False)
        Me.scHdrDtl.Panel2.ResumeLayout(False)
        CType(Me.scHdrDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scHdrDtl.ResumeLayout(False)
        Me.scHdrInfo.Panel1.ResumeLayout(False)
        Me.scHdrInfo.Panel2.ResumeLayout(False)
        CType(Me.scHdrInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scHdrInfo.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgLVHdr As System.Windows.Forms.DataGridView
    Friend WithEvents lbTotal As System.Windows.Forms.Label
    Friend WithEvents dgLVDtl As System.Windows.Forms.DataGridView
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btSendToOrder As CButtonLib.CButton
    Friend WithEvents txtHdrTotal As System.Windows.Forms.Label
    Friend WithEvents btRead As CButtonLib.CButton
    Friend WithEvents btRefund As CButtonLib.CButton
    Friend WithEvents btDelete As CButtonLib.CButton
    Friend WithEvents btRedeem As CButtonLib.CButton
    Friend WithEvents scHdrDtl As System.Windows.Forms.SplitContainer
    Friend WithEvents scHdrInfo As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtOdrDate As System.Windows.Forms.TextBox
    Friend WithEvents txtOdrRef As System.Windows.Forms.TextBox
    Friend WithEvents txtTableNo As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents txtPaidAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtRoundAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtTelNo As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtSchdType As System.Windows.Forms.TextBox
    Friend WithEvents txtSchdDate As System.Windows.Forms.TextBox
    Friend WithEvents txtReadDate As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tmRefresh As System.Windows.Forms.Timer
    Friend WithEvents cbSchType As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPax As System.Windows.Forms.TextBox
    Friend WithEvents btRefresh As CButtonLib.CButton
    Friend WithEvents lbAddress As System.Windows.Forms.Label
    Friend WithEvents txtDvAddr As System.Windows.Forms.TextBox
    Friend WithEvents btPrintOrderList As CButtonLib.CButton
    Friend WithEvents cbSchedule As System.Windows.Forms.ComboBox
End Class
