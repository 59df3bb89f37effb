<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRptOrderList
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
        Me.components = New System.ComponentModel.Container
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems10 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems11 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems12 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DesignerRectTracker17 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker18 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DesignerRectTracker19 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker20 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim DesignerRectTracker21 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim CBlendItems8 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker22 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRptOrderList))
        Me.btExit = New CButtonLib.CButton
        Me.dgLVItmDtl = New System.Windows.Forms.DataGridView
        Me.dgLVItmHdr = New System.Windows.Forms.DataGridView
        Me.btDtlDn = New CButtonLib.CButton
        Me.btDtlUp = New CButtonLib.CButton
        Me.btHdrDn = New CButtonLib.CButton
        Me.btHdrUp = New CButtonLib.CButton
        Me.txtHdrTotal = New System.Windows.Forms.Label
        Me.lbTotal = New System.Windows.Forms.Label
        Me.btPrintKtn = New CButtonLib.CButton
        Me.btViewTbl = New CButtonLib.CButton
        Me.btViewItem = New CButtonLib.CButton
        Me.dgLVTblHdr = New System.Windows.Forms.DataGridView
        Me.dgLVTblDtl = New System.Windows.Forms.DataGridView
        Me.btViewPrinter = New CButtonLib.CButton
        Me.dgLVPntHdr = New System.Windows.Forms.DataGridView
        Me.dgLVPntDtl = New System.Windows.Forms.DataGridView
        Me.btPrintOrderList = New CButtonLib.CButton
        Me.btPrintKtnList = New CButtonLib.CButton
        CType(Me.dgLVItmDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVItmHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVTblHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVTblDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVPntHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVPntDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Maroon, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems1.iPoint = New Single() {0.0!, 0.3969849!, 1.0!}
        Me.btExit.ColorFillBlend = CBlendItems1
        Me.btExit.Corners.All = CType(10, Short)
        Me.btExit.Corners.LowerLeft = CType(10, Short)
        Me.btExit.Corners.LowerRight = CType(10, Short)
        Me.btExit.Corners.UpperLeft = CType(10, Short)
        Me.btExit.Corners.UpperRight = CType(10, Short)
        Me.btExit.FillType = CButtonLib.CButton.eFillType.GradientVertical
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
        Me.btExit.Location = New System.Drawing.Point(893, 516)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btExit.SideImage = My.Resources.Resources.exit_56
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Size = New System.Drawing.Size(122, 72)
        Me.btExit.TabIndex = 16
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dgLVItmDtl
        '
        Me.dgLVItmDtl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVItmDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVItmDtl.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgLVItmDtl.Location = New System.Drawing.Point(390, 9)
        Me.dgLVItmDtl.Name = "dgLVItmDtl"
        Me.dgLVItmDtl.Size = New System.Drawing.Size(488, 539)
        Me.dgLVItmDtl.TabIndex = 4
        '
        'dgLVItmHdr
        '
        Me.dgLVItmHdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgLVItmHdr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVItmHdr.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgLVItmHdr.Location = New System.Drawing.Point(6, 50)
        Me.dgLVItmHdr.Name = "dgLVItmHdr"
        Me.dgLVItmHdr.Size = New System.Drawing.Size(381, 498)
        Me.dgLVItmHdr.TabIndex = 3
        '
        'btDtlDn
        '
        Me.btDtlDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDtlDn.BackColor = System.Drawing.Color.Transparent
        Me.btDtlDn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlDn.CenterPtTracker = DesignerRectTracker3
        CBlendItems10.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems10.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btDtlDn.ColorFillBlend = CBlendItems10
        Me.btDtlDn.Corners.All = CType(0, Short)
        Me.btDtlDn.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btDtlDn.FocalPoints.CenterPtX = 0.4!
        Me.btDtlDn.FocalPoints.CenterPtY = 0.2!
        Me.btDtlDn.FocalPoints.FocusPtX = 0.0!
        Me.btDtlDn.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlDn.FocusPtTracker = DesignerRectTracker4
        Me.btDtlDn.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDtlDn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlDn.ImageIndex = 0
        Me.btDtlDn.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlDn.Location = New System.Drawing.Point(801, 551)
        Me.btDtlDn.Margin = New System.Windows.Forms.Padding(0)
        Me.btDtlDn.Name = "btDtlDn"
        Me.btDtlDn.Shape = CButtonLib.CButton.eShape.Arrow4
        Me.btDtlDn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlDn.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlDn.Size = New System.Drawing.Size(78, 52)
        Me.btDtlDn.TabIndex = 15
        Me.btDtlDn.Text = ""
        Me.btDtlDn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDtlDn.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDtlDn.TextShadow = System.Drawing.Color.Black
        Me.btDtlDn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDtlUp
        '
        Me.btDtlUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDtlUp.BackColor = System.Drawing.Color.Transparent
        Me.btDtlUp.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlUp.CenterPtTracker = DesignerRectTracker5
        CBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems6.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btDtlUp.ColorFillBlend = CBlendItems6
        Me.btDtlUp.Corners.All = CType(0, Short)
        Me.btDtlUp.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btDtlUp.FocalPoints.CenterPtX = 0.3846154!
        Me.btDtlUp.FocalPoints.CenterPtY = 0.6!
        Me.btDtlUp.FocalPoints.FocusPtX = 0.0!
        Me.btDtlUp.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlUp.FocusPtTracker = DesignerRectTracker6
        Me.btDtlUp.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDtlUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlUp.ImageIndex = 0
        Me.btDtlUp.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlUp.Location = New System.Drawing.Point(723, 551)
        Me.btDtlUp.Margin = New System.Windows.Forms.Padding(0)
        Me.btDtlUp.Name = "btDtlUp"
        Me.btDtlUp.Shape = CButtonLib.CButton.eShape.Arrow2
        Me.btDtlUp.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlUp.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlUp.Size = New System.Drawing.Size(78, 52)
        Me.btDtlUp.TabIndex = 14
        Me.btDtlUp.Text = ""
        Me.btDtlUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDtlUp.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDtlUp.TextShadow = System.Drawing.Color.Black
        Me.btDtlUp.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btHdrDn
        '
        Me.btHdrDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btHdrDn.BackColor = System.Drawing.Color.Transparent
        Me.btHdrDn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrDn.CenterPtTracker = DesignerRectTracker7
        CBlendItems7.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems7.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btHdrDn.ColorFillBlend = CBlendItems7
        Me.btHdrDn.Corners.All = CType(0, Short)
        Me.btHdrDn.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btHdrDn.FocalPoints.CenterPtX = 0.4!
        Me.btHdrDn.FocalPoints.CenterPtY = 0.2!
        Me.btHdrDn.FocalPoints.FocusPtX = 0.0!
        Me.btHdrDn.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrDn.FocusPtTracker = DesignerRectTracker8
        Me.btHdrDn.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btHdrDn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrDn.ImageIndex = 0
        Me.btHdrDn.ImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrDn.Location = New System.Drawing.Point(86, 553)
        Me.btHdrDn.Margin = New System.Windows.Forms.Padding(0)
        Me.btHdrDn.Name = "btHdrDn"
        Me.btHdrDn.Shape = CButtonLib.CButton.eShape.Arrow4
        Me.btHdrDn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrDn.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrDn.Size = New System.Drawing.Size(78, 52)
        Me.btHdrDn.TabIndex = 11
        Me.btHdrDn.Text = ""
        Me.btHdrDn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btHdrDn.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btHdrDn.TextShadow = System.Drawing.Color.Black
        Me.btHdrDn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btHdrUp
        '
        Me.btHdrUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btHdrUp.BackColor = System.Drawing.Color.Transparent
        Me.btHdrUp.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrUp.CenterPtTracker = DesignerRectTracker9
        CBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems5.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btHdrUp.ColorFillBlend = CBlendItems5
        Me.btHdrUp.Corners.All = CType(0, Short)
        Me.btHdrUp.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btHdrUp.FocalPoints.CenterPtX = 0.3846154!
        Me.btHdrUp.FocalPoints.CenterPtY = 0.6!
        Me.btHdrUp.FocalPoints.FocusPtX = 0.0!
        Me.btHdrUp.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrUp.FocusPtTracker = DesignerRectTracker10
        Me.btHdrUp.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btHdrUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrUp.ImageIndex = 0
        Me.btHdrUp.ImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrUp.Location = New System.Drawing.Point(8, 553)
        Me.btHdrUp.Margin = New System.Windows.Forms.Padding(0)
        Me.btHdrUp.Name = "btHdrUp"
        Me.btHdrUp.Shape = CButtonLib.CButton.eShape.Arrow2
        Me.btHdrUp.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrUp.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrUp.Size = New System.Drawing.Size(78, 52)
        Me.btHdrUp.TabIndex = 10
        Me.btHdrUp.Text = ""
        Me.btHdrUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btHdrUp.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btHdrUp.TextShadow = System.Drawing.Color.Black
        Me.btHdrUp.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'txtHdrTotal
        '
        Me.txtHdrTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtHdrTotal.AutoSize = True
        Me.txtHdrTotal.BackColor = System.Drawing.Color.Transparent
        Me.txtHdrTotal.Font = New System.Drawing.Font("Comic Sans MS", 26.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHdrTotal.ForeColor = System.Drawing.Color.Linen
        Me.txtHdrTotal.Location = New System.Drawing.Point(287, 551)
        Me.txtHdrTotal.Name = "txtHdrTotal"
        Me.txtHdrTotal.Size = New System.Drawing.Size(100, 50)
        Me.txtHdrTotal.TabIndex = 13
        Me.txtHdrTotal.Text = "0.00"
        '
        'lbTotal
        '
        Me.lbTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbTotal.AutoSize = True
        Me.lbTotal.BackColor = System.Drawing.Color.Transparent
        Me.lbTotal.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotal.ForeColor = System.Drawing.Color.Linen
        Me.lbTotal.Location = New System.Drawing.Point(213, 552)
        Me.lbTotal.Name = "lbTotal"
        Me.lbTotal.Size = New System.Drawing.Size(68, 27)
        Me.lbTotal.TabIndex = 12
        Me.lbTotal.Text = "Total:"
        '
        'btPrintKtn
        '
        Me.btPrintKtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrintKtn.BackColor = System.Drawing.Color.Transparent
        Me.btPrintKtn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintKtn.CenterPtTracker = DesignerRectTracker11
        CBlendItems11.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems11.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btPrintKtn.ColorFillBlend = CBlendItems11
        Me.btPrintKtn.Corners.LowerLeft = CType(10, Short)
        Me.btPrintKtn.Corners.LowerRight = CType(10, Short)
        Me.btPrintKtn.Corners.UpperLeft = CType(50, Short)
        Me.btPrintKtn.Corners.UpperRight = CType(10, Short)
        Me.btPrintKtn.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btPrintKtn.FocalPoints.CenterPtX = 0.4!
        Me.btPrintKtn.FocalPoints.CenterPtY = 0.4!
        Me.btPrintKtn.FocalPoints.FocusPtX = 0.0!
        Me.btPrintKtn.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintKtn.FocusPtTracker = DesignerRectTracker12
        Me.btPrintKtn.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPrintKtn.ForeColor = System.Drawing.Color.Black
        Me.btPrintKtn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintKtn.ImageIndex = 0
        Me.btPrintKtn.ImageSize = New System.Drawing.Size(56, 56)
        Me.btPrintKtn.Location = New System.Drawing.Point(893, 9)
        Me.btPrintKtn.Margin = New System.Windows.Forms.Padding(0)
        Me.btPrintKtn.Name = "btPrintKtn"
        Me.btPrintKtn.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btPrintKtn.SideImage = My.Resources.Resources.history_64
        Me.btPrintKtn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintKtn.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btPrintKtn.Size = New System.Drawing.Size(122, 72)
        Me.btPrintKtn.TabIndex = 5
        Me.btPrintKtn.Text = "Print Kitchen"
        Me.btPrintKtn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btPrintKtn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPrintKtn.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btPrintKtn.TextShadow = System.Drawing.Color.White
        Me.btPrintKtn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btPrintKtn.UseMnemonic = False
        '
        'btViewTbl
        '
        Me.btViewTbl.BackColor = System.Drawing.Color.Transparent
        Me.btViewTbl.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btViewTbl.CenterPtTracker = DesignerRectTracker13
        CBlendItems12.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems12.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btViewTbl.ColorFillBlend = CBlendItems12
        Me.btViewTbl.Corners.UpperLeft = CType(30, Short)
        Me.btViewTbl.Corners.UpperRight = CType(10, Short)
        Me.btViewTbl.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btViewTbl.FocalPoints.CenterPtX = 0.4!
        Me.btViewTbl.FocalPoints.CenterPtY = 0.4!
        Me.btViewTbl.FocalPoints.FocusPtX = 0.0!
        Me.btViewTbl.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btViewTbl.FocusPtTracker = DesignerRectTracker14
        Me.btViewTbl.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btViewTbl.ForeColor = System.Drawing.Color.Black
        Me.btViewTbl.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btViewTbl.ImageIndex = 0
        Me.btViewTbl.ImageSize = New System.Drawing.Size(56, 56)
        Me.btViewTbl.Location = New System.Drawing.Point(6, 5)
        Me.btViewTbl.Margin = New System.Windows.Forms.Padding(0)
        Me.btViewTbl.Name = "btViewTbl"
        Me.btViewTbl.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btViewTbl.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btViewTbl.Size = New System.Drawing.Size(80, 46)
        Me.btViewTbl.TabIndex = 0
        Me.btViewTbl.Text = "Table"
        Me.btViewTbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btViewTbl.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btViewTbl.TextMargin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btViewTbl.TextShadow = System.Drawing.Color.White
        Me.btViewTbl.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btViewTbl.UseMnemonic = False
        '
        'btViewItem
        '
        Me.btViewItem.BackColor = System.Drawing.Color.Transparent
        Me.btViewItem.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btViewItem.CenterPtTracker = DesignerRectTracker15
        CBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems4.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btViewItem.ColorFillBlend = CBlendItems4
        Me.btViewItem.Corners.UpperLeft = CType(30, Short)
        Me.btViewItem.Corners.UpperRight = CType(10, Short)
        Me.btViewItem.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btViewItem.FocalPoints.CenterPtX = 0.4126984!
        Me.btViewItem.FocalPoints.CenterPtY = 0.4130435!
        Me.btViewItem.FocalPoints.FocusPtX = 0.0!
        Me.btViewItem.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btViewItem.FocusPtTracker = DesignerRectTracker16
        Me.btViewItem.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btViewItem.ForeColor = System.Drawing.Color.Black
        Me.btViewItem.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btViewItem.ImageIndex = 0
        Me.btViewItem.ImageSize = New System.Drawing.Size(56, 56)
        Me.btViewItem.Location = New System.Drawing.Point(84, 5)
        Me.btViewItem.Margin = New System.Windows.Forms.Padding(0)
        Me.btViewItem.Name = "btViewItem"
        Me.btViewItem.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btViewItem.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btViewItem.Size = New System.Drawing.Size(78, 46)
        Me.btViewItem.TabIndex = 1
        Me.btViewItem.Text = "Item"
        Me.btViewItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btViewItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btViewItem.TextMargin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btViewItem.TextShadow = System.Drawing.Color.White
        Me.btViewItem.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btViewItem.UseMnemonic = False
        '
        'dgLVTblHdr
        '
        Me.dgLVTblHdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgLVTblHdr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVTblHdr.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgLVTblHdr.Location = New System.Drawing.Point(893, 240)
        Me.dgLVTblHdr.Name = "dgLVTblHdr"
        Me.dgLVTblHdr.Size = New System.Drawing.Size(41, 49)
        Me.dgLVTblHdr.TabIndex = 6
        '
        'dgLVTblDtl
        '
        Me.dgLVTblDtl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVTblDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVTblDtl.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgLVTblDtl.Location = New System.Drawing.Point(915, 331)
        Me.dgLVTblDtl.Name = "dgLVTblDtl"
        Me.dgLVTblDtl.Size = New System.Drawing.Size(41, 49)
        Me.dgLVTblDtl.TabIndex = 8
        '
        'btViewPrinter
        '
        Me.btViewPrinter.BackColor = System.Drawing.Color.Transparent
        Me.btViewPrinter.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btViewPrinter.CenterPtTracker = DesignerRectTracker17
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems2.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btViewPrinter.ColorFillBlend = CBlendItems2
        Me.btViewPrinter.Corners.UpperLeft = CType(30, Short)
        Me.btViewPrinter.Corners.UpperRight = CType(10, Short)
        Me.btViewPrinter.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btViewPrinter.FocalPoints.CenterPtX = 0.4126984!
        Me.btViewPrinter.FocalPoints.CenterPtY = 0.4130435!
        Me.btViewPrinter.FocalPoints.FocusPtX = 0.0!
        Me.btViewPrinter.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker18.IsActive = False
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btViewPrinter.FocusPtTracker = DesignerRectTracker18
        Me.btViewPrinter.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btViewPrinter.ForeColor = System.Drawing.Color.Black
        Me.btViewPrinter.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btViewPrinter.ImageIndex = 0
        Me.btViewPrinter.ImageSize = New System.Drawing.Size(56, 56)
        Me.btViewPrinter.Location = New System.Drawing.Point(161, 5)
        Me.btViewPrinter.Margin = New System.Windows.Forms.Padding(0)
        Me.btViewPrinter.Name = "btViewPrinter"
        Me.btViewPrinter.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btViewPrinter.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btViewPrinter.Size = New System.Drawing.Size(85, 46)
        Me.btViewPrinter.TabIndex = 2
        Me.btViewPrinter.Text = "Printer"
        Me.btViewPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btViewPrinter.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btViewPrinter.TextMargin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btViewPrinter.TextShadow = System.Drawing.Color.White
        Me.btViewPrinter.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btViewPrinter.UseMnemonic = False
        '
        'dgLVPntHdr
        '
        Me.dgLVPntHdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgLVPntHdr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVPntHdr.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgLVPntHdr.Location = New System.Drawing.Point(940, 263)
        Me.dgLVPntHdr.Name = "dgLVPntHdr"
        Me.dgLVPntHdr.Size = New System.Drawing.Size(41, 49)
        Me.dgLVPntHdr.TabIndex = 7
        '
        'dgLVPntDtl
        '
        Me.dgLVPntDtl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLVPntDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVPntDtl.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgLVPntDtl.Location = New System.Drawing.Point(915, 424)
        Me.dgLVPntDtl.Name = "dgLVPntDtl"
        Me.dgLVPntDtl.Size = New System.Drawing.Size(41, 49)
        Me.dgLVPntDtl.TabIndex = 9
        '
        'btPrintOrderList
        '
        Me.btPrintOrderList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrintOrderList.BackColor = System.Drawing.Color.Transparent
        Me.btPrintOrderList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintOrderList.CenterPtTracker = DesignerRectTracker19
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems3.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btPrintOrderList.ColorFillBlend = CBlendItems3
        Me.btPrintOrderList.Corners.LowerLeft = CType(10, Short)
        Me.btPrintOrderList.Corners.LowerRight = CType(10, Short)
        Me.btPrintOrderList.Corners.UpperLeft = CType(50, Short)
        Me.btPrintOrderList.Corners.UpperRight = CType(10, Short)
        Me.btPrintOrderList.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btPrintOrderList.FocalPoints.CenterPtX = 0.4!
        Me.btPrintOrderList.FocalPoints.CenterPtY = 0.4!
        Me.btPrintOrderList.FocalPoints.FocusPtX = 0.0!
        Me.btPrintOrderList.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintOrderList.FocusPtTracker = DesignerRectTracker20
        Me.btPrintOrderList.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPrintOrderList.ForeColor = System.Drawing.Color.Black
        Me.btPrintOrderList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintOrderList.ImageIndex = 0
        Me.btPrintOrderList.ImageSize = New System.Drawing.Size(56, 56)
        Me.btPrintOrderList.Location = New System.Drawing.Point(893, 81)
        Me.btPrintOrderList.Margin = New System.Windows.Forms.Padding(0)
        Me.btPrintOrderList.Name = "btPrintOrderList"
        Me.btPrintOrderList.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btPrintOrderList.SideImage = My.Resources.Resources.history_64
        Me.btPrintOrderList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintOrderList.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btPrintOrderList.Size = New System.Drawing.Size(122, 72)
        Me.btPrintOrderList.TabIndex = 17
        Me.btPrintOrderList.Text = "Print  Order List"
        Me.btPrintOrderList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btPrintOrderList.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPrintOrderList.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btPrintOrderList.TextShadow = System.Drawing.Color.White
        Me.btPrintOrderList.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btPrintOrderList.UseMnemonic = False
        '
        'btPrintKtnList
        '
        Me.btPrintKtnList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrintKtnList.BackColor = System.Drawing.Color.Transparent
        Me.btPrintKtnList.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker21.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintKtnList.CenterPtTracker = DesignerRectTracker21
        CBlendItems8.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems8.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btPrintKtnList.ColorFillBlend = CBlendItems8
        Me.btPrintKtnList.Corners.LowerLeft = CType(10, Short)
        Me.btPrintKtnList.Corners.LowerRight = CType(10, Short)
        Me.btPrintKtnList.Corners.UpperLeft = CType(50, Short)
        Me.btPrintKtnList.Corners.UpperRight = CType(10, Short)
        Me.btPrintKtnList.FillType = CButtonLib.CButton.eFillType.GradientVertical
        Me.btPrintKtnList.FocalPoints.CenterPtX = 0.4!
        Me.btPrintKtnList.FocalPoints.CenterPtY = 0.4!
        Me.btPrintKtnList.FocalPoints.FocusPtX = 0.0!
        Me.btPrintKtnList.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker22.IsActive = False
        DesignerRectTracker22.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker22.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintKtnList.FocusPtTracker = DesignerRectTracker22
        Me.btPrintKtnList.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPrintKtnList.ForeColor = System.Drawing.Color.Black
        Me.btPrintKtnList.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintKtnList.ImageIndex = 0
        Me.btPrintKtnList.ImageSize = New System.Drawing.Size(56, 56)
        Me.btPrintKtnList.Location = New System.Drawing.Point(893, 165)
        Me.btPrintKtnList.Margin = New System.Windows.Forms.Padding(0)
        Me.btPrintKtnList.Name = "btPrintKtnList"
        Me.btPrintKtnList.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btPrintKtnList.SideImage = My.Resources.Resources.history_64
        Me.btPrintKtnList.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintKtnList.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btPrintKtnList.Size = New System.Drawing.Size(122, 72)
        Me.btPrintKtnList.TabIndex = 18
        Me.btPrintKtnList.Text = "Print  Kitchen List"
        Me.btPrintKtnList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btPrintKtnList.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPrintKtnList.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btPrintKtnList.TextShadow = System.Drawing.Color.White
        Me.btPrintKtnList.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btPrintKtnList.UseMnemonic = False
        '
        'dlgRptOrderList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1024, 610)
        Me.Controls.Add(Me.btPrintKtnList)
        Me.Controls.Add(Me.btPrintOrderList)
        Me.Controls.Add(Me.dgLVPntDtl)
        Me.Controls.Add(Me.dgLVTblDtl)
        Me.Controls.Add(Me.dgLVPntHdr)
        Me.Controls.Add(Me.dgLVTblHdr)
        Me.Controls.Add(Me.btViewPrinter)
        Me.Controls.Add(Me.btViewItem)
        Me.Controls.Add(Me.btViewTbl)
        Me.Controls.Add(Me.btPrintKtn)
        Me.Controls.Add(Me.btDtlDn)
        Me.Controls.Add(Me.btDtlUp)
        Me.Controls.Add(Me.btHdrDn)
        Me.Controls.Add(Me.btHdrUp)
        Me.Controls.Add(Me.txtHdrTotal)
        Me.Controls.Add(Me.lbTotal)
        Me.Controls.Add(Me.dgLVItmDtl)
        Me.Controls.Add(Me.dgLVItmHdr)
        Me.Controls.Add(Me.btExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRptOrderList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgRptOrderList"
        CType(Me.dgLVItmDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVItmHdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVTblHdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVTblDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVPntHdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVPntDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents dgLVItmDtl As System.Windows.Forms.DataGridView
    Friend WithEvents dgLVItmHdr As System.Windows.Forms.DataGridView
    Friend WithEvents btDtlDn As CButtonLib.CButton
    Friend WithEvents btDtlUp As CButtonLib.CButton
    Friend WithEvents btHdrDn As CButtonLib.CButton
    Friend WithEvents btHdrUp As CButtonLib.CButton
    Friend WithEvents txtHdrTotal As System.Windows.Forms.Label
    Friend WithEvents lbTotal As System.Windows.Forms.Label
    Friend WithEvents btPrintKtn As CButtonLib.CButton
    Friend WithEvents btViewTbl As CButtonLib.CButton
    Friend WithEvents btViewItem As CButtonLib.CButton
    Friend WithEvents dgLVTblHdr As System.Windows.Forms.DataGridView
    Friend WithEvents dgLVTblDtl As System.Windows.Forms.DataGridView
    Friend WithEvents btViewPrinter As CButtonLib.CButton
    Friend WithEvents dgLVPntHdr As System.Windows.Forms.DataGridView
    Friend WithEvents dgLVPntDtl As System.Windows.Forms.DataGridView
    Friend WithEvents btPrintOrderList As CButtonLib.CButton
    Friend WithEvents btPrintKtnList As CButtonLib.CButton
End Class
