Partial Class frmKtnMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKtnMain))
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
        Dim DesignerRectTracker27 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems14 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker28 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker29 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems15 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker30 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker31 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems16 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker32 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker33 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems17 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker34 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.dgLV2 = New System.Windows.Forms.DataGridView()
        Me.dgLV3 = New System.Windows.Forms.DataGridView()
        Me.lbTbl3 = New System.Windows.Forms.Label()
        Me.spcUp02 = New System.Windows.Forms.SplitContainer()
        Me.btTblSel2 = New CButtonLib.CButton()
        Me.btRefresh2 = New CButtonLib.CButton()
        Me.lbTbl2 = New System.Windows.Forms.Label()
        Me.btTblSel3 = New CButtonLib.CButton()
        Me.btRefresh3 = New CButtonLib.CButton()
        Me.spcUp01 = New System.Windows.Forms.SplitContainer()
        Me.btTblSel1 = New CButtonLib.CButton()
        Me.btRefresh1 = New CButtonLib.CButton()
        Me.lbTbl1 = New System.Windows.Forms.Label()
        Me.dgLV1 = New System.Windows.Forms.DataGridView()
        Me.tmRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.btDeptSel = New CButtonLib.CButton()
        Me.btExit = New CButtonLib.CButton()
        Me.btNext = New CButtonLib.CButton()
        Me.spcUpDn = New System.Windows.Forms.SplitContainer()
        Me.spcDn01 = New System.Windows.Forms.SplitContainer()
        Me.btTblSel4 = New CButtonLib.CButton()
        Me.btRefresh4 = New CButtonLib.CButton()
        Me.lbTbl4 = New System.Windows.Forms.Label()
        Me.dgLV4 = New System.Windows.Forms.DataGridView()
        Me.spcDn02 = New System.Windows.Forms.SplitContainer()
        Me.btTblSel5 = New CButtonLib.CButton()
        Me.btRefresh5 = New CButtonLib.CButton()
        Me.lbTbl5 = New System.Windows.Forms.Label()
        Me.dgLV5 = New System.Windows.Forms.DataGridView()
        Me.btTblSel6 = New CButtonLib.CButton()
        Me.btRefresh6 = New CButtonLib.CButton()
        Me.lbTbl6 = New System.Windows.Forms.Label()
        Me.dgLV6 = New System.Windows.Forms.DataGridView()
        Me.btSmlRow = New CButtonLib.CButton()
        Me.btShowUp = New CButtonLib.CButton()
        CType(Me.dgLV2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcUp02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcUp02.Panel1.SuspendLayout()
        Me.spcUp02.Panel2.SuspendLayout()
        Me.spcUp02.SuspendLayout()
        CType(Me.spcUp01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcUp01.Panel1.SuspendLayout()
        Me.spcUp01.Panel2.SuspendLayout()
        Me.spcUp01.SuspendLayout()
        CType(Me.dgLV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcUpDn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcUpDn.Panel1.SuspendLayout()
        Me.spcUpDn.Panel2.SuspendLayout()
        Me.spcUpDn.SuspendLayout()
        CType(Me.spcDn01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcDn01.Panel1.SuspendLayout()
        Me.spcDn01.Panel2.SuspendLayout()
        Me.spcDn01.SuspendLayout()
        CType(Me.dgLV4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcDn02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcDn02.Panel1.SuspendLayout()
        Me.spcDn02.Panel2.SuspendLayout()
        Me.spcDn02.SuspendLayout()
        CType(Me.dgLV5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLV6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'dgLV2
        Me.dgLV2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV2.BackgroundColor = System.Drawing.Color.White
        Me.dgLV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV2.Location = New System.Drawing.Point(0, 42)
        Me.dgLV2.Name = "dgLV2"
        Me.dgLV2.Size = New System.Drawing.Size(341, 183)
        Me.dgLV2.TabIndex = 3
        'dgLV3
        Me.dgLV3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV3.BackgroundColor = System.Drawing.Color.White
        Me.dgLV3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV3.Location = New System.Drawing.Point(0, 42)
        Me.dgLV3.Name = "dgLV3"
        Me.dgLV3.Size = New System.Drawing.Size(342, 183)
        Me.dgLV3.TabIndex = 3
        'lbTbl3
        Me.lbTbl3.AutoSize = True
        Me.lbTbl3.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTbl3.ForeColor = System.Drawing.Color.White
        Me.lbTbl3.Location = New System.Drawing.Point(185, 9)
        Me.lbTbl3.Name = "lbTbl3"
        Me.lbTbl3.Size = New System.Drawing.Size(127, 26)
        Me.lbTbl3.TabIndex = 2
        Me.lbTbl3.Text = "table number"
        'spcUp02
        Me.spcUp02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcUp02.IsSplitterFixed = True
        Me.spcUp02.Location = New System.Drawing.Point(0, 0)
        Me.spcUp02.Name = "spcUp02"
        'spcUp02.Panel1
        Me.spcUp02.Panel1.Controls.Add(Me.btTblSel2)
        Me.spcUp02.Panel1.Controls.Add(Me.btRefresh2)
        Me.spcUp02.Panel1.Controls.Add(Me.lbTbl2)
        Me.spcUp02.Panel1.Controls.Add(Me.dgLV2)
        'spcUp02.Panel2
        Me.spcUp02.Panel2.Controls.Add(Me.btTblSel3)
        Me.spcUp02.Panel2.Controls.Add(Me.btRefresh3)
        Me.spcUp02.Panel2.Controls.Add(Me.lbTbl3)
        Me.spcUp02.Panel2.Controls.Add(Me.dgLV3)
        Me.spcUp02.Size = New System.Drawing.Size(680, 226)
        Me.spcUp02.SplitterDistance = 340
        Me.spcUp02.SplitterWidth = 1
        Me.spcUp02.TabIndex = 0
        'btTblSel2
        Me.btTblSel2.BackColor = System.Drawing.Color.Transparent
        Me.btTblSel2.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel2.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems1.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btTblSel2.ColorFillBlend = CBlendItems1
        Me.btTblSel2.Corners.All = CType(17, Short)
        Me.btTblSel2.Corners.LowerLeft = CType(17, Short)
        Me.btTblSel2.Corners.LowerRight = CType(17, Short)
        Me.btTblSel2.Corners.UpperLeft = CType(17, Short)
        Me.btTblSel2.Corners.UpperRight = CType(17, Short)
        Me.btTblSel2.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btTblSel2.FocalPoints.CenterPtX = 0.2!
        Me.btTblSel2.FocalPoints.CenterPtY = 0.4000001!
        Me.btTblSel2.FocalPoints.FocusPtX = 0.0R
        Me.btTblSel2.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel2.FocusPtTracker = DesignerRectTracker2
        Me.btTblSel2.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTblSel2.ForeColor = System.Drawing.Color.Black
        Me.btTblSel2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel2.ImageIndex = 0
        Me.btTblSel2.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblSel2.Location = New System.Drawing.Point(3, 5)
        Me.btTblSel2.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblSel2.Name = "btTblSel2"
        Me.btTblSel2.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel2.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblSel2.Size = New System.Drawing.Size(90, 34)
        Me.btTblSel2.TabIndex = 0
        Me.btTblSel2.Text = "Table"
        Me.btTblSel2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblSel2.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btTblSel2.TextShadow = System.Drawing.Color.Black
        Me.btTblSel2.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btRefresh2
        Me.btRefresh2.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh2.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh2.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btRefresh2.ColorFillBlend = CBlendItems2
        Me.btRefresh2.Corners.All = CType(17, Short)
        Me.btRefresh2.Corners.LowerLeft = CType(17, Short)
        Me.btRefresh2.Corners.LowerRight = CType(17, Short)
        Me.btRefresh2.Corners.UpperLeft = CType(17, Short)
        Me.btRefresh2.Corners.UpperRight = CType(17, Short)
        Me.btRefresh2.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btRefresh2.FocalPoints.CenterPtX = 0.2!
        Me.btRefresh2.FocalPoints.CenterPtY = 0.4000001!
        Me.btRefresh2.FocalPoints.FocusPtX = 0.0R
        Me.btRefresh2.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh2.FocusPtTracker = DesignerRectTracker4
        Me.btRefresh2.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh2.ForeColor = System.Drawing.Color.Black
        Me.btRefresh2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh2.ImageIndex = 0
        Me.btRefresh2.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRefresh2.Location = New System.Drawing.Point(93, 5)
        Me.btRefresh2.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh2.Name = "btRefresh2"
        Me.btRefresh2.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh2.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRefresh2.Size = New System.Drawing.Size(90, 34)
        Me.btRefresh2.TabIndex = 1
        Me.btRefresh2.Text = "Refresh"
        Me.btRefresh2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh2.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRefresh2.TextShadow = System.Drawing.Color.Black
        Me.btRefresh2.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'lbTbl2
        Me.lbTbl2.AutoSize = True
        Me.lbTbl2.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTbl2.ForeColor = System.Drawing.Color.White
        Me.lbTbl2.Location = New System.Drawing.Point(185, 9)
        Me.lbTbl2.Name = "lbTbl2"
        Me.lbTbl2.Size = New System.Drawing.Size(127, 26)
        Me.lbTbl2.TabIndex = 2
        Me.lbTbl2.Text = "table number"
        'btTblSel3
        Me.btTblSel3.BackColor = System.Drawing.Color.Transparent
        Me.btTblSel3.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel3.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems3.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btTblSel3.ColorFillBlend = CBlendItems3
        Me.btTblSel3.Corners.All = CType(17, Short)
        Me.btTblSel3.Corners.LowerLeft = CType(17, Short)
        Me.btTblSel3.Corners.LowerRight = CType(17, Short)
        Me.btTblSel3.Corners.UpperLeft = CType(17, Short)
        Me.btTblSel3.Corners.UpperRight = CType(17, Short)
        Me.btTblSel3.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btTblSel3.FocalPoints.CenterPtX = 0.2!
        Me.btTblSel3.FocalPoints.CenterPtY = 0.4000001!
        Me.btTblSel3.FocalPoints.FocusPtX = 0.0R
        Me.btTblSel3.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel3.FocusPtTracker = DesignerRectTracker6
        Me.btTblSel3.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTblSel3.ForeColor = System.Drawing.Color.Black
        Me.btTblSel3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel3.ImageIndex = 0
        Me.btTblSel3.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblSel3.Location = New System.Drawing.Point(5, 5)
        Me.btTblSel3.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblSel3.Name = "btTblSel3"
        Me.btTblSel3.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel3.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblSel3.Size = New System.Drawing.Size(90, 34)
        Me.btTblSel3.TabIndex = 0
        Me.btTblSel3.Text = "Table"
        Me.btTblSel3.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblSel3.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btTblSel3.TextShadow = System.Drawing.Color.Black
        Me.btTblSel3.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btRefresh3
        Me.btRefresh3.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh3.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh3.CenterPtTracker = DesignerRectTracker7
        CBlendItems4.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems4.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btRefresh3.ColorFillBlend = CBlendItems4
        Me.btRefresh3.Corners.All = CType(17, Short)
        Me.btRefresh3.Corners.LowerLeft = CType(17, Short)
        Me.btRefresh3.Corners.LowerRight = CType(17, Short)
        Me.btRefresh3.Corners.UpperLeft = CType(17, Short)
        Me.btRefresh3.Corners.UpperRight = CType(17, Short)
        Me.btRefresh3.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btRefresh3.FocalPoints.CenterPtX = 0.2!
        Me.btRefresh3.FocalPoints.CenterPtY = 0.4000001!
        Me.btRefresh3.FocalPoints.FocusPtX = 0.0R
        Me.btRefresh3.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh3.FocusPtTracker = DesignerRectTracker8
        Me.btRefresh3.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh3.ForeColor = System.Drawing.Color.Black
        Me.btRefresh3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh3.ImageIndex = 0
        Me.btRefresh3.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRefresh3.Location = New System.Drawing.Point(94, 5)
        Me.btRefresh3.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh3.Name = "btRefresh3"
        Me.btRefresh3.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh3.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRefresh3.Size = New System.Drawing.Size(90, 34)
        Me.btRefresh3.TabIndex = 1
        Me.btRefresh3.Text = "Refresh"
        Me.btRefresh3.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh3.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRefresh3.TextShadow = System.Drawing.Color.Black
        Me.btRefresh3.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'spcUp01
        Me.spcUp01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcUp01.IsSplitterFixed = True
        Me.spcUp01.Location = New System.Drawing.Point(0, 0)
        Me.spcUp01.Name = "spcUp01"
        'spcUp01.Panel1
        Me.spcUp01.Panel1.Controls.Add(Me.btTblSel1)
        Me.spcUp01.Panel1.Controls.Add(Me.btRefresh1)
        Me.spcUp01.Panel1.Controls.Add(Me.lbTbl1)
        Me.spcUp01.Panel1.Controls.Add(Me.dgLV1)
        'spcUp01.Panel2
        Me.spcUp01.Panel2.Controls.Add(Me.spcUp02)
        Me.spcUp01.Size = New System.Drawing.Size(1017, 226)
        Me.spcUp01.SplitterDistance = 336
        Me.spcUp01.SplitterWidth = 1
        Me.spcUp01.TabIndex = 0
        'btTblSel1
        Me.btTblSel1.BackColor = System.Drawing.Color.Transparent
        Me.btTblSel1.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel1.CenterPtTracker = DesignerRectTracker9
        CBlendItems5.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems5.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btTblSel1.ColorFillBlend = CBlendItems5
        Me.btTblSel1.Corners.All = CType(17, Short)
        Me.btTblSel1.Corners.LowerLeft = CType(17, Short)
        Me.btTblSel1.Corners.LowerRight = CType(17, Short)
        Me.btTblSel1.Corners.UpperLeft = CType(17, Short)
        Me.btTblSel1.Corners.UpperRight = CType(17, Short)
        Me.btTblSel1.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btTblSel1.FocalPoints.CenterPtX = 0.2!
        Me.btTblSel1.FocalPoints.CenterPtY = 0.4000001!
        Me.btTblSel1.FocalPoints.FocusPtX = 0.0R
        Me.btTblSel1.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel1.FocusPtTracker = DesignerRectTracker10
        Me.btTblSel1.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTblSel1.ForeColor = System.Drawing.Color.Black
        Me.btTblSel1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel1.ImageIndex = 0
        Me.btTblSel1.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblSel1.Location = New System.Drawing.Point(1, 5)
        Me.btTblSel1.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblSel1.Name = "btTblSel1"
        Me.btTblSel1.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel1.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblSel1.Size = New System.Drawing.Size(90, 34)
        Me.btTblSel1.TabIndex = 0
        Me.btTblSel1.Text = "Table"
        Me.btTblSel1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblSel1.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btTblSel1.TextShadow = System.Drawing.Color.Black
        Me.btTblSel1.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btRefresh1
        Me.btRefresh1.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh1.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh1.CenterPtTracker = DesignerRectTracker11
        CBlendItems6.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems6.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btRefresh1.ColorFillBlend = CBlendItems6
        Me.btRefresh1.Corners.All = CType(17, Short)
        Me.btRefresh1.Corners.LowerLeft = CType(17, Short)
        Me.btRefresh1.Corners.LowerRight = CType(17, Short)
        Me.btRefresh1.Corners.UpperLeft = CType(17, Short)
        Me.btRefresh1.Corners.UpperRight = CType(17, Short)
        Me.btRefresh1.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btRefresh1.FocalPoints.CenterPtX = 0.2!
        Me.btRefresh1.FocalPoints.CenterPtY = 0.4000001!
        Me.btRefresh1.FocalPoints.FocusPtX = 0.0R
        Me.btRefresh1.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh1.FocusPtTracker = DesignerRectTracker12
        Me.btRefresh1.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh1.ForeColor = System.Drawing.Color.Black
        Me.btRefresh1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh1.ImageIndex = 0
        Me.btRefresh1.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRefresh1.Location = New System.Drawing.Point(92, 5)
        Me.btRefresh1.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh1.Name = "btRefresh1"
        Me.btRefresh1.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh1.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRefresh1.Size = New System.Drawing.Size(90, 34)
        Me.btRefresh1.TabIndex = 1
        Me.btRefresh1.Text = "Refresh"
        Me.btRefresh1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh1.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRefresh1.TextShadow = System.Drawing.Color.Black
        Me.btRefresh1.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'lbTbl1
        Me.lbTbl1.AutoSize = True
        Me.lbTbl1.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTbl1.ForeColor = System.Drawing.Color.White
        Me.lbTbl1.Location = New System.Drawing.Point(184, 9)
        Me.lbTbl1.Name = "lbTbl1"
        Me.lbTbl1.Size = New System.Drawing.Size(127, 26)
        Me.lbTbl1.TabIndex = 2
        Me.lbTbl1.Text = "table number"
        'dgLV1
        Me.dgLV1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV1.BackgroundColor = System.Drawing.Color.White
        Me.dgLV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV1.Location = New System.Drawing.Point(0, 42)
        Me.dgLV1.Name = "dgLV1"
        Me.dgLV1.Size = New System.Drawing.Size(337, 183)
        Me.dgLV1.TabIndex = 3
        'btDeptSel
        Me.btDeptSel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDeptSel.BackColor = System.Drawing.Color.Transparent
        Me.btDeptSel.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker13.IsActive = False
        DesignerRectTracker13.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker13.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeptSel.CenterPtTracker = DesignerRectTracker13
        CBlendItems7.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        CBlendItems7.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btDeptSel.ColorFillBlend = CBlendItems7
        Me.btDeptSel.Corners.All = CType(20, Short)
        Me.btDeptSel.Corners.LowerLeft = CType(20, Short)
        Me.btDeptSel.Corners.LowerRight = CType(20, Short)
        Me.btDeptSel.Corners.UpperLeft = CType(20, Short)
        Me.btDeptSel.Corners.UpperRight = CType(20, Short)
        Me.btDeptSel.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btDeptSel.FocalPoints.CenterPtX = 0.1521739!
        Me.btDeptSel.FocalPoints.CenterPtY = 0.425!
        Me.btDeptSel.FocalPoints.FocusPtX = 0.0R
        Me.btDeptSel.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker14.IsActive = False
        DesignerRectTracker14.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker14.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btDeptSel.FocusPtTracker = DesignerRectTracker14
        Me.btDeptSel.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDeptSel.ForeColor = System.Drawing.Color.Black
        Me.btDeptSel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeptSel.ImageIndex = 0
        Me.btDeptSel.ImageSize = New System.Drawing.Size(32, 32)
        Me.btDeptSel.Location = New System.Drawing.Point(824, 2)
        Me.btDeptSel.Margin = New System.Windows.Forms.Padding(0)
        Me.btDeptSel.Name = "btDeptSel"
        Me.btDeptSel.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btDeptSel.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btDeptSel.Size = New System.Drawing.Size(92, 40)
        Me.btDeptSel.TabIndex = 3
        Me.btDeptSel.Text = "Department"
        Me.btDeptSel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btDeptSel.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btDeptSel.TextShadow = System.Drawing.Color.Black
        Me.btDeptSel.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btExit
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.Transparent
        Me.btExit.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker15.IsActive = False
        DesignerRectTracker15.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker15.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.CenterPtTracker = DesignerRectTracker15
        CBlendItems8.iColor = New System.Drawing.Color(1) {System.Drawing.Color.LightCoral, System.Drawing.Color.White}
        CBlendItems8.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btExit.ColorFillBlend = CBlendItems8
        Me.btExit.Corners.LowerLeft = CType(20, Short)
        Me.btExit.Corners.UpperLeft = CType(20, Short)
        Me.btExit.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btExit.FocalPoints.CenterPtX = 0.2!
        Me.btExit.FocalPoints.CenterPtY = 0.4000001!
        Me.btExit.FocalPoints.FocusPtX = 0.0R
        Me.btExit.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker16.IsActive = False
        DesignerRectTracker16.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker16.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btExit.FocusPtTracker = DesignerRectTracker16
        Me.btExit.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ForeColor = System.Drawing.Color.Black
        Me.btExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btExit.ImageIndex = 0
        Me.btExit.ImageSize = New System.Drawing.Size(24, 24)
        Me.btExit.Location = New System.Drawing.Point(920, 2)
        Me.btExit.Margin = New System.Windows.Forms.Padding(0)
        Me.btExit.Name = "btExit"
        Me.btExit.SideImage = My.Resources.Resources.exit_40
        Me.btExit.SideImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btExit.SideImageSize = New System.Drawing.Size(30, 30)
        Me.btExit.Size = New System.Drawing.Size(92, 40)
        Me.btExit.TabIndex = 4
        Me.btExit.Text = "Exit"
        Me.btExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btExit.TextMargin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btExit.TextShadow = System.Drawing.Color.Black
        Me.btExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btNext
        Me.btNext.BackColor = System.Drawing.Color.Transparent
        Me.btNext.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker17.IsActive = False
        DesignerRectTracker17.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker17.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNext.CenterPtTracker = DesignerRectTracker17
        CBlendItems9.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        CBlendItems9.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btNext.ColorFillBlend = CBlendItems9
        Me.btNext.Corners.All = CType(20, Short)
        Me.btNext.Corners.LowerLeft = CType(20, Short)
        Me.btNext.Corners.LowerRight = CType(20, Short)
        Me.btNext.Corners.UpperLeft = CType(20, Short)
        Me.btNext.Corners.UpperRight = CType(20, Short)
        Me.btNext.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btNext.FocalPoints.CenterPtX = 0.1521739!
        Me.btNext.FocalPoints.CenterPtY = 0.425!
        Me.btNext.FocalPoints.FocusPtX = 0.0R
        Me.btNext.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker18.IsActive = False
        DesignerRectTracker18.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker18.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btNext.FocusPtTracker = DesignerRectTracker18
        Me.btNext.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNext.ForeColor = System.Drawing.Color.Black
        Me.btNext.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNext.ImageIndex = 0
        Me.btNext.ImageSize = New System.Drawing.Size(32, 32)
        Me.btNext.Location = New System.Drawing.Point(9, 2)
        Me.btNext.Margin = New System.Windows.Forms.Padding(0)
        Me.btNext.Name = "btNext"
        Me.btNext.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btNext.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btNext.Size = New System.Drawing.Size(92, 40)
        Me.btNext.TabIndex = 0
        Me.btNext.Text = "Next"
        Me.btNext.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btNext.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btNext.TextShadow = System.Drawing.Color.Black
        Me.btNext.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'spcUpDn
        Me.spcUpDn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.spcUpDn.IsSplitterFixed = True
        Me.spcUpDn.Location = New System.Drawing.Point(4, 45)
        Me.spcUpDn.Name = "spcUpDn"
        Me.spcUpDn.Orientation = System.Windows.Forms.Orientation.Horizontal
        'spcUpDn.Panel1
        Me.spcUpDn.Panel1.Controls.Add(Me.spcUp01)
        'spcUpDn.Panel2
        Me.spcUpDn.Panel2.Controls.Add(Me.spcDn01)
        Me.spcUpDn.Size = New System.Drawing.Size(1017, 452)
        Me.spcUpDn.SplitterDistance = 226
        Me.spcUpDn.TabIndex = 37
        'spcDn01
        Me.spcDn01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcDn01.IsSplitterFixed = True
        Me.spcDn01.Location = New System.Drawing.Point(0, 0)
        Me.spcDn01.Name = "spcDn01"
        'spcDn01.Panel1
        Me.spcDn01.Panel1.Controls.Add(Me.btTblSel4)
        Me.spcDn01.Panel1.Controls.Add(Me.btRefresh4)
        Me.spcDn01.Panel1.Controls.Add(Me.lbTbl4)
        Me.spcDn01.Panel1.Controls.Add(Me.dgLV4)
        'spcDn01.Panel2
        Me.spcDn01.Panel2.Controls.Add(Me.spcDn02)
        Me.spcDn01.Size = New System.Drawing.Size(1017, 222)
        Me.spcDn01.SplitterDistance = 336
        Me.spcDn01.SplitterWidth = 1
        Me.spcDn01.TabIndex = 0
        'btTblSel4
        Me.btTblSel4.BackColor = System.Drawing.Color.Transparent
        Me.btTblSel4.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker19.IsActive = False
        DesignerRectTracker19.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker19.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel4.CenterPtTracker = DesignerRectTracker19
        CBlendItems10.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems10.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btTblSel4.ColorFillBlend = CBlendItems10
        Me.btTblSel4.Corners.All = CType(17, Short)
        Me.btTblSel4.Corners.LowerLeft = CType(17, Short)
        Me.btTblSel4.Corners.LowerRight = CType(17, Short)
        Me.btTblSel4.Corners.UpperLeft = CType(17, Short)
        Me.btTblSel4.Corners.UpperRight = CType(17, Short)
        Me.btTblSel4.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btTblSel4.FocalPoints.CenterPtX = 0.2!
        Me.btTblSel4.FocalPoints.CenterPtY = 0.4000001!
        Me.btTblSel4.FocalPoints.FocusPtX = 0.0R
        Me.btTblSel4.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker20.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel4.FocusPtTracker = DesignerRectTracker20
        Me.btTblSel4.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTblSel4.ForeColor = System.Drawing.Color.Black
        Me.btTblSel4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel4.ImageIndex = 0
        Me.btTblSel4.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblSel4.Location = New System.Drawing.Point(1, 5)
        Me.btTblSel4.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblSel4.Name = "btTblSel4"
        Me.btTblSel4.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel4.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblSel4.Size = New System.Drawing.Size(90, 34)
        Me.btTblSel4.TabIndex = 0
        Me.btTblSel4.Text = "Table"
        Me.btTblSel4.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblSel4.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btTblSel4.TextShadow = System.Drawing.Color.Black
        Me.btTblSel4.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btRefresh4
        Me.btRefresh4.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh4.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker21.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh4.CenterPtTracker = DesignerRectTracker21
        CBlendItems11.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems11.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btRefresh4.ColorFillBlend = CBlendItems11
        Me.btRefresh4.Corners.All = CType(17, Short)
        Me.btRefresh4.Corners.LowerLeft = CType(17, Short)
        Me.btRefresh4.Corners.LowerRight = CType(17, Short)
        Me.btRefresh4.Corners.UpperLeft = CType(17, Short)
        Me.btRefresh4.Corners.UpperRight = CType(17, Short)
        Me.btRefresh4.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btRefresh4.FocalPoints.CenterPtX = 0.2!
        Me.btRefresh4.FocalPoints.CenterPtY = 0.4000001!
        Me.btRefresh4.FocalPoints.FocusPtX = 0.0R
        Me.btRefresh4.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker22.IsActive = False
        DesignerRectTracker22.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker22.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh4.FocusPtTracker = DesignerRectTracker22
        Me.btRefresh4.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh4.ForeColor = System.Drawing.Color.Black
        Me.btRefresh4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh4.ImageIndex = 0
        Me.btRefresh4.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRefresh4.Location = New System.Drawing.Point(92, 5)
        Me.btRefresh4.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh4.Name = "btRefresh4"
        Me.btRefresh4.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh4.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRefresh4.Size = New System.Drawing.Size(90, 34)
        Me.btRefresh4.TabIndex = 1
        Me.btRefresh4.Text = "Refresh"
        Me.btRefresh4.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh4.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRefresh4.TextShadow = System.Drawing.Color.Black
        Me.btRefresh4.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'lbTbl4
        Me.lbTbl4.AutoSize = True
        Me.lbTbl4.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTbl4.ForeColor = System.Drawing.Color.White
        Me.lbTbl4.Location = New System.Drawing.Point(184, 9)
        Me.lbTbl4.Name = "lbTbl4"
        Me.lbTbl4.Size = New System.Drawing.Size(127, 26)
        Me.lbTbl4.TabIndex = 2
        Me.lbTbl4.Text = "table number"
        'dgLV4
        Me.dgLV4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV4.BackgroundColor = System.Drawing.Color.White
        Me.dgLV4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV4.Location = New System.Drawing.Point(0, 42)
        Me.dgLV4.Name = "dgLV4"
        Me.dgLV4.Size = New System.Drawing.Size(337, 177)
        Me.dgLV4.TabIndex = 3
        'spcDn02
        Me.spcDn02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcDn02.IsSplitterFixed = True
        Me.spcDn02.Location = New System.Drawing.Point(0, 0)
        Me.spcDn02.Name = "spcDn02"
        'spcDn02.Panel1
        Me.spcDn02.Panel1.Controls.Add(Me.btTblSel5)
        Me.spcDn02.Panel1.Controls.Add(Me.btRefresh5)
        Me.spcDn02.Panel1.Controls.Add(Me.lbTbl5)
        Me.spcDn02.Panel1.Controls.Add(Me.dgLV5)
        'spcDn02.Panel2
        Me.spcDn02.Panel2.Controls.Add(Me.btTblSel6)
        Me.spcDn02.Panel2.Controls.Add(Me.btRefresh6)
        Me.spcDn02.Panel2.Controls.Add(Me.lbTbl6)
        Me.spcDn02.Panel2.Controls.Add(Me.dgLV6)
        Me.spcDn02.Size = New System.Drawing.Size(680, 222)
        Me.spcDn02.SplitterDistance = 340
        Me.spcDn02.SplitterWidth = 1
        Me.spcDn02.TabIndex = 0
        'btTblSel5
        Me.btTblSel5.BackColor = System.Drawing.Color.Transparent
        Me.btTblSel5.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker23.IsActive = False
        DesignerRectTracker23.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker23.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel5.CenterPtTracker = DesignerRectTracker23
        CBlendItems12.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems12.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btTblSel5.ColorFillBlend = CBlendItems12
        Me.btTblSel5.Corners.All = CType(17, Short)
        Me.btTblSel5.Corners.LowerLeft = CType(17, Short)
        Me.btTblSel5.Corners.LowerRight = CType(17, Short)
        Me.btTblSel5.Corners.UpperLeft = CType(17, Short)
        Me.btTblSel5.Corners.UpperRight = CType(17, Short)
        Me.btTblSel5.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btTblSel5.FocalPoints.CenterPtX = 0.2!
        Me.btTblSel5.FocalPoints.CenterPtY = 0.4000001!
        Me.btTblSel5.FocalPoints.FocusPtX = 0.0R
        Me.btTblSel5.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker24.IsActive = False
        DesignerRectTracker24.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker24.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel5.FocusPtTracker = DesignerRectTracker24
        Me.btTblSel5.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTblSel5.ForeColor = System.Drawing.Color.Black
        Me.btTblSel5.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel5.ImageIndex = 0
        Me.btTblSel5.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblSel5.Location = New System.Drawing.Point(3, 5)
        Me.btTblSel5.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblSel5.Name = "btTblSel5"
        Me.btTblSel5.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel5.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblSel5.Size = New System.Drawing.Size(90, 34)
        Me.btTblSel5.TabIndex = 0
        Me.btTblSel5.Text = "Table"
        Me.btTblSel5.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblSel5.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btTblSel5.TextShadow = System.Drawing.Color.Black
        Me.btTblSel5.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btRefresh5
        Me.btRefresh5.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh5.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker25.IsActive = False
        DesignerRectTracker25.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker25.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh5.CenterPtTracker = DesignerRectTracker25
        CBlendItems13.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems13.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btRefresh5.ColorFillBlend = CBlendItems13
        Me.btRefresh5.Corners.All = CType(17, Short)
        Me.btRefresh5.Corners.LowerLeft = CType(17, Short)
        Me.btRefresh5.Corners.LowerRight = CType(17, Short)
        Me.btRefresh5.Corners.UpperLeft = CType(17, Short)
        Me.btRefresh5.Corners.UpperRight = CType(17, Short)
        Me.btRefresh5.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btRefresh5.FocalPoints.CenterPtX = 0.2!
        Me.btRefresh5.FocalPoints.CenterPtY = 0.4000001!
        Me.btRefresh5.FocalPoints.FocusPtX = 0.0R
        Me.btRefresh5.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker26.IsActive = False
        DesignerRectTracker26.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker26.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh5.FocusPtTracker = DesignerRectTracker26
        Me.btRefresh5.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh5.ForeColor = System.Drawing.Color.Black
        Me.btRefresh5.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh5.ImageIndex = 0
        Me.btRefresh5.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRefresh5.Location = New System.Drawing.Point(93, 5)
        Me.btRefresh5.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh5.Name = "btRefresh5"
        Me.btRefresh5.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh5.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRefresh5.Size = New System.Drawing.Size(90, 34)
        Me.btRefresh5.TabIndex = 1
        Me.btRefresh5.Text = "Refresh"
        Me.btRefresh5.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh5.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRefresh5.TextShadow = System.Drawing.Color.Black
        Me.btRefresh5.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'lbTbl5
        Me.lbTbl5.AutoSize = True
        Me.lbTbl5.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTbl5.ForeColor = System.Drawing.Color.White
        Me.lbTbl5.Location = New System.Drawing.Point(185, 9)
        Me.lbTbl5.Name = "lbTbl5"
        Me.lbTbl5.Size = New System.Drawing.Size(127, 26)
        Me.lbTbl5.TabIndex = 2
        Me.lbTbl5.Text = "table number"
        'dgLV5
        Me.dgLV5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV5.BackgroundColor = System.Drawing.Color.White
        Me.dgLV5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV5.Location = New System.Drawing.Point(0, 42)
        Me.dgLV5.Name = "dgLV5"
        Me.dgLV5.Size = New System.Drawing.Size(341, 177)
        Me.dgLV5.TabIndex = 3
        'btTblSel6
        Me.btTblSel6.BackColor = System.Drawing.Color.Transparent
        Me.btTblSel6.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker27.IsActive = False
        DesignerRectTracker27.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker27.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel6.CenterPtTracker = DesignerRectTracker27
        CBlendItems14.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems14.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btTblSel6.ColorFillBlend = CBlendItems14
        Me.btTblSel6.Corners.All = CType(17, Short)
        Me.btTblSel6.Corners.LowerLeft = CType(17, Short)
        Me.btTblSel6.Corners.LowerRight = CType(17, Short)
        Me.btTblSel6.Corners.UpperLeft = CType(17, Short)
        Me.btTblSel6.Corners.UpperRight = CType(17, Short)
        Me.btTblSel6.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btTblSel6.FocalPoints.CenterPtX = 0.2!
        Me.btTblSel6.FocalPoints.CenterPtY = 0.4000001!
        Me.btTblSel6.FocalPoints.FocusPtX = 0.0R
        Me.btTblSel6.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker28.IsActive = False
        DesignerRectTracker28.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker28.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btTblSel6.FocusPtTracker = DesignerRectTracker28
        Me.btTblSel6.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTblSel6.ForeColor = System.Drawing.Color.Black
        Me.btTblSel6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel6.ImageIndex = 0
        Me.btTblSel6.ImageSize = New System.Drawing.Size(32, 32)
        Me.btTblSel6.Location = New System.Drawing.Point(5, 5)
        Me.btTblSel6.Margin = New System.Windows.Forms.Padding(0)
        Me.btTblSel6.Name = "btTblSel6"
        Me.btTblSel6.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btTblSel6.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btTblSel6.Size = New System.Drawing.Size(90, 34)
        Me.btTblSel6.TabIndex = 0
        Me.btTblSel6.Text = "Table"
        Me.btTblSel6.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btTblSel6.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btTblSel6.TextShadow = System.Drawing.Color.Black
        Me.btTblSel6.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btRefresh6
        Me.btRefresh6.BackColor = System.Drawing.Color.Transparent
        Me.btRefresh6.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker29.IsActive = False
        DesignerRectTracker29.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker29.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh6.CenterPtTracker = DesignerRectTracker29
        CBlendItems15.iColor = New System.Drawing.Color(1) {System.Drawing.Color.PeachPuff, System.Drawing.Color.White}
        CBlendItems15.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btRefresh6.ColorFillBlend = CBlendItems15
        Me.btRefresh6.Corners.All = CType(17, Short)
        Me.btRefresh6.Corners.LowerLeft = CType(17, Short)
        Me.btRefresh6.Corners.LowerRight = CType(17, Short)
        Me.btRefresh6.Corners.UpperLeft = CType(17, Short)
        Me.btRefresh6.Corners.UpperRight = CType(17, Short)
        Me.btRefresh6.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btRefresh6.FocalPoints.CenterPtX = 0.2!
        Me.btRefresh6.FocalPoints.CenterPtY = 0.4000001!
        Me.btRefresh6.FocalPoints.FocusPtX = 0.0R
        Me.btRefresh6.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker30.IsActive = False
        DesignerRectTracker30.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker30.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btRefresh6.FocusPtTracker = DesignerRectTracker30
        Me.btRefresh6.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh6.ForeColor = System.Drawing.Color.Black
        Me.btRefresh6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh6.ImageIndex = 0
        Me.btRefresh6.ImageSize = New System.Drawing.Size(32, 32)
        Me.btRefresh6.Location = New System.Drawing.Point(94, 5)
        Me.btRefresh6.Margin = New System.Windows.Forms.Padding(0)
        Me.btRefresh6.Name = "btRefresh6"
        Me.btRefresh6.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btRefresh6.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btRefresh6.Size = New System.Drawing.Size(90, 34)
        Me.btRefresh6.TabIndex = 1
        Me.btRefresh6.Text = "Refresh"
        Me.btRefresh6.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btRefresh6.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btRefresh6.TextShadow = System.Drawing.Color.Black
        Me.btRefresh6.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'lbTbl6
        Me.lbTbl6.AutoSize = True
        Me.lbTbl6.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTbl6.ForeColor = System.Drawing.Color.White
        Me.lbTbl6.Location = New System.Drawing.Point(185, 9)
        Me.lbTbl6.Name = "lbTbl6"
        Me.lbTbl6.Size = New System.Drawing.Size(127, 26)
        Me.lbTbl6.TabIndex = 2
        Me.lbTbl6.Text = "table number"
        'dgLV6
        Me.dgLV6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgLV6.BackgroundColor = System.Drawing.Color.White
        Me.dgLV6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLV6.Location = New System.Drawing.Point(0, 42)
        Me.dgLV6.Name = "dgLV6"
        Me.dgLV6.Size = New System.Drawing.Size(342, 177)
        Me.dgLV6.TabIndex = 3
        'btSmlRow
        Me.btSmlRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSmlRow.BackColor = System.Drawing.Color.Transparent
        Me.btSmlRow.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker31.IsActive = False
        DesignerRectTracker31.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker31.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSmlRow.CenterPtTracker = DesignerRectTracker31
        CBlendItems16.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        CBlendItems16.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btSmlRow.ColorFillBlend = CBlendItems16
        Me.btSmlRow.Corners.All = CType(20, Short)
        Me.btSmlRow.Corners.LowerLeft = CType(20, Short)
        Me.btSmlRow.Corners.LowerRight = CType(20, Short)
        Me.btSmlRow.Corners.UpperLeft = CType(20, Short)
        Me.btSmlRow.Corners.UpperRight = CType(20, Short)
        Me.btSmlRow.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btSmlRow.FocalPoints.CenterPtX = 0.1521739!
        Me.btSmlRow.FocalPoints.CenterPtY = 0.425!
        Me.btSmlRow.FocalPoints.FocusPtX = 0.0R
        Me.btSmlRow.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker32.IsActive = False
        DesignerRectTracker32.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker32.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btSmlRow.FocusPtTracker = DesignerRectTracker32
        Me.btSmlRow.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSmlRow.ForeColor = System.Drawing.Color.Black
        Me.btSmlRow.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSmlRow.ImageIndex = 0
        Me.btSmlRow.ImageSize = New System.Drawing.Size(32, 32)
        Me.btSmlRow.Location = New System.Drawing.Point(659, 2)
        Me.btSmlRow.Margin = New System.Windows.Forms.Padding(0)
        Me.btSmlRow.Name = "btSmlRow"
        Me.btSmlRow.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btSmlRow.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btSmlRow.Size = New System.Drawing.Size(92, 40)
        Me.btSmlRow.TabIndex = 2
        Me.btSmlRow.Text = "Small"
        Me.btSmlRow.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btSmlRow.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btSmlRow.TextShadow = System.Drawing.Color.Black
        Me.btSmlRow.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'btShowUp
        Me.btShowUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btShowUp.BackColor = System.Drawing.Color.Transparent
        Me.btShowUp.BorderColor = System.Drawing.Color.DarkBlue
        DesignerRectTracker33.IsActive = False
        DesignerRectTracker33.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker33.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btShowUp.CenterPtTracker = DesignerRectTracker33
        CBlendItems17.iColor = New System.Drawing.Color(1) {System.Drawing.Color.Silver, System.Drawing.Color.White}
        CBlendItems17.iPoint = New Single(1) {0.0!, 1.0!}
        Me.btShowUp.ColorFillBlend = CBlendItems17
        Me.btShowUp.Corners.All = CType(20, Short)
        Me.btShowUp.Corners.LowerLeft = CType(20, Short)
        Me.btShowUp.Corners.LowerRight = CType(20, Short)
        Me.btShowUp.Corners.UpperLeft = CType(20, Short)
        Me.btShowUp.Corners.UpperRight = CType(20, Short)
        Me.btShowUp.FillType = CButtonLib.CButton.eFillType.PathGradient
        Me.btShowUp.FocalPoints.CenterPtX = 0.1521739!
        Me.btShowUp.FocalPoints.CenterPtY = 0.425!
        Me.btShowUp.FocalPoints.FocusPtX = 0.0R
        Me.btShowUp.FocalPoints.FocusPtY = 0.0R
        DesignerRectTracker34.IsActive = False
        DesignerRectTracker34.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker34.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btShowUp.FocusPtTracker = DesignerRectTracker34
        Me.btShowUp.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btShowUp.ForeColor = System.Drawing.Color.Black
        Me.btShowUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btShowUp.ImageIndex = 0
        Me.btShowUp.ImageSize = New System.Drawing.Size(32, 32)
        Me.btShowUp.Location = New System.Drawing.Point(561, 2)
        Me.btShowUp.Margin = New System.Windows.Forms.Padding(0)
        Me.btShowUp.Name = "btShowUp"
        Me.btShowUp.SideImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btShowUp.SideImageSize = New System.Drawing.Size(40, 40)
        Me.btShowUp.Size = New System.Drawing.Size(92, 40)
        Me.btShowUp.TabIndex = 1
        Me.btShowUp.Text = "Full"
        Me.btShowUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btShowUp.TextMargin = New System.Windows.Forms.Padding(0)
        Me.btShowUp.TextShadow = System.Drawing.Color.Black
        Me.btShowUp.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.SystemDefault
        'frmKtnMain
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(1024, 500)
        Me.Controls.Add(Me.spcUpDn)
        Me.Controls.Add(Me.btNext)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btShowUp)
        Me.Controls.Add(Me.btSmlRow)
        Me.Controls.Add(Me.btDeptSel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmKtnMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmKtnForm1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgLV2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcUp02.Panel1.ResumeLayout(False)
        Me.spcUp02.Panel1.PerformLayout()
        Me.spcUp02.Panel2.ResumeLayout(False)
        Me.spcUp02.Panel2.PerformLayout()
        CType(Me.spcUp02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcUp02.ResumeLayout(False)
        Me.spcUp01.Panel1.ResumeLayout(False)
        Me.spcUp01.Panel1.PerformLayout()
        Me.spcUp01.Panel2.ResumeLayout(False)
        CType(Me.spcUp01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcUp01.ResumeLayout(False)
        CType(Me.dgLV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcUpDn.Panel1.ResumeLayout(False)
        Me.spcUpDn.Panel2.ResumeLayout(False)
        CType(Me.spcUpDn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcUpDn.ResumeLayout(False)
        Me.spcDn01.Panel1.ResumeLayout(False)
        Me.spcDn01.Panel1.PerformLayout()
        Me.spcDn01.Panel2.ResumeLayout(False)
        CType(Me.spcDn01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcDn01.ResumeLayout(False)
        CType(Me.dgLV4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcDn02.Panel1.ResumeLayout(False)
        Me.spcDn02.Panel1.PerformLayout()
        Me.spcDn02.Panel2.ResumeLayout(False)
        Me.spcDn02.Panel2.PerformLayout()
        CType(Me.spcDn02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcDn02.ResumeLayout(False)
        CType(Me.dgLV5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLV6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
