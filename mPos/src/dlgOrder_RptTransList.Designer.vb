<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOrder_RptTransList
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOrder_RptTransList))
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker13 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker14 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker15 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems8 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker16 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker17 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems9 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker18 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker19 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems10 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker20 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker21 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems11 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker22 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker23 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems12 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker24 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker25 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems13 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker26 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DesignerRectTracker27 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems14 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker28 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker29 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems15 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker30 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgLVHdr = New System.Windows.Forms.DataGridView()
        Me.lbTotal = New System.Windows.Forms.Label()
        Me.dgLVDtl = New System.Windows.Forms.DataGridView()
        Me.btExit = New CButtonLib.CButton()
        Me.btHdrUp = New CButtonLib.CButton()
        Me.btHdrDn = New CButtonLib.CButton()
        Me.btDtlUp = New CButtonLib.CButton()
        Me.btDtlDn = New CButtonLib.CButton()
        Me.btVoid = New CButtonLib.CButton()
        Me.btPrintRcp = New CButtonLib.CButton()
        Me.txtHdrTotal = New System.Windows.Forms.Label()
        Me.btDate = New CButtonLib.CButton()
        Me.btDtlDel = New CButtonLib.CButton()
        Me.btVoidRestore = New CButtonLib.CButton()
        Me.txtHdrCash = New System.Windows.Forms.Label()
        Me.lbCash = New System.Windows.Forms.Label()
        Me.btVoidNew = New CButtonLib.CButton()
        Me.btEditItem = New CButtonLib.CButton()
        Me.btEditComName = New CButtonLib.CButton()
        Me.dgLVPym = New System.Windows.Forms.DataGridView()
        Me.btPymEdit = New CButtonLib.CButton()
        Me.btChangeOrderUser = New CButtonLib.CButton()
        CType(Me.dgLVHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLVPym, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLVHdr
        '
        Me.dgLVHdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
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
        Me.dgLVHdr.Location = New System.Drawing.Point(12, 74)
        Me.dgLVHdr.Name = "dgLVHdr"
        Me.dgLVHdr.Size = New System.Drawing.Size(487, 682)
        Me.dgLVHdr.TabIndex = 9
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
        Me.dgLVDtl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.dgLVDtl.Location = New System.Drawing.Point(505, 74)
        Me.dgLVDtl.Name = "dgLVDtl"
        Me.dgLVDtl.Size = New System.Drawing.Size(356, 541)
        Me.dgLVDtl.TabIndex = 10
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
        Me.btExit.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btExit.FocalPoints.CenterPtX = 0.20000000298023224R
        Me.btExit.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btExit.FocalPoints.FocusPtX = 0.0R
        Me.btExit.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker2
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Location = New System.Drawing.Point(867, 682)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btExit.SideImage = My.Resources.Resources.exit_56
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btExit.Size = New System.Drawing.Size(150, 72)
        Me.btExit.TabIndex = 18
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(50, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btHdrUp
        '
        Me.btHdrUp.BackColor = System.Drawing.Color.Transparent
        Me.btHdrUp.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrUp.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems2.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btHdrUp.ColorFillBlend = CBlendItems2
        Me.btHdrUp.Corners.All = CType(0, Short)
        Me.btHdrUp.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btHdrUp.FocalPoints.CenterPtX = 0.38461539149284363R
        Me.btHdrUp.FocalPoints.CenterPtY = 0.6000000238418579R
        Me.btHdrUp.FocalPoints.FocusPtX = 0.0R
        Me.btHdrUp.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrUp.FocusPtTracker = DesignerRectTracker4
        Me.btHdrUp.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btHdrUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrUp.ImageIndex = 0
        Me.btHdrUp.ImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrUp.Location = New System.Drawing.Point(376, 13)
        Me.btHdrUp.Margin = New System.Windows.Forms.Padding(0)
        Me.btHdrUp.Name = "btHdrUp"
        Me.btHdrUp.Shape = CButtonLib.CButton.eShape.TriangleUp
        Me.btHdrUp.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrUp.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrUp.Size = New System.Drawing.Size(78, 52)
        Me.btHdrUp.TabIndex = 4
        Me.btHdrUp.Text = ""
        Me.btHdrUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btHdrUp.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btHdrUp.TextShadow = System.Drawing.Color.Black
        Me.btHdrUp.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btHdrDn
        '
        Me.btHdrDn.BackColor = System.Drawing.Color.Transparent
        Me.btHdrDn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrDn.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems3.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btHdrDn.ColorFillBlend = CBlendItems3
        Me.btHdrDn.Corners.All = CType(0, Short)
        Me.btHdrDn.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btHdrDn.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btHdrDn.FocalPoints.CenterPtY = 0.20000000298023224R
        Me.btHdrDn.FocalPoints.FocusPtX = 0.0R
        Me.btHdrDn.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btHdrDn.FocusPtTracker = DesignerRectTracker6
        Me.btHdrDn.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btHdrDn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrDn.ImageIndex = 0
        Me.btHdrDn.ImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrDn.Location = New System.Drawing.Point(454, 13)
        Me.btHdrDn.Margin = New System.Windows.Forms.Padding(0)
        Me.btHdrDn.Name = "btHdrDn"
        Me.btHdrDn.Shape = CButtonLib.CButton.eShape.TriangleDown
        Me.btHdrDn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btHdrDn.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btHdrDn.Size = New System.Drawing.Size(78, 52)
        Me.btHdrDn.TabIndex = 5
        Me.btHdrDn.Text = ""
        Me.btHdrDn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btHdrDn.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btHdrDn.TextShadow = System.Drawing.Color.Black
        Me.btHdrDn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDtlUp
        '
        Me.btDtlUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDtlUp.BackColor = System.Drawing.Color.Transparent
        Me.btDtlUp.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlUp.CenterPtTracker = DesignerRectTracker7
        CBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems4.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btDtlUp.ColorFillBlend = CBlendItems4
        Me.btDtlUp.Corners.All = CType(0, Short)
        Me.btDtlUp.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btDtlUp.FocalPoints.CenterPtX = 0.38461539149284363R
        Me.btDtlUp.FocalPoints.CenterPtY = 0.6000000238418579R
        Me.btDtlUp.FocalPoints.FocusPtX = 0.0R
        Me.btDtlUp.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlUp.FocusPtTracker = DesignerRectTracker8
        Me.btDtlUp.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDtlUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlUp.ImageIndex = 0
        Me.btDtlUp.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlUp.Location = New System.Drawing.Point(701, 13)
        Me.btDtlUp.Margin = New System.Windows.Forms.Padding(0)
        Me.btDtlUp.Name = "btDtlUp"
        Me.btDtlUp.Shape = CButtonLib.CButton.eShape.TriangleUp
        Me.btDtlUp.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlUp.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlUp.Size = New System.Drawing.Size(78, 52)
        Me.btDtlUp.TabIndex = 7
        Me.btDtlUp.Text = ""
        Me.btDtlUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDtlUp.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDtlUp.TextShadow = System.Drawing.Color.Black
        Me.btDtlUp.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btDtlDn
        '
        Me.btDtlDn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDtlDn.BackColor = System.Drawing.Color.Transparent
        Me.btDtlDn.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlDn.CenterPtTracker = DesignerRectTracker9
        CBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        CBlendItems5.iPoint = New Single() {0.0!, 0.4849246!, 1.0!}
        Me.btDtlDn.ColorFillBlend = CBlendItems5
        Me.btDtlDn.Corners.All = CType(0, Short)
        Me.btDtlDn.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btDtlDn.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btDtlDn.FocalPoints.CenterPtY = 0.20000000298023224R
        Me.btDtlDn.FocalPoints.FocusPtX = 0.0R
        Me.btDtlDn.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlDn.FocusPtTracker = DesignerRectTracker10
        Me.btDtlDn.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDtlDn.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlDn.ImageIndex = 0
        Me.btDtlDn.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlDn.Location = New System.Drawing.Point(779, 13)
        Me.btDtlDn.Margin = New System.Windows.Forms.Padding(0)
        Me.btDtlDn.Name = "btDtlDn"
        Me.btDtlDn.Shape = CButtonLib.CButton.eShape.TriangleDown
        Me.btDtlDn.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlDn.SideImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlDn.Size = New System.Drawing.Size(78, 52)
        Me.btDtlDn.TabIndex = 8
        Me.btDtlDn.Text = ""
        Me.btDtlDn.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDtlDn.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDtlDn.TextShadow = System.Drawing.Color.Black
        Me.btDtlDn.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btVoid
        '
        Me.btVoid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btVoid.BackColor = System.Drawing.Color.Transparent
        Me.btVoid.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btVoid.CenterPtTracker = DesignerRectTracker11
        CBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems6.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btVoid.ColorFillBlend = CBlendItems6
        Me.btVoid.Corners.LowerLeft = CType(10, Short)
        Me.btVoid.Corners.LowerRight = CType(10, Short)
        Me.btVoid.Corners.UpperLeft = CType(50, Short)
        Me.btVoid.Corners.UpperRight = CType(10, Short)
        Me.btVoid.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btVoid.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btVoid.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btVoid.FocalPoints.FocusPtX = 0.0R
        Me.btVoid.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btVoid.FocusPtTracker = DesignerRectTracker12
        Me.btVoid.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btVoid.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btVoid.ImageIndex = 0
        Me.btVoid.ImageSize = New System.Drawing.Size(56, 56)
        Me.btVoid.Location = New System.Drawing.Point(867, 594)
        Me.btVoid.Margin = New System.Windows.Forms.Padding(0)
        Me.btVoid.Name = "btVoid"
        Me.btVoid.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btVoid.SideImage = My.Resources.Resources.delete_40
        Me.btVoid.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btVoid.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btVoid.Size = New System.Drawing.Size(150, 72)
        Me.btVoid.TabIndex = 17
        Me.btVoid.Text = "Void"
        Me.btVoid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btVoid.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btVoid.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btVoid.TextShadow = System.Drawing.Color.Black
        Me.btVoid.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btPrintRcp
        '
        Me.btPrintRcp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPrintRcp.BackColor = System.Drawing.Color.Transparent
        Me.btPrintRcp.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintRcp.CenterPtTracker = DesignerRectTracker13
        CBlendItems7.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems7.iPoint = New Single() {0.0!, 0.517588!, 1.0!}
        Me.btPrintRcp.ColorFillBlend = CBlendItems7
        Me.btPrintRcp.Corners.LowerLeft = CType(10, Short)
        Me.btPrintRcp.Corners.LowerRight = CType(10, Short)
        Me.btPrintRcp.Corners.UpperLeft = CType(50, Short)
        Me.btPrintRcp.Corners.UpperRight = CType(10, Short)
        Me.btPrintRcp.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btPrintRcp.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btPrintRcp.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btPrintRcp.FocalPoints.FocusPtX = 0.0R
        Me.btPrintRcp.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPrintRcp.FocusPtTracker = DesignerRectTracker14
        Me.btPrintRcp.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPrintRcp.ForeColor = System.Drawing.Color.Black
        Me.btPrintRcp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintRcp.ImageIndex = 0
        Me.btPrintRcp.ImageSize = New System.Drawing.Size(56, 56)
        Me.btPrintRcp.Location = New System.Drawing.Point(867, 13)
        Me.btPrintRcp.Margin = New System.Windows.Forms.Padding(0)
        Me.btPrintRcp.Name = "btPrintRcp"
        Me.btPrintRcp.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btPrintRcp.SideImage = My.Resources.Resources.history_64
        Me.btPrintRcp.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPrintRcp.SideImageSize = New System.Drawing.Size(64, 64)
        Me.btPrintRcp.Size = New System.Drawing.Size(150, 72)
        Me.btPrintRcp.TabIndex = 11
        Me.btPrintRcp.Text = "Print Receipt"
        Me.btPrintRcp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btPrintRcp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPrintRcp.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btPrintRcp.TextShadow = System.Drawing.Color.White
        Me.btPrintRcp.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btPrintRcp.UseMnemonic = False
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
        'btDate
        '
        Me.btDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDate.BackColor = System.Drawing.Color.Transparent
        Me.btDate.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDate.CenterPtTracker = DesignerRectTracker15
        CBlendItems8.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.White}
        CBlendItems8.iPoint = New Single() {0.0!, 0.540201!, 1.0!}
        Me.btDate.ColorFillBlend = CBlendItems8
        Me.btDate.Corners.LowerLeft = CType(10, Short)
        Me.btDate.Corners.LowerRight = CType(10, Short)
        Me.btDate.Corners.UpperLeft = CType(50, Short)
        Me.btDate.Corners.UpperRight = CType(10, Short)
        Me.btDate.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btDate.FocalPoints.CenterPtX = 0.20000000298023224R
        Me.btDate.FocalPoints.CenterPtY = 0.30000001192092896R
        Me.btDate.FocalPoints.FocusPtX = 0.0R
        Me.btDate.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDate.FocusPtTracker = DesignerRectTracker16
        Me.btDate.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDate.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDate.ImageIndex = 0
        Me.btDate.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDate.Location = New System.Drawing.Point(451, 16)
        Me.btDate.Margin = New System.Windows.Forms.Padding(0)
        Me.btDate.Name = "btDate"
        Me.btDate.SideImage = My.Resources.Resources.calendar_month_64
        Me.btDate.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDate.SideImageSize = New System.Drawing.Size(52, 52)
        Me.btDate.Size = New System.Drawing.Size(237, 49)
        Me.btDate.TabIndex = 6
        Me.btDate.Text = "Today"
        Me.btDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btDate.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDate.TextMargin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btDate.TextShadow = System.Drawing.Color.Black
        Me.btDate.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.btDate.UseMnemonic = False
        '
        'btDtlDel
        '
        Me.btDtlDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDtlDel.BackColor = System.Drawing.Color.Transparent
        Me.btDtlDel.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlDel.CenterPtTracker = DesignerRectTracker17
        CBlendItems9.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems9.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btDtlDel.ColorFillBlend = CBlendItems9
        Me.btDtlDel.Corners.LowerLeft = CType(10, Short)
        Me.btDtlDel.Corners.LowerRight = CType(10, Short)
        Me.btDtlDel.Corners.UpperLeft = CType(50, Short)
        Me.btDtlDel.Corners.UpperRight = CType(10, Short)
        Me.btDtlDel.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btDtlDel.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btDtlDel.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btDtlDel.FocalPoints.FocusPtX = 0.0R
        Me.btDtlDel.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker18.IsActive = False
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDtlDel.FocusPtTracker = DesignerRectTracker18
        Me.btDtlDel.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDtlDel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlDel.ImageIndex = 0
        Me.btDtlDel.ImageSize = New System.Drawing.Size(56, 56)
        Me.btDtlDel.Location = New System.Drawing.Point(867, 361)
        Me.btDtlDel.Margin = New System.Windows.Forms.Padding(0)
        Me.btDtlDel.Name = "btDtlDel"
        Me.btDtlDel.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btDtlDel.SideImage = My.Resources.Resources.delete_40
        Me.btDtlDel.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDtlDel.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btDtlDel.Size = New System.Drawing.Size(150, 72)
        Me.btDtlDel.TabIndex = 14
        Me.btDtlDel.Text = "Delete Item"
        Me.btDtlDel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btDtlDel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDtlDel.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btDtlDel.TextShadow = System.Drawing.Color.Black
        Me.btDtlDel.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btVoidRestore
        '
        Me.btVoidRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btVoidRestore.BackColor = System.Drawing.Color.Transparent
        Me.btVoidRestore.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btVoidRestore.CenterPtTracker = DesignerRectTracker19
        CBlendItems10.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems10.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btVoidRestore.ColorFillBlend = CBlendItems10
        Me.btVoidRestore.Corners.LowerLeft = CType(10, Short)
        Me.btVoidRestore.Corners.LowerRight = CType(10, Short)
        Me.btVoidRestore.Corners.UpperLeft = CType(50, Short)
        Me.btVoidRestore.Corners.UpperRight = CType(10, Short)
        Me.btVoidRestore.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btVoidRestore.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btVoidRestore.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btVoidRestore.FocalPoints.FocusPtX = 0.0R
        Me.btVoidRestore.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btVoidRestore.FocusPtTracker = DesignerRectTracker20
        Me.btVoidRestore.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btVoidRestore.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btVoidRestore.ImageIndex = 0
        Me.btVoidRestore.ImageSize = New System.Drawing.Size(56, 56)
        Me.btVoidRestore.Location = New System.Drawing.Point(867, 522)
        Me.btVoidRestore.Margin = New System.Windows.Forms.Padding(0)
        Me.btVoidRestore.Name = "btVoidRestore"
        Me.btVoidRestore.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btVoidRestore.SideImage = My.Resources.Resources.delete_40
        Me.btVoidRestore.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btVoidRestore.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btVoidRestore.Size = New System.Drawing.Size(150, 72)
        Me.btVoidRestore.TabIndex = 16
        Me.btVoidRestore.Text = "Refund"
        Me.btVoidRestore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btVoidRestore.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btVoidRestore.TextMargin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btVoidRestore.TextShadow = System.Drawing.Color.Black
        Me.btVoidRestore.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'txtHdrCash
        '
        Me.txtHdrCash.AutoSize = True
        Me.txtHdrCash.BackColor = System.Drawing.Color.Transparent
        Me.txtHdrCash.Font = New System.Drawing.Font("Comic Sans MS", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHdrCash.ForeColor = System.Drawing.Color.Linen
        Me.txtHdrCash.Location = New System.Drawing.Point(196, 31)
        Me.txtHdrCash.Name = "txtHdrCash"
        Me.txtHdrCash.Size = New System.Drawing.Size(85, 41)
        Me.txtHdrCash.TabIndex = 3
        Me.txtHdrCash.Text = "0.00"
        '
        'lbCash
        '
        Me.lbCash.AutoSize = True
        Me.lbCash.BackColor = System.Drawing.Color.Transparent
        Me.lbCash.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCash.ForeColor = System.Drawing.Color.Linen
        Me.lbCash.Location = New System.Drawing.Point(187, 3)
        Me.lbCash.Name = "lbCash"
        Me.lbCash.Size = New System.Drawing.Size(88, 23)
        Me.lbCash.TabIndex = 2
        Me.lbCash.Text = "Collection:"
        '
        'btVoidNew
        '
        Me.btVoidNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btVoidNew.BackColor = System.Drawing.Color.Transparent
        Me.btVoidNew.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker21.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btVoidNew.CenterPtTracker = DesignerRectTracker21
        CBlendItems11.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems11.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btVoidNew.ColorFillBlend = CBlendItems11
        Me.btVoidNew.Corners.LowerLeft = CType(10, Short)
        Me.btVoidNew.Corners.LowerRight = CType(10, Short)
        Me.btVoidNew.Corners.UpperLeft = CType(50, Short)
        Me.btVoidNew.Corners.UpperRight = CType(10, Short)
        Me.btVoidNew.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btVoidNew.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btVoidNew.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btVoidNew.FocalPoints.FocusPtX = 0.0R
        Me.btVoidNew.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker22.IsActive = False
        DesignerRectTracker22.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker22.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btVoidNew.FocusPtTracker = DesignerRectTracker22
        Me.btVoidNew.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btVoidNew.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btVoidNew.ImageIndex = 0
        Me.btVoidNew.ImageSize = New System.Drawing.Size(56, 56)
        Me.btVoidNew.Location = New System.Drawing.Point(867, 450)
        Me.btVoidNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btVoidNew.Name = "btVoidNew"
        Me.btVoidNew.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btVoidNew.SideImage = My.Resources.Resources.delete_40
        Me.btVoidNew.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btVoidNew.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btVoidNew.Size = New System.Drawing.Size(150, 72)
        Me.btVoidNew.TabIndex = 15
        Me.btVoidNew.Text = "Void New"
        Me.btVoidNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btVoidNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btVoidNew.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btVoidNew.TextShadow = System.Drawing.Color.Black
        Me.btVoidNew.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btEditItem
        '
        Me.btEditItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btEditItem.BackColor = System.Drawing.Color.Transparent
        Me.btEditItem.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker23.IsActive = False
        DesignerRectTracker23.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker23.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEditItem.CenterPtTracker = DesignerRectTracker23
        CBlendItems12.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems12.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btEditItem.ColorFillBlend = CBlendItems12
        Me.btEditItem.Corners.LowerLeft = CType(10, Short)
        Me.btEditItem.Corners.LowerRight = CType(10, Short)
        Me.btEditItem.Corners.UpperLeft = CType(50, Short)
        Me.btEditItem.Corners.UpperRight = CType(10, Short)
        Me.btEditItem.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btEditItem.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btEditItem.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btEditItem.FocalPoints.FocusPtX = 0.0R
        Me.btEditItem.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker24.IsActive = False
        DesignerRectTracker24.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker24.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEditItem.FocusPtTracker = DesignerRectTracker24
        Me.btEditItem.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditItem.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEditItem.ImageIndex = 0
        Me.btEditItem.ImageSize = New System.Drawing.Size(56, 56)
        Me.btEditItem.Location = New System.Drawing.Point(867, 289)
        Me.btEditItem.Margin = New System.Windows.Forms.Padding(0)
        Me.btEditItem.Name = "btEditItem"
        Me.btEditItem.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btEditItem.SideImage = My.Resources.Resources.delete_40
        Me.btEditItem.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEditItem.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btEditItem.Size = New System.Drawing.Size(150, 72)
        Me.btEditItem.TabIndex = 13
        Me.btEditItem.Text = "Edit Item"
        Me.btEditItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btEditItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btEditItem.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btEditItem.TextShadow = System.Drawing.Color.Black
        Me.btEditItem.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btEditComName
        '
        Me.btEditComName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btEditComName.BackColor = System.Drawing.Color.Transparent
        Me.btEditComName.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker25.IsActive = False
        DesignerRectTracker25.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker25.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEditComName.CenterPtTracker = DesignerRectTracker25
        CBlendItems13.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems13.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btEditComName.ColorFillBlend = CBlendItems13
        Me.btEditComName.Corners.LowerLeft = CType(10, Short)
        Me.btEditComName.Corners.LowerRight = CType(10, Short)
        Me.btEditComName.Corners.UpperLeft = CType(50, Short)
        Me.btEditComName.Corners.UpperRight = CType(10, Short)
        Me.btEditComName.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btEditComName.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btEditComName.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btEditComName.FocalPoints.FocusPtX = 0.0R
        Me.btEditComName.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker26.IsActive = False
        DesignerRectTracker26.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker26.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btEditComName.FocusPtTracker = DesignerRectTracker26
        Me.btEditComName.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEditComName.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEditComName.ImageIndex = 0
        Me.btEditComName.ImageSize = New System.Drawing.Size(56, 56)
        Me.btEditComName.Location = New System.Drawing.Point(650, 170)
        Me.btEditComName.Margin = New System.Windows.Forms.Padding(0)
        Me.btEditComName.Name = "btEditComName"
        Me.btEditComName.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btEditComName.SideImage = My.Resources.Resources.delete_40
        Me.btEditComName.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btEditComName.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btEditComName.Size = New System.Drawing.Size(150, 72)
        Me.btEditComName.TabIndex = 12
        Me.btEditComName.Text = "Edit Company"
        Me.btEditComName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btEditComName.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btEditComName.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btEditComName.TextShadow = System.Drawing.Color.Black
        Me.btEditComName.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dgLVPym
        '
        Me.dgLVPym.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLVPym.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgLVPym.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLVPym.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgLVPym.Location = New System.Drawing.Point(505, 621)
        Me.dgLVPym.Name = "dgLVPym"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLVPym.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgLVPym.Size = New System.Drawing.Size(356, 135)
        Me.dgLVPym.TabIndex = 19
        '
        'btPymEdit
        '
        Me.btPymEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPymEdit.BackColor = System.Drawing.Color.Transparent
        Me.btPymEdit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker27.IsActive = False
        DesignerRectTracker27.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker27.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPymEdit.CenterPtTracker = DesignerRectTracker27
        CBlendItems14.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems14.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btPymEdit.ColorFillBlend = CBlendItems14
        Me.btPymEdit.Corners.LowerLeft = CType(10, Short)
        Me.btPymEdit.Corners.LowerRight = CType(10, Short)
        Me.btPymEdit.Corners.UpperLeft = CType(50, Short)
        Me.btPymEdit.Corners.UpperRight = CType(10, Short)
        Me.btPymEdit.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btPymEdit.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btPymEdit.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btPymEdit.FocalPoints.FocusPtX = 0.0R
        Me.btPymEdit.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker28.IsActive = False
        DesignerRectTracker28.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker28.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btPymEdit.FocusPtTracker = DesignerRectTracker28
        Me.btPymEdit.Font = New System.Drawing.Font("Comic Sans MS", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPymEdit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPymEdit.ImageIndex = 0
        Me.btPymEdit.ImageSize = New System.Drawing.Size(56, 56)
        Me.btPymEdit.Location = New System.Drawing.Point(867, 145)
        Me.btPymEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.btPymEdit.Name = "btPymEdit"
        Me.btPymEdit.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btPymEdit.SideImage = My.Resources.Resources.delete_40
        Me.btPymEdit.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btPymEdit.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btPymEdit.Size = New System.Drawing.Size(150, 72)
        Me.btPymEdit.TabIndex = 20
        Me.btPymEdit.Text = "Change Payment"
        Me.btPymEdit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btPymEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btPymEdit.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btPymEdit.TextShadow = System.Drawing.Color.Black
        Me.btPymEdit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'btChangeOrderUser
        '
        Me.btChangeOrderUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btChangeOrderUser.BackColor = System.Drawing.Color.Transparent
        Me.btChangeOrderUser.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker29.IsActive = False
        DesignerRectTracker29.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker29.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btChangeOrderUser.CenterPtTracker = DesignerRectTracker29
        CBlendItems15.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        CBlendItems15.iPoint = New Single() {0.0!, 0.3065327!, 1.0!}
        Me.btChangeOrderUser.ColorFillBlend = CBlendItems15
        Me.btChangeOrderUser.Corners.LowerLeft = CType(10, Short)
        Me.btChangeOrderUser.Corners.LowerRight = CType(10, Short)
        Me.btChangeOrderUser.Corners.UpperLeft = CType(50, Short)
        Me.btChangeOrderUser.Corners.UpperRight = CType(10, Short)
        Me.btChangeOrderUser.FillType = CButtonLib.CButton.eFillType.GradientPath
        Me.btChangeOrderUser.FocalPoints.CenterPtX = 0.4000000059604645R
        Me.btChangeOrderUser.FocalPoints.CenterPtY = 0.4000000059604645R
        Me.btChangeOrderUser.FocalPoints.FocusPtX = 0.0R
        Me.btChangeOrderUser.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker30.IsActive = False
        DesignerRectTracker30.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker30.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btChangeOrderUser.FocusPtTracker = DesignerRectTracker30
        Me.btChangeOrderUser.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btChangeOrderUser.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btChangeOrderUser.ImageIndex = 0
        Me.btChangeOrderUser.ImageSize = New System.Drawing.Size(56, 56)
        Me.btChangeOrderUser.Location = New System.Drawing.Point(867, 217)
        Me.btChangeOrderUser.Margin = New System.Windows.Forms.Padding(0)
        Me.btChangeOrderUser.Name = "btChangeOrderUser"
        Me.btChangeOrderUser.Padding = New System.Windows.Forms.Padding(12, 12, 0, 0)
        Me.btChangeOrderUser.SideImage = My.Resources.Resources.delete_40
        Me.btChangeOrderUser.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btChangeOrderUser.SideImageSize = New System.Drawing.Size(58, 58)
        Me.btChangeOrderUser.Size = New System.Drawing.Size(150, 72)
        Me.btChangeOrderUser.TabIndex = 21
        Me.btChangeOrderUser.Text = "Change Order User"
        Me.btChangeOrderUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btChangeOrderUser.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btChangeOrderUser.TextMargin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.btChangeOrderUser.TextShadow = System.Drawing.Color.Black
        Me.btChangeOrderUser.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'dlgOrder_RptTransList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.ControlBox = False
        Me.Controls.Add(Me.btChangeOrderUser)
        Me.Controls.Add(Me.btPymEdit)
        Me.Controls.Add(Me.dgLVPym)
        Me.Controls.Add(Me.btEditItem)
        Me.Controls.Add(Me.btVoidNew)
        Me.Controls.Add(Me.dgLVHdr)
        Me.Controls.Add(Me.lbCash)
        Me.Controls.Add(Me.btDtlDn)
        Me.Controls.Add(Me.btDtlUp)
        Me.Controls.Add(Me.btHdrDn)
        Me.Controls.Add(Me.btHdrUp)
        Me.Controls.Add(Me.btPrintRcp)
        Me.Controls.Add(Me.btDate)
        Me.Controls.Add(Me.btDtlDel)
        Me.Controls.Add(Me.btVoidRestore)
        Me.Controls.Add(Me.btVoid)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.dgLVDtl)
        Me.Controls.Add(Me.lbTotal)
        Me.Controls.Add(Me.txtHdrTotal)
        Me.Controls.Add(Me.txtHdrCash)
        Me.Controls.Add(Me.btEditComName)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgOrder_RptTransList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "dlgOrder_RptTransList"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgLVHdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLVPym, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgLVHdr As System.Windows.Forms.DataGridView
    Friend WithEvents lbTotal As System.Windows.Forms.Label
    Friend WithEvents dgLVDtl As System.Windows.Forms.DataGridView
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btHdrUp As CButtonLib.CButton
    Friend WithEvents btHdrDn As CButtonLib.CButton
    Friend WithEvents btDtlUp As CButtonLib.CButton
    Friend WithEvents btDtlDn As CButtonLib.CButton
    Friend WithEvents btVoid As CButtonLib.CButton
    Friend WithEvents btPrintRcp As CButtonLib.CButton
    Friend WithEvents txtHdrTotal As System.Windows.Forms.Label
    Friend WithEvents btDate As CButtonLib.CButton
    Friend WithEvents btDtlDel As CButtonLib.CButton
    Friend WithEvents btVoidRestore As CButtonLib.CButton
    Friend WithEvents txtHdrCash As System.Windows.Forms.Label
    Friend WithEvents lbCash As System.Windows.Forms.Label
    Friend WithEvents btVoidNew As CButtonLib.CButton
    Friend WithEvents btEditItem As CButtonLib.CButton
    Friend WithEvents btEditComName As CButtonLib.CButton
    Friend WithEvents dgLVPym As System.Windows.Forms.DataGridView
    Friend WithEvents btPymEdit As CButtonLib.CButton
    Friend WithEvents btChangeOrderUser As CButtonLib.CButton
End Class
